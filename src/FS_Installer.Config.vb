' Reads Config.dat when the form loads to fill in the add-on's settings and the captions of its
' optional check boxes, then derives names from them and lays out the form. Each config line is
' matched by the start of its key. Most values go through GetInstallerItem, which splits
' "caption|value" text, while AIRCRAFT is read as a Boolean and COMPATIBLE_WITH as a '|' list of
' flags. ADDON_NAME and bCYYJ must be set before ConfigurePanel, which reads them, and
' HandleEnables runs last. CheckFiles separately confirms that each item listed in Contents.txt
' exists.
Partial Public Class FS_Installer
    Inherits System.Windows.Forms.Form


#Region " Event Handlers "

    Private Sub FSInstall_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim asFile() As String = Nothing

        ' Matching uses StartsWith, so a line counts only when its key begins the line, and the
        ' keys ignore case. A line matching no key is ignored.
        If ReadTextFile_Line("Config.dat", asFile) Then
            For Each sLine As String In asFile
                ' APP_NAME and VERSION have no check box, so GetInstallerItem only strips the key,
                ' and any "caption|" part, from the value.
                If sLine.StartsWith("APP_NAME", StringComparison.OrdinalIgnoreCase) Then AIRPORT = GetInstallerItem(sLine, Nothing)
                If sLine.StartsWith("VERSION", StringComparison.OrdinalIgnoreCase) Then VERSION = GetInstallerItem(sLine, Nothing)
                If sLine.StartsWith("SCENERY_1", StringComparison.OrdinalIgnoreCase) Then SCENERY_1 = GetInstallerItem(sLine, chkOptionalScenery_1)
                If sLine.StartsWith("SCENERY_2", StringComparison.OrdinalIgnoreCase) Then SCENERY_2 = GetInstallerItem(sLine, chkOptionalScenery_2)
                If sLine.StartsWith("SCENERY_3", StringComparison.OrdinalIgnoreCase) Then SCENERY_3 = GetInstallerItem(sLine, chkOptionalScenery_3)
                If sLine.StartsWith("SCENERY_4", StringComparison.OrdinalIgnoreCase) Then SCENERY_4 = GetInstallerItem(sLine, chkOptionalScenery_4)
                If sLine.StartsWith("SCENERY_5", StringComparison.OrdinalIgnoreCase) Then SCENERY_5 = GetInstallerItem(sLine, chkOptionalScenery_5)
                If sLine.StartsWith("SCENERY_6", StringComparison.OrdinalIgnoreCase) Then SCENERY_6 = GetInstallerItem(sLine, chkOptionalScenery_6)

                If sLine.StartsWith("STATIC_AC_1", StringComparison.OrdinalIgnoreCase) Then STATIC_AC_1 = GetInstallerItem(sLine, chkStaticAC_1)
                If sLine.StartsWith("STATIC_AC_2", StringComparison.OrdinalIgnoreCase) Then STATIC_AC_2 = GetInstallerItem(sLine, chkStaticAC_2)
                If sLine.StartsWith("STATIC_AC_3", StringComparison.OrdinalIgnoreCase) Then STATIC_AC_3 = GetInstallerItem(sLine, chkStaticAC_3)
                If sLine.StartsWith("STATIC_AC_4", StringComparison.OrdinalIgnoreCase) Then STATIC_AC_4 = GetInstallerItem(sLine, chkStaticAC_4)

                If sLine.StartsWith("CUSTOM_AI_1", StringComparison.OrdinalIgnoreCase) Then CUSTOM_AI_1 = GetInstallerItem(sLine, chkCustomAI_1)
                If sLine.StartsWith("CUSTOM_AI_2", StringComparison.OrdinalIgnoreCase) Then CUSTOM_AI_2 = GetInstallerItem(sLine, chkCustomAI_2)
                If sLine.StartsWith("CUSTOM_AI_3", StringComparison.OrdinalIgnoreCase) Then CUSTOM_AI_3 = GetInstallerItem(sLine, chkCustomAI_3)

                ' The value after '=' is converted with CBool, so it must read as True or False or
                ' as a number. The appended space keeps Substring in range when '=' is the last
                ' character.
                If sLine.StartsWith("AIRCRAFT", StringComparison.OrdinalIgnoreCase) Then AIRCRAFT = CBool((sLine & " ").Substring(sLine.IndexOf("=") + 1).Trim)

                If sLine.StartsWith("COMPATIBLE_WITH", StringComparison.OrdinalIgnoreCase) Then
                    sLine = (sLine & " ").Substring(sLine.IndexOf("=") + 1).Trim

                    ' The value is a '|' list such as "Van+|EVI". Each pass checks the head of the
                    ' remaining text against the known tokens, then drops everything up to the
                    ' next '|'. Unknown tokens are skipped.
                    Do Until sLine = ""
                        If sLine.StartsWith("Van+", StringComparison.OrdinalIgnoreCase) Then bVanPlus = True
                        If sLine.StartsWith("Vic+", StringComparison.OrdinalIgnoreCase) Then bVicPlus = True
                        If sLine.StartsWith("BCRoads", StringComparison.OrdinalIgnoreCase) Then bBCRoads = True
                        If sLine.StartsWith("EVI", StringComparison.OrdinalIgnoreCase) Then bEVI = True

                        ' Appending "|" for the search means the last token cuts past its own end.
                        ' For "EVI" the cut starts at 4, the padded text gives " ", and Trim
                        ' leaves "", which ends the loop.
                        sLine = (sLine & " ").Substring((sLine & "|").IndexOf("|") + 1).Trim
                    Loop
                End If
            Next sLine
        End If

        ' An empty AIRPORT means Config.dat could not be read or had no APP_NAME line. That leads
        ' to the message and End below.
        If AIRPORT <> "" Then
            ' To add an airport support, this is the section to change.
            ' Define the airport variables. Specify any specific flags to setup a series of default parameters.
            bCYYJ = (AIRPORT = "CYYJ")

            ' With AIRPORT "CYYJ" these give "CYYJ_Flatten_LWM3" and "CVX_CYYJ_Flatten".
            KEYFILE_FS9 = AIRPORT & "_Flatten_LWM3"
            KEYFILE_FSX = "CVX_" & AIRPORT & "_Flatten"
            TOPFOLDER = AIRPORT

            ADDON_NAME = AIRPORT & " " & VERSION
            ' CInt(True) is -1 in VB, so each non-empty CUSTOM_AI or STATIC_AC entry adds 1, and
            ' AIRCRAFT True subtracts 1. With two custom AI, one static entry and AIRCRAFT False
            ' the result is 4 + 3 = 7.
            PB_COUNT_BASE = 4 - CInt(CUSTOM_AI_1 <> "") - CInt(CUSTOM_AI_2 <> "") - CInt(CUSTOM_AI_3 <> "") + CInt(AIRCRAFT) - CInt(STATIC_AC_1 <> "") - CInt(STATIC_AC_2 <> "") - CInt(STATIC_AC_3 <> "") - CInt(STATIC_AC_4 <> "")

            Text = AIRPORT & " Installer - Version " & INSTALLER_VERSION


            ' And make the appropriate UI changes. First, set default check box state.
            rbCompatibility_Multiple.Checked = False

            ' Second, reconfigure the panel.
            ConfigurePanel(True)

            ' And lastly, based on default settings, apply initial relationships. This is primarily enabling and disabling boxes or visibility.
            HandleEnables()
        Else
            ' End stops the whole application, so no form is shown after this message.
            MsgBox("Unable to read file ""Config.dat"" or file is invalid.")
            End
        End If
    End Sub

