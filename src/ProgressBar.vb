<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Public Class ProgressBar
    Inherits System.Windows.Forms.Form

    Friend WithEvents pbProgress As System.Windows.Forms.ProgressBar
    Friend WithEvents lblStep As System.Windows.Forms.Label

    Public Sub New()
        InitializeComponent()
    End Sub

#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.pbProgress = New System.Windows.Forms.ProgressBar
        Me.lblStep = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'pbProgress
        '
        Me.pbProgress.Location = New System.Drawing.Point(12, 36)
        Me.pbProgress.Name = "pbProgress"
        Me.pbProgress.Size = New System.Drawing.Size(360, 23)
        Me.pbProgress.TabIndex = 0
        '
        'lblStep
        '
        Me.lblStep.Location = New System.Drawing.Point(12, 12)
        Me.lblStep.Name = "lblStep"
        Me.lblStep.Size = New System.Drawing.Size(360, 18)
        Me.lblStep.TabIndex = 1
        '
        'ProgressBar
        '
        Me.ClientSize = New System.Drawing.Size(384, 71)
        Me.Controls.Add(Me.pbProgress)
        Me.Controls.Add(Me.lblStep)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ProgressBar"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ResumeLayout(False)

    End Sub

#End Region

    ''' <summary>
    ''' Shown without blocking, as the install runs on the UI thread; each call repaints the form.
    ''' </summary>
    Public Sub NewProgressBar(ByVal nMax As Integer, ByVal sTitle As String)
        pbProgress.Maximum = nMax
        pbProgress.Value = 0
        lblStep.Text = ""
        Text = sTitle
        Show()
        Refresh()
    End Sub

    ''' <summary>
    ''' A value or maximum of -1 leaves that one as it is. Under Mono a form just shown is painted
    ''' only once its messages are pumped, hence DoEvents at each step.
    ''' </summary>
    Public Sub UpdateProgressBar(ByVal nValue As Integer, ByVal nMax As Integer, ByVal sText As String)
        If nMax <> -1 Then pbProgress.Maximum = nMax
        If nValue <> -1 Then pbProgress.Value = nValue
        lblStep.Text = sText
        Refresh()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' pbMax is an estimate, so the bar stops at its maximum.
    ''' </summary>
    Public Sub IncProgressBar(ByVal nStep As Integer)
        pbProgress.Value = Math.Min(pbProgress.Value + nStep, pbProgress.Maximum)
        Refresh()
    End Sub

    Public Sub CloseProgressBar()
        Hide()
    End Sub

End Class
