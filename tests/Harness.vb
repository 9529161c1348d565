' Test helpers: a payload maker, registry keys under HKEY_CURRENT_USER, an answerer for message
' boxes, and the entry of the child process that runs the jobs which end the process.

Public Module Harness

    Private ReadOnly lKeys As New List(Of String)

    ''' <summary>
    ''' Child process: "start DIR" runs the program's own start in DIR, "deltemp DIR" shows the form
    ''' there and closes it with "Delete Temporary Files On Exit" ticked. Message texts go to stdout.
    ''' </summary>
    Public Sub Main(ByVal asArgs() As String)
        Environment.CurrentDirectory = asArgs(1)
        Dim oAnswers As New Answerer(True)
        If asArgs(0) = "start" Then
            Global.FS_Installer.My.MyApplication.Main(New String() {})
        Else
            Dim f = ShowInstaller()
            f.chkDelTemp.Checked = True
            f.Close()
        End If
    End Sub

    Public Function ShowInstaller() As Global.FS_Installer.FS_Installer
        Dim f As New Global.FS_Installer.FS_Installer()
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    ''' <summary>Raises LostFocus, as leaving a typed text box does.</summary>
    Public Sub Leave(ByVal c As Control)
        Raise(c, "OnLostFocus")
    End Sub

    ''' <summary>Clicks a check box, which has no PerformClick.</summary>
    Public Sub Click(ByVal c As CheckBox)
        Raise(c, "OnClick")
    End Sub

    Private Sub Raise(ByVal c As Control, ByVal sMethod As String)
        c.GetType().GetMethod(sMethod, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, New Object() {EventArgs.Empty})
    End Sub

    ''' <summary>Sets a value of a key below HKEY_CURRENT_USER\Software\Microsoft.</summary>
    Public Sub SetReg(ByVal sKey As String, ByVal sName As String, ByVal sValue As String)
        Using k = Registry.CurrentUser.CreateSubKey("Software\Microsoft\" & sKey)
            k.SetValue(sName, sValue)
        End Using
        lKeys.Add(sKey)
    End Sub

    Public Sub ClearReg()
        For Each sKey In lKeys
            Dim sPath = "Software\Microsoft\" & sKey
            Registry.CurrentUser.DeleteSubKeyTree(sPath, False)
            ' The parents made for it go too, while empty.
            Do
                sPath = sPath.Substring(0, sPath.LastIndexOf("\"c))
                Using k = Registry.CurrentUser.OpenSubKey(sPath)
                    If sPath = "Software\Microsoft" OrElse k Is Nothing OrElse k.SubKeyCount + k.ValueCount > 0 Then Exit Do
                End Using
                Registry.CurrentUser.DeleteSubKey(sPath)
            Loop
        Next
        lKeys.Clear()
    End Sub

End Module

''' <summary>
''' A temporary folder holding the add-on's payload (made the current folder) and a simulator folder
''' with its exe, Addon Scenery and scenery.cfg; text files are written with CRLF.
''' </summary>
Public Class Payload

    Public ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "fsi_" & Guid.NewGuid().ToString("N"))
    Public ReadOnly Dir As String = Path.Combine(Root, "pay")
    Public ReadOnly FS As String = Path.Combine(Root, "fs")
    Public ReadOnly SceneryCfg As String

    Public Sub New(ByVal sSim As String, ByVal sApp As String, ByVal asConfig() As String)
        Add(FS & "\" & sSim & ".exe", "")
        Directory.CreateDirectory(FS & "/Addon Scenery")
        Lines("Config.dat", New String() {"APP_NAME = " & sApp, "VERSION = 1.0"}.Concat(asConfig).ToArray())
        Add(sSim & "\" & sApp & "\scenery\" & If(sSim = "FSX", "CVX_" & sApp & "_Flatten", sApp & "_Flatten_LWM3") & ".bgl")
        Add(sSim & "\" & sApp & "\texture\a.dds")
        Add(sSim & "\Compatibility Files\Default\scenery\comp_Default.bgl")
        Add(sApp & " 1.0 User Manual.pdf")
        Add("EULA.txt")
        Add("halo.bmp")
        Lines("Contents.txt", New String() {sSim & "\" & sApp & "\scenery", "EULA.txt"})
        SceneryCfg = If(sSim = "FSX", Path.Combine(Dir, "C:/ProgramData/Microsoft/FSX/scenery.cfg"), FS & "/scenery.cfg")
        Lines(SceneryCfg, New String() {"[General]", "Title=Scenery", "", "[Area.001]", "Title=Default Terrain", "Local=Scenery\World", "Active=TRUE", "Required=TRUE", "Layer=1"})
        Environment.CurrentDirectory = Dir
    End Sub

    ''' <summary>The full path of a name relative to the payload folder, or of an absolute one.</summary>
    Public Function Item(ByVal sPath As String) As String
        Return Path.Combine(Dir, sPath.Replace("\"c, "/"c))
    End Function

    Public Sub Add(ByVal sPath As String, Optional ByVal sText As String = "x")
        Directory.CreateDirectory(Path.GetDirectoryName(Item(sPath)))
        File.WriteAllText(Item(sPath), sText)
    End Sub

    Public Sub Lines(ByVal sPath As String, ByVal asLines() As String)
        Add(sPath, String.Join(vbCrLf, asLines) & vbCrLf)
    End Sub

End Class

''' <summary>
''' Answers message boxes: a timer on the test's thread finds each one among the open forms while it
''' is up, records its text and clicks the button queued ("Yes", "No", "OK", "Cancel"), or the
''' first one when none is queued.
''' </summary>
Public Class Answerer

    Public ReadOnly Texts As New List(Of String)
    Private ReadOnly qButtons As New Queue(Of String)
    Private ReadOnly lDone As New List(Of Form)
    Private ReadOnly bEcho As Boolean
    Private WithEvents oTimer As New Timer With {.Interval = 20}

    Public Sub New(Optional ByVal bEcho As Boolean = False)
        Me.bEcho = bEcho
        oTimer.Start()
    End Sub

    Public Sub Queue(ParamArray asButtons() As String)
        For Each s In asButtons
            qButtons.Enqueue(s)
        Next
    End Sub

    Public Sub [Stop]()
        oTimer.Stop()
        oTimer.Dispose()
    End Sub

    Private Sub Answer() Handles oTimer.Tick
        For Each f In Application.OpenForms.Cast(Of Form)().ToList()
            If f.GetType().Name = "MessageBoxForm" AndAlso Not lDone.Contains(f) Then
                lDone.Add(f)
                Dim sText = CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f))
                Texts.Add(sText)
                If bEcho Then Console.WriteLine(sText)
                Dim sButton = If(qButtons.Count > 0, qButtons.Dequeue(), f.Controls(0).Text)
                CType(f.Controls.Cast(Of Control)().First(Function(c) c.Text = sButton), Button).PerformClick()
            End If
        Next
    End Sub

End Class

''' <summary>
''' Each test starts the installer form on a payload of its own, answers its message boxes, and
''' leaves no form, key or folder behind.
''' </summary>
Public MustInherit Class InstallerTest

    Protected Answers As Answerer
    Protected Pay As Payload
    Protected Form As Global.FS_Installer.FS_Installer
    Private sCwd As String

    <SetUp> Public Sub StartAnswerer()
        sCwd = Environment.CurrentDirectory
        Answers = New Answerer()
    End Sub

    <TearDown> Public Sub CleanUp()
        Answers.Stop()
        If Form IsNot Nothing Then Form.Hide()
        ClearReg()
        Environment.CurrentDirectory = sCwd
        If Pay IsNot Nothing Then Directory.Delete(Pay.Root, True)
    End Sub

    Protected Function Start(ByVal sSim As String, ByVal sApp As String, ParamArray asConfig() As String) As Global.FS_Installer.FS_Installer
        Pay = New Payload(sSim, sApp, asConfig)
        Form = ShowInstaller()
        Return Form
    End Function

    ''' <summary>Registers the simulator folder and clicks its button once.</summary>
    Protected Sub PickSim(ByVal sSim As String)
        If sSim = "FSX" Then
            SetReg("Microsoft Games\flight simulator\10.0", "SetupPath", Pay.FS)
            Form.rbFSX.PerformClick()
        Else
            SetReg("Microsoft Games\flight simulator\9.0", "EXE Path", Pay.FS & "\")
            Form.rbFS9.PerformClick()
        End If
    End Sub

    Protected Function Installed(ByVal sPath As String) As Boolean
        Return File.Exists(Path.Combine(Pay.FS, sPath.Replace("\"c, "/"c)))
    End Function

End Class