#End Region


#Region " Common Methods "

    ''' <summary>
    ''' For "SCENERY_1=North apron|Scenery\North" the check box caption becomes "North apron" and
    ''' the function returns "Scenery\North". Without '|', nPos is -1, so the caption and the return
    ''' value are both the whole value.
    ''' </summary>
    Private Function GetInstallerItem(ByVal sItem As String, Optional ByRef chk As CheckBox = Nothing) As String
        Dim nPos As Integer

        sItem = (sItem & " ").Substring(sItem.IndexOf("=") + 1).Trim()

        nPos = sItem.IndexOf("|")
        If chk IsNot Nothing Then
            If nPos >= 0 Then
                chk.Text = sItem.Substring(0, nPos).Trim
            Else
                chk.Text = sItem.Trim()
            End If
        End If

        ' The appended space keeps Substring in range when '|' is the last character, which then
        ' returns "".
        Return (sItem & " ").Substring(nPos + 1).Trim()
    End Function

    Private Function CheckFiles() As Boolean
        Dim sr As System.IO.StreamReader = Nothing
        ' This message stays set, and CheckFiles returns False, when Contents.txt does not exist.
        Dim sEval As String = "The installation archive is incomplete or corrupt."

        If My.Computer.FileSystem.FileExists("Contents.txt") Then
            Try
                sr = My.Computer.FileSystem.OpenTextFileReader("Contents.txt", System.Text.Encoding.ASCII)
                sEval = ""

                Do While Not sr.EndOfStream
                    sEval = sr.ReadLine.Trim()
                    ' A line containing '.' is checked as a file and any other non-blank line as a
                    ' folder. The loop stops at the first missing item, leaving its name in sEval.
                    If sEval.Contains(".") Then
                        If Not My.Computer.FileSystem.FileExists(sEval) Then Exit Do
                    ElseIf sEval <> "" Then
                        If Not My.Computer.FileSystem.DirectoryExists(sEval) Then Exit Do
                    End If
                    ' Cleared after each item found, so only a missing one stays set.
                    sEval = ""
                Loop

                If sEval <> "" Then
                    sEval = "One or more items, including """ & sEval & """ is missing from the installation archive."
                End If

            Catch ex As Exception
                ' A read failure also leaves sEval non-empty, so the method reports it and returns
                ' False.
                sEval = "Unable to read ""Contents.txt""." & vbCrLf & vbCrLf & ex.Message
            Finally
                If sr IsNot Nothing Then
                    sr.Close()
                    sr.Dispose()
                End If
            End Try
        End If

        If sEval <> "" Then
            MsgBox(sEval)
        End If

        Return sEval = ""
    End Function

    Private Sub ConfigurePanel(ByVal bInitialize As Boolean)
        Dim nVPos As Integer, nTemp As Integer

        lblAirport.Text = ADDON_NAME
        ' Integer division centres the label horizontally in the client area. The same pattern
        ' centres gbMode and btnInstall.
        lblAirport.Location = New Point((ClientSize.Width - lblAirport.Width) \ 2, lblAirport.Location.Y)

        If bCYYJ Then
            ' Only for CYYJ does the mode group widen to hold rbUpdate_VicPlus. Otherwise that
            ' button is hidden and the group ends after rbUpdate.
            gbMode.Width = rbUpdate_VicPlus.Location.X + rbUpdate_VicPlus.Width + 1
        Else
            gbMode.Width = rbUpdate.Location.X + rbUpdate.Width + 1
            rbUpdate_VicPlus.Visible = False
        End If

        gbMode.Location = New Point((ClientSize.Width - gbMode.Width) \ 2, gbMode.Location.Y)

        nVPos = ConfigurePanel_Compatibility()

        ' Each section helper returns the vertical position where it ended, and the next section
        ' is placed from that value.
        nVPos = ConfigurePanel_OptionalScenery(bInitialize, gbCompatibility_Addons.Location.Y, 60)

        nVPos = ConfigurePanel_CustomAI(nVPos, 40)

        nVPos = ConfigurePanel_VIVA(nVPos, 40)


        ' Simulator Launcher and final container
        chkSL_Update.Checked = True
        tbSL_Name.Text = ADDON_NAME

        ' The Simulator Launcher row sits 40 below the last section. Its label and text box are
        ' offset by +2 and -2 from the row's top.
        chkSL_Update.Location = New Point(chkSL_Update.Location.X, nVPos + 40)
        nVPos = chkSL_Update.Location.Y
        lblSL_Name.Location = New Point(lblSL_Name.Location.X, nVPos + 2)
        tbSL_Name.Location = New Point(tbSL_Name.Location.X, nVPos - 2)
        chkSL_Backup.Location = New Point(chkSL_Backup.Location.X, nVPos)

        btnInstall.Location = New Point((ClientSize.Width - btnInstall.Width) \ 2, nVPos + 35)

        nTemp = btnInstall.Location.X + btnInstall.Width + 80
        chkDelTemp.Location = New Point(nTemp, btnInstall.Location.Y + 8)

        ' The form height follows the final layout, ending 85 below the top of the Install button.
        Height = btnInstall.Location.Y + 85
    End Sub

#End Region


End Class
