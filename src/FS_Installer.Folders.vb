' Finds the simulator and add-on folders for the installer form and keeps the form's enabled state
' in step with them. Click and focus handlers for the FS9/FSX option, the install mode and the
' folder boxes write the chosen paths into per-version fields. They then call CheckCurrentStatus,
' which runs SetVer, looks for a key .bgl file through FindInstalled and PathToKeyFileFolder, and
' ends with FindAddons and HandleEnables. sVer is the shared switch: SetVer sets it to "FS9" or
' "FSX" only while a simulator folder is known and a mode applies, and HandleEnables enables most
' options only while it is set.
Option Explicit On
Imports System.IO
Imports Microsoft.VisualBasic.FileIO
Imports System

Partial Public Class FS_Installer
    Inherits System.Windows.Forms.Form

    '-----------------------------------------------------------------------------
    'Reads a Registry item
    '-----------------------------------------------------------------------------
    Private Function GetRegItem(ByVal sKey As String, ByVal sItem As String, ByVal fStrip As Boolean, ByVal fUninstall As Boolean) As String
        Dim sRegItem As String = Nothing
        Dim sPrefix As String = ""
        Try
            ' Runs at most twice: first without a prefix, then with Wow6432Node\ inserted, which
            ' is where 64-bit Windows keeps keys written by 32-bit programs.
            Do
                Dim sPath As String
                Dim objSubKey As Microsoft.Win32.RegistryKey
                If fUninstall Then
                    sPath = "Windows\CurrentVersion\Uninstall\" & sKey
                Else
                    sPath = "Microsoft Games\flight simulator\" & sKey
                End If
                ' For sKey "9.0" the first pass opens the key ending in "flight simulator\9.0",
                ' and the second pass opens the same path under Software\Wow6432Node\.
                sPath = "Software\" & sPrefix & "Microsoft\" & sPath
                objSubKey = My.Computer.Registry.LocalMachine.OpenSubKey(sPath)
                ' The machine hive is tried first, then the current user, then the Users hive; the
                ' first one that opens is the only one read.
                If objSubKey Is Nothing Then objSubKey = My.Computer.Registry.CurrentUser.OpenSubKey(sPath)
                If objSubKey Is Nothing Then objSubKey = My.Computer.Registry.Users.OpenSubKey(sPath)

                If objSubKey IsNot Nothing Then
                    ' An empty sItem only tests whether the key exists, and the result is the
                    ' marker "FOUND" rather than a value.
                    If sItem <> "" Then
                        ' A missing value gives Nothing, which lets the loop go on to the
                        ' Wow6432Node pass.
                        sRegItem = CStr(objSubKey.GetValue(sItem))
                        If sRegItem IsNot Nothing Then
                            ' Only one trailing backslash is removed, e.g. "C:\Sim\" becomes
                            ' "C:\Sim", so callers can append "\name" with a single separator.
                            If fStrip AndAlso sRegItem.EndsWith("\") Then
                                sRegItem = sRegItem.Substring(0, Len(sRegItem) - 1)
                            End If
                        End If
                    Else
                        sRegItem = "FOUND"
                    End If
                    objSubKey.Close()
                End If
                ' Stops once a value has been read or the prefixed pass has run; otherwise it
                ' retries with the prefix.
                If sRegItem IsNot Nothing Or sPrefix <> "" Then Exit Do
                sPrefix = "Wow6432Node\"
            Loop
            ' Callers get "" rather than Nothing when the key or value is absent from every hive
            ' in both views.
            If sRegItem Is Nothing Then sRegItem = ""
            Return sRegItem
        Catch ex As Security.SecurityException
            MsgBox("You do not have sufficient privileges to run this installer." & "  " & "Please log on as administrator.")
            Return ""
        End Try
    End Function

    Private Sub CheckFSFolder(ByVal sFS As String, ByVal fErrMsg As Boolean)
        'sFS is "FS9" or "FSX"

        Try
            ' A folder counts as valid only if <sFS>.exe sits directly in it, e.g. FSX.exe. A
            ' folder without it is cleared, with a message only when fErrMsg is set.
            If tbPath_FS.Text <> "" Then
                If Not My.Computer.FileSystem.FileExists(tbPath_FS.Text & "\" & sFS & ".exe") Then
                    If fErrMsg Then MsgBox("The selected folder does not contain " & sFS & ".  Please select another folder")
                    tbPath_FS.Text = ""
                End If
            Else
                ' An empty box always brings up this message, whatever fErrMsg says; GetFSFolder
                ' avoids it by calling only with a non-empty box.
                MsgBox("The Installer was unable to find " & sFS & ".")
            End If
        Catch ex As UnauthorizedAccessException
            MsgBox("You are not authorized to access this folder")
            tbPath_FS.Text = ""
        End Try
    End Sub

    Private Sub SetVer()
        ' The FS9 branch ignores rbUpdate_VicPlus, so that mode produces an sVer only for FSX.
        sVer = ""
        If rbFS9.Checked And sPath_FS9 <> "" Then
            ' The stored aircraft and VIVA folders are put back into their boxes even when no mode
            ' is chosen; with no known simulator folder the boxes keep their text.
            tbPath_AC.Text = sPath_AC_FS9
            tbPath_VIVA.Text = sPath_VIVA_FS9
            If rbNew.Checked Or rbUpdate.Checked Then sVer = "FS9"
        ElseIf rbFSX.Checked And sPath_FSX <> "" Then
            tbPath_AC.Text = sPath_AC_FSX
            tbPath_VIVA.Text = sPath_VIVA_FSX
            If rbNew.Checked Or rbUpdate.Checked Or rbUpdate_VicPlus.Checked Then sVer = "FSX"
        End If
    End Sub

    'Remember to get the correct top folder name
    'e.g. Terrain Basemesh for FSX, World for FS2004, World for FS2002
    ' returns an empty string if top folder not found (not installed!)
    Private Function PathToKeyFileFolder(ByVal sPath As String, ByVal sKeyFile As String, ByVal sTopFolder As String) As String
        Dim iPos As Integer

        ' Finds the last "<top>\scenery\<key>" in the file path, ignoring case, and returns what
        ' comes before it. Example: "C:\Sim\Addon Scenery\Pack\World\scenery\KEY01.bgl" with top
        ' "\World" and key "KEY" gives "C:\Sim\Addon Scenery\Pack". A file outside that layout
        ' gives "".
        iPos = sPath.LastIndexOf(sTopFolder & "\scenery\" & sKeyFile, StringComparison.OrdinalIgnoreCase)
        If iPos >= 0 Then
            Return sPath.Substring(0, iPos)
        End If

        Return ""

    End Function

    Private Function FindInstalled(ByVal sPath_Install As String, ByVal sTopFolder As String, ByVal sKeyFile As String) As String

        Dim cnt As Integer
        Dim btn As Integer
        Dim sQ As String
        Dim spath As String
        Dim sAddon As String = ""
        Dim sAddonFolder As String
        Dim sAddonFound As String = ""

        ' The box is set first, so the early return and every later branch return exactly what the
        ' box holds; callers store that in the per-version field.
        tbPath_Install.Text = sPath_Install

        ' A path already stored for this version is reused and no search runs;
        ' rbMode_CheckedChanged clears the field to force a new search.
        If sPath_Install <> "" Then Return tbPath_Install.Text

        ' The bUpdate_VicPlus case searches the simulator's FSAddon folder and every other case
        ' searches Addon Scenery; sAddon appears only in messages.
        If bUpdate_VicPlus Then
            sAddon = "Victoria+ for FSX including CYYJ"
            sAddonFolder = "FSAddon"
        Else
            sAddon = AIRPORT & " for " & sVer
            sAddonFolder = "Addon Scenery"
        End If

        sAddonFolder = tbPath_FS.Text & "\" & sAddonFolder

        Try
            If rbUpdate.Checked Or rbUpdate_VicPlus.Checked Then
                cnt = 0
                If My.Computer.FileSystem.DirectoryExists(sAddonFolder) Then
                    If sTopFolder <> "" Then
                        sTopFolder = "\" & sTopFolder
                    End If
                    ' Every .bgl below the folder whose name starts with sKeyFile is a candidate.
                    ' Each one that fits the top-folder layout counts once, so one package holding
                    ' several matching files raises cnt several times.
                    For Each spath In My.Computer.FileSystem.GetFiles(sAddonFolder, FileIO.SearchOption.SearchAllSubDirectories, sKeyFile & "*.bgl")
                        'New routine handles folders nested more than 1 level deep
                        spath = PathToKeyFileFolder(spath, sKeyFile, sTopFolder)

                        If spath <> "" Then
                            ' Keeps the part after the add-on folder, which starts with a
                            ' backslash, e.g. "\Pack"; the prompts drop that backslash with
                            ' Substring(1).
                            spath = spath.Substring(sAddonFolder.Length)
                            cnt += 1      'number of instances of key file
                            ' From the second match on, the user is asked about the previous
                            ' match. Yes keeps it and sets cnt to 1, Cancel sets cnt to -1, and No
                            ' makes the current match the next candidate.
                            If cnt > 1 Then 'more than 1 key file found
                                'got one already
                                If cnt = 2 Then
                                    sQ = "More than one instance of " & _
                                    sAddon & " found in """ & sAddonFolder & _
                                    """.  Do you wish to overwrite """
                                Else
                                    sQ = "How about """
                                End If
                                btn = MsgBox(sQ & sAddonFound.Substring(1) & """?", MsgBoxStyle.YesNoCancel)
                                If btn = MsgBoxResult.Cancel Then
                                    cnt = -1
                                    Exit For
                                ElseIf btn = MsgBoxResult.Yes Then
                                    cnt = 1
                                    Exit For
                                End If
                            End If
                            sAddonFound = spath
                        End If
                    Next spath
                End If
                ' cnt above 1 means every prompt was answered No. The last match gets one final
                ' yes/no, and declining it is handled like Cancel.
                If cnt > 1 Then
                    If MsgBox("How about """ & sAddonFound.Substring(1) & """?", MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then
                        cnt = -1
                    End If
                End If

                ' Cancelled or declined: the box is cleared and rbUpdate is unchecked, even in the
                ' VicPlus mode.
                If cnt < 0 Then
                    tbPath_Install.Text = ""
                    rbUpdate.Checked = False
                ElseIf cnt = 0 Then
                    'Not found
                    If bUpdate_VicPlus Then
                        ' With nothing found but a V7 install recorded, the user may reuse
                        ' sPath_Installed_VicPlus_V7. Declining drops the VicPlus mode; with no V7
                        ' install the box simply stays empty.
                        If bInstalled_VicPlus_FSX_V7 Then
                            If MsgBox("CYYJ appears to have been deleted from Victoria+ FSX.  Reinstate CYYJ?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                                tbPath_Install.Text = sPath_Installed_VicPlus_V7
                            Else
                                tbPath_Install.Text = ""
                                bUpdate_VicPlus = False
                                rbUpdate_VicPlus.Checked = False
                            End If
                        End If
                    Else
                        MsgBox(sAddon & " not found in """ & sAddonFolder & """.")
                        tbPath_Install.Text = ""
                    End If
                Else
                    'Found
                    tbPath_Install.Text = sAddonFolder & sAddonFound
                End If
            ElseIf rbNew.Checked Then
                ' A new install proposes <simulator folder>\Addon Scenery\ADDON_NAME. An existing
                ' folder of that name needs consent, and refusing leaves the box empty.
                If My.Computer.FileSystem.DirectoryExists(sAddonFolder & "\" & ADDON_NAME) Then
                    If MsgBox("Folder ""Addon Scenery\" & ADDON_NAME & """ already in use. Use it anyway?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                        sAddonFolder = sAddonFolder + "\" & ADDON_NAME
                    Else
                        MsgBox("Please designate another installation folder. (If it doesn't exist, it will be created.)")
                        sAddonFolder = ""
                    End If
                Else
                    sAddonFolder = sAddonFolder & "\" & ADDON_NAME
                End If
                tbPath_Install.Text = sAddonFolder
            End If
        Catch ex As UnauthorizedAccessException
            ' After an access error, whatever the box held at that moment is returned.
            MsgBox("You are not authorized to access this folder")
        End Try
        Return tbPath_Install.Text

    End Function

    Private Function CheckInstallFolder(ByVal sTopFolder As String, ByVal sKeyFile As String) As String

        Dim cnt As Integer = 0
        Dim sQ As String
        Dim spath As String = ""
        Dim fUpdate As Boolean

        ' fUpdate is True for every mode except new. So the update question below only comes up
        ' when a new install points at a folder that already holds the key file.
        fUpdate = Not rbNew.Checked
        If tbPath_Install.Text <> "" Then
            ' Three characters or fewer means a drive root such as "C:\", which is refused.
            If tbPath_Install.Text.Length > 3 Then
                Try
                    If My.Computer.FileSystem.DirectoryExists(tbPath_Install.Text) Then

                        If sTopFolder <> "" Then
                            sTopFolder = "\" & sTopFolder
                        End If
                        ' Same search as in FindInstalled, but rooted at the chosen folder; the
                        ' relative result, e.g. "\Pack", is kept in spath.
                        For Each sKeyPath As String In My.Computer.FileSystem.GetFiles(tbPath_Install.Text, FileIO.SearchOption.SearchAllSubDirectories, sKeyFile & "*.bgl")

                            sKeyPath = PathToKeyFileFolder(sKeyPath, sKeyFile, sTopFolder)

                            If sKeyPath <> "" Then
                                ' The Substring needs the box to still hold the chosen root, and
                                ' it does, because the box is only extended just before Exit For.
                                sKeyPath = sKeyPath.Substring(tbPath_Install.Text.Length)
                                cnt += 1      'number of instances of key file
                                ' From the second match on, the previous match is offered. Yes
                                ' appends it to the box and stops with cnt 1, and No moves on;
                                ' unlike FindInstalled there is no Cancel.
                                If cnt > 1 Then 'more than 1 key file found
                                    'got one already
                                    If cnt = 2 Then
                                        sQ = "The selected folder appears to contain more than one copy of " & AIRPORT & ".  Do you wish to overwrite """
                                    Else
                                        sQ = "How about """
                                    End If

                                    If MsgBox(sQ & spath & """?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                                        tbPath_Install.Text &= spath
                                        cnt = 1
                                        Exit For
                                    End If
                                End If
                                spath = sKeyPath
                            End If
                        Next sKeyPath
                    End If

                    ' A single match in an update mode passes through every branch, so the box
                    ' keeps the folder the user picked, without a relative part.
                    If Not fUpdate And cnt > 0 Then 'Update
                        If MsgBox(AIRPORT & " already installed in this folder.  Update it?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                            rbUpdate.Checked = True
                        Else
                            tbPath_Install.Text = ""
                        End If
                    ElseIf cnt > 1 Then
                        ' Every prompt refused: the last match gets one final chance, otherwise
                        ' the folder is rejected.
                        If MsgBox("How about """ & spath & """?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                            tbPath_Install.Text &= spath 'default
                        Else
                            tbPath_Install.Text = ""
                        End If
                    ElseIf cnt = 0 Then 'New Install
                        ' No key file found: an empty folder is accepted silently, while a
                        ' non-empty one needs a Yes.
                        If My.Computer.FileSystem.DirectoryExists(tbPath_Install.Text) Then
                            If My.Computer.FileSystem.GetFiles(tbPath_Install.Text, FileIO.SearchOption.SearchTopLevelOnly).Count > 0 Or My.Computer.FileSystem.GetDirectories(tbPath_Install.Text, FileIO.SearchOption.SearchTopLevelOnly).Count > 0 Then
                                If MsgBox("The selected folder is not empty and does not appear to contain " & AIRPORT & ". Use it anyway", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                                    tbPath_Install.Text = ""
                                End If
                            End If
                        End If
                    End If
                Catch ex As UnauthorizedAccessException
                    MsgBox("You are not authorized to access this folder")
                End Try
            Else
                MsgBox("Please select a folder, not a drive")
                tbPath_Install.Text = ""
            End If
        End If
        Return tbPath_Install.Text
    End Function


    '-----------------------------------------------
    'Figures out install folder and checks its status
    '-----------------------------------------------
    Private Sub CheckCurrentStatus()

        ' With no version or mode from SetVer, the searches are skipped and only FindAddons and
        ' HandleEnables run.
        SetVer()

        If sVer <> "" Then
            If rbFS9.Checked Then
                ' Each mode searches with its own top folder, key file and stored-path field, and
                ' the result goes back into that field.
                sPath_Install_FS9 = FindInstalled(sPath_Install_FS9, TOPFOLDER, KEYFILE_FS9)
                tbPath_VIVA.Text = sPath_VIVA_FS9
            Else  'FSX
                If rbUpdate_VicPlus.Checked Then
                    sPath_VicPlus = FindInstalled(sPath_VicPlus, TOPFOLDER_VICPLUS, KEYFILE_FSX)
                ElseIf rbUpdate.Checked Then
                    sPath_Install_FSX = FindInstalled(sPath_Install_FSX, TOPFOLDER, KEYFILE_FSX)
                Else
                    ' The V7 warning is asked at most once, because the flag is set whenever no
                    ' FSX install path is stored, even when no warning was needed.
                    If sPath_Install_FSX = "" Then
                        If bCYYJ And bInstalled_VicPlus_FSX_V7 Then
                            If Not bVicPlus_Warning_Issued Then
                                If MsgBox("Victoria+ FSX Ver. 7 - which may be updated to CYYJ (2011) - appears to be installed on this system. Continue with standalone installation?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                                    ' Answering No unchecks rbNew, so the search just below is
                                    ' skipped.
                                    rbNew.Checked = False
                                    tbPath_Install.Text = ""
                                End If
                            End If
                        End If
                        bVicPlus_Warning_Issued = True
                    End If
                    If rbNew.Checked Then
                        sPath_Install_FSX = FindInstalled(sPath_Install_FSX, TOPFOLDER, KEYFILE_FSX)
                    End If
                End If
                tbPath_VIVA.Text = sPath_VIVA_FSX
            End If

            ' A failed or refused search clears sVer, which makes HandleEnables disable the option
            ' groups and the install button.
            If tbPath_Install.Text = "" Then
                sVer = ""
            End If

        End If

        FindAddons()

        HandleEnables()
    End Sub

    Private Sub HandleEnables()
        Dim enable As Boolean
        ' fFS9 and fFSX follow sVer, so neither is True until a simulator folder and a mode have
        ' been confirmed.
        Dim fFS9 As Boolean = sVer = "FS9"
        Dim fFSX As Boolean = sVer = "FSX"
        Dim fUVP As Boolean

        ' The VicPlus mode can be enabled only for FSX with a V7 install detected; fUVP marks that
        ' mode as active.
        rbUpdate_VicPlus.Enabled = rbFSX.Checked And bInstalled_VicPlus_FSX_V7
        fUVP = rbUpdate_VicPlus.Enabled And rbUpdate_VicPlus.Checked

        'New box
        enable = rbFS9.Checked Or rbFSX.Checked
        lblAirport.Enabled = enable
        rbNew.Enabled = enable
        rbUpdate.Enabled = enable
        rbUpdate_VicPlus.Enabled = enable And rbUpdate_VicPlus.Enabled
        enable = enable Or fUVP
        lblPath_FS.Enabled = enable
        btnPath_FS.Enabled = enable
        tbPath_FS.Enabled = enable

        'Select installation folder box
        enable = enable And tbPath_FS.Text <> "" And (rbNew.Checked Or rbUpdate.Checked Or rbUpdate_VicPlus.Checked)
        ' The install-folder controls also need a simulator folder and a chosen mode.
        lblPath_Install.Enabled = enable
        btnPath_Install.Enabled = enable
        tbPath_Install.Enabled = enable

        '-----------------------------------------------
        'Compatibility (with FS9/FSX core WED files)
        '-----------------------------------------------
        enable = fFS9 Or (fFSX And Not fUVP)
        ' From here on, enable needs a known version and, for FSX, the VicPlus mode must be off;
        ' chkPNW follows fFSX alone and ignores that mode.
        lblCompatibility.Enabled = enable
        gbCompatibility.Enabled = enable
        gbCompatibility_Addons.Enabled = enable
        chkUT.Enabled = enable
        chkPNW.Enabled = fFSX
        chkVanPlus.Enabled = enable
        chkVicPlus.Enabled = enable
        chkBCRoads.Enabled = enable
        chkEVI.Enabled = enable

        '-----------------------------------------------
        'Scenery options and Static Aircraft
        '-----------------------------------------------
        lblOptionalScenery.Enabled = enable
        lblLights.Enabled = enable
        gbLights.Enabled = enable
        ' Auto gates apply only to FS9 and auto jetways only to FSX.
        chkAutoGates.Enabled = enable And sVer = "FS9"
        chkAutoJetways.Enabled = enable And sVer = "FSX"

        chkOptionalScenery_1.Enabled = enable
        chkOptionalScenery_2.Enabled = enable
        chkOptionalScenery_3.Enabled = enable
        chkOptionalScenery_4.Enabled = enable
        chkOptionalScenery_5.Enabled = enable
        chkOptionalScenery_6.Enabled = enable
        chkStaticAC_1.Enabled = enable
        chkStaticAC_2.Enabled = enable
        chkStaticAC_3.Enabled = enable
        chkStaticAC_4.Enabled = enable

        '-----------------------------------------------
        'Custom AI Traffic
        '-----------------------------------------------
        lblAI.Enabled = enable
        chkCustomAI_1.Enabled = enable
        chkCustomAI_2.Enabled = enable
        chkCustomAI_3.Enabled = enable
        chkAI_VFC.Enabled = enable
        lblAI_VFC_Models.Enabled = enable
        gbAI_VFC_Models.Enabled = enable
        rbAI_VFC_HTAI.Enabled = enable
        rbAI_VFC_Stock.Enabled = enable
        lblAI_VFC_TNG.Enabled = enable
        chkAI_VFC_TNG_152.Enabled = enable
        chkAI_VFC_TNG_172.Enabled = enable

        '-----------------------------------------------
        'Aircraft Flytrough Database
        '-----------------------------------------------
        chkInstallACs.Enabled = enable
        tbPath_AC.Enabled = enable
        btnPath_AC.Enabled = enable

        '-----------------------------------------------
        'Virtual VIVA Airports
        '-----------------------------------------------
        lblVIVA.Enabled = enable

        chkVIVA.Enabled = enable
        tbPath_VIVA.Enabled = enable
        btnPath_VIVA.Enabled = enable

        lblVIVA_Version.Enabled = enable
        gbVIVA_Version.Enabled = enable

        '-----------------------------------------------
        ' Install/Exit
        '-----------------------------------------------
        btnInstall.Enabled = (fFS9 Or fFSX) And (rbNew.Checked Or My.Computer.FileSystem.DirectoryExists(tbPath_Install.Text)) And (rbCompatibility_Single.Checked Or chkUT.Checked Or chkPNW.Checked Or chkBCRoads.Checked Or chkEVI.Checked Or chkVanPlus.Checked Or chkVicPlus.Checked)
        ' Installing, set just above, needs a known version, either a new install or an existing
        ' install folder, and at least one compatibility choice. The SL controls need a known
        ' version; updating also needs text in lblSL_Name, and backup needs updating checked.
        enable = sVer <> ""
        chkSL_Update.Enabled = enable And lblSL_Name.Text <> ""

        lblSL_Name.Enabled = enable

        tbSL_Name.Enabled = enable

        chkSL_Backup.Enabled = enable And chkSL_Update.Checked

    End Sub

    Private Sub rbFS_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbFSX.Click, rbFS9.Click

        ' Mono flips Checked before Click and raises no Click at startup: undo the flip, end startup.
        If Type.GetType("Mono.Runtime") IsNot Nothing Then sender.Checked = Not sender.Checked : bStartup = False

        ' Unless the Mono line has already cleared it, the startup Click only clears bStartup and
        ' refreshes the enables, so there is no registry lookup or dialog.
        If Not bStartup Then
            ' Only a click on the option that is not yet checked switches versions; clicking the
            ' selected one just reconfigures the panel.
            If Not sender.checked Then
                If sender Is rbFS9 Then
                    ' The registry is read only while no folder is stored for this version; after
                    ' that, sPath_FS9 is reused, including a folder the user typed.
                    If sPath_FS9 = "" Then
                        ' The trailing backslash is stripped, and CheckFSFolder then drops the
                        ' path without a prompt unless FS9.exe is present.
                        tbPath_FS.Text = GetRegItem("9.0", "EXE Path", True, False)
                        CheckFSFolder("FS9", False)
                        If tbPath_FS.Text <> "" Then
                            sPath_FS9 = tbPath_FS.Text
                            ' The default aircraft folder is set once, from the first valid
                            ' simulator folder.
                            If sPath_AC_FS9 = "" Then sPath_AC_FS9 = sPath_FS9 & "\Aircraft"
                        End If
                    Else
                        tbPath_FS.Text = sPath_FS9
                    End If
                    ' Both option buttons, the mode buttons and the install box are set from the
                    ' per-version fields, so switching back brings back that version's earlier
                    ' choices.
                    rbFS9.Checked = True
                    rbFSX.Checked = False
                    rbNew.Checked = bNew_FS9
                    rbUpdate.Checked = bUpdate_FS9
                    sPath_FS = sPath_FS9
                    tbPath_Install.Text = sPath_Install_FS9
                Else 'FSX
                    If sPath_FSX = "" Then
                        ' FSX reads "SetupPath" under "10.0", with the same silent check and
                        ' caching as FS9.
                        tbPath_FS.Text = GetRegItem("10.0", "SetupPath", True, False)

                        CheckFSFolder("FSX", False)
                        If tbPath_FS.Text <> "" Then
                            sPath_FSX = tbPath_FS.Text
                            If sPath_AC_FSX = "" Then sPath_AC_FSX = sPath_FSX & "\SimObjects\Airplanes"
                        End If
                    Else
                        tbPath_FS.Text = sPath_FSX
                    End If
                    rbFS9.Checked = False
                    rbFSX.Checked = True
                    rbNew.Checked = bNew_FSX
                    sPath_FS = sPath_FSX
                    ' bUpdate_FSX takes precedence over bUpdate_VicPlus; with neither set,
                    ' rbUpdate and the install box keep their current state.
                    If bUpdate_FSX Then
                        rbUpdate.Checked = True
                        tbPath_Install.Text = sPath_Install_FSX
                    ElseIf bUpdate_VicPlus Then
                        rbUpdate_VicPlus.Checked = True
                        tbPath_Install.Text = sPath_VicPlus
                    End If
                End If

                ' Switching versions resets the compatibility choice to rbCompatibility_Single
                ' before the status check.
                rbCompatibility_Single.Checked = True
                CheckCurrentStatus()

            End If
            ' SetVer runs again after CheckCurrentStatus, so sVer is recomputed from the
            ' selections even where the search cleared it.
            SetVer()
            ConfigurePanel(True)

        End If

        ' Every click, the startup one included, ticks chkSL_Backup.
        chkSL_Backup.Checked = True
        bStartup = False
        HandleEnables()

    End Sub

    Private Sub GetFSFolder(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPath_FS.Click, tbPath_FS.LostFocus
        Dim sFS As String
        ' The button opens the chooser; on losing focus, the typed text is checked as it stands.
        If sender Is btnPath_FS Then
            ChooseFolder(tbPath_FS, tbPath_FS.Text, False)
        End If
        If rbFS9.Checked Then
            sFS = "FS9"
        Else
            sFS = "FSX"
        End If
        ' An empty box skips the check, which would otherwise report that the simulator was not
        ' found.
        If tbPath_FS.Text <> "" Then
            CheckFSFolder(sFS, True)
        End If
        ' Kept only after the check, which clears a folder without the simulator's exe.
        If rbFS9.Checked Then sPath_FS9 = tbPath_FS.Text Else sPath_FSX = tbPath_FS.Text
        ' btnPath_Install_Click compares against sPath_FS to refuse installing into the
        ' simulator's own folders.
        sPath_FS = tbPath_FS.Text
        CheckCurrentStatus()
    End Sub

    Private Sub rbMode_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbUpdate.Click, rbNew.Click, rbUpdate_VicPlus.Click
        ' Only the newly checked button acts. Clearing the stored install path for the current
        ' version makes FindInstalled search again instead of reusing the old result.
        If sender.checked Then
            If rbFS9.Checked Then
                sPath_Install_FS9 = ""
                bNew_FS9 = rbNew.Checked
                bUpdate_FS9 = rbUpdate.Checked
                ' FS9 has no VicPlus mode, so that flag is cleared.
                bUpdate_VicPlus = False
            Else
                sPath_Install_FSX = ""
                bNew_FSX = rbNew.Checked
                bUpdate_FSX = rbUpdate.Checked
                bUpdate_VicPlus = rbUpdate_VicPlus.Checked
            End If
            CheckCurrentStatus()
            ' CheckCurrentStatus has already run SetVer and HandleEnables. Running them again
            ' recomputes sVer from the selections, restoring it if the search cleared it, and
            ' reapplies the enables after ConfigurePanel.
            SetVer()
            ConfigurePanel(False)
            HandleEnables()
        End If
    End Sub

    Private Sub btnPath_Install_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPath_Install.Click, tbPath_Install.LostFocus
        Dim spath As String = ""
        ' The chooser starts at the current box or, when that is empty, at the simulator's Addon
        ' Scenery folder.
        If sender Is btnPath_Install Then
            If tbPath_Install.Text <> "" Then
                spath = tbPath_Install.Text
            Else
                spath = tbPath_FS.Text & "\Addon Scenery"
            End If
            ChooseFolder(tbPath_Install, spath, True)
        End If

        If tbPath_Install.Text <> "" Then
            ' The simulator folder, its Addon Scenery and its Scenery folder are refused, compared
            ' without regard to case; Exit Sub leaves the stored paths unchanged.
            If tbPath_Install.Text.Equals(sPath_FS, StringComparison.OrdinalIgnoreCase) Or tbPath_Install.Text.Equals(sPath_FS & "\Addon Scenery", StringComparison.OrdinalIgnoreCase) Or tbPath_Install.Text.Equals(sPath_FS & "\Scenery", StringComparison.OrdinalIgnoreCase) Then
                MsgBox("You may not install " & ADDON_NAME & " in this folder")
                tbPath_Install.Text = ""
                Exit Sub
            End If

            ' A new install only asks about a non-empty folder. Update modes go through
            ' CheckInstallFolder, which may extend the path to the matching package or clear it.
            If rbNew.Checked Then
                If Not FolderEmpty(tbPath_Install.Text, False) Then
                    If MsgBox("Specified folder is not empty.  Continue?", MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then
                        tbPath_Install.Text = ""
                        Exit Sub
                    End If
                End If
                If rbFS9.Checked Then
                    sPath_Install_FS9 = tbPath_Install.Text
                ElseIf rbFSX.Checked Then
                    sPath_Install_FSX = tbPath_Install.Text
                End If
            Else
                If rbFS9.Checked Then
                    sPath_Install_FS9 = CheckInstallFolder(TOPFOLDER, KEYFILE_FS9)
                ElseIf rbUpdate_VicPlus.Checked Then
                    sPath_VicPlus = CheckInstallFolder(TOPFOLDER_VICPLUS, KEYFILE_FSX)
                ElseIf rbFSX.Checked Then
                    sPath_Install_FSX = CheckInstallFolder(TOPFOLDER, KEYFILE_FSX)
                End If
            End If
            SetVer()
            FindAddons()
            HandleEnables()

        Else
            ' An emptied box clears the stored path for the current version and mode, without
            ' refreshing the enables.
            If rbFS9.Checked Then
                sPath_Install_FS9 = ""
            ElseIf rbUpdate_VicPlus.Checked Then
                sPath_VicPlus = ""
            ElseIf rbFSX.Checked Then
                sPath_Install_FSX = ""
            End If
        End If

    End Sub

    Private Sub GetVIVAFolder(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkVIVA.CheckedChanged, btnPath_VIVA.Click, tbPath_VIVA.LostFocus
        Dim s As String
        If rbFS9.Checked Then
            s = sPath_VIVA_FS9
        Else
            s = sPath_VIVA_FSX
        End If
        ' Toggling the checkbox only restores the stored path; the button and loss of focus are
        ' what edit and store it.
        If sender Is chkVIVA Then
            tbPath_VIVA.Text = s
        Else
            If sender Is btnPath_VIVA Then
                ' With no VIVA folder stored, the chooser starts at that version's install folder.
                If s = "" Then
                    If rbFS9.Checked Then
                        s = sPath_Install_FS9
                    Else
                        s = sPath_Install_FSX
                    End If
                End If
                ChooseFolder(tbPath_VIVA, s, False)
            End If

            s = tbPath_VIVA.Text
            If s <> "" Then
                ' A missing folder only brings up a notice; nothing here creates it, and the path
                ' is stored anyway.
                If Not My.Computer.FileSystem.DirectoryExists(tbPath_VIVA.Text) Then
                    MsgBox("The specified VIVA Base folder does not exist.  It will be created for you. However, you must install the VIVA Base add-on scenery yourself.")
                End If
            End If

            ' An emptied box is stored too, which clears that version's VIVA path.
            If rbFS9.Checked Then
                sPath_VIVA_FS9 = s
            Else
                sPath_VIVA_FSX = s
            End If
        End If
        HandleEnables()
    End Sub

End Class
