' Drives the compatibility, options and install stages of the installer form. Detection routines
' probe the simulator folder and the registry to set the bInstalled_* flags. The compatibility
' click handlers read those flags and warn through SkipCompatibility when a chosen add-on was not
' found. Every handler except the install button ends by calling HandleEnables to refresh control
' states. The install button derives the sFolder_* paths, tests write access and asks
' ConfirmInstall, which also sizes the progress bar through pbMax. It then runs the Install* steps
' in a fixed order, writes scenery library entries, and reports any failure in one message box,
' calling RestorePrevious for an interrupted update.
Imports System.IO
Imports Microsoft.VisualBasic.FileIO

Partial Public Class FS_Installer
    Inherits System.Windows.Forms.Form

#Region "Compatibility"

    ''' <summary>
    ''' Runs on the browse button and when the path box loses focus. The default comes from
    ''' whichever of sPath_AC_FS9 or sPath_AC_FSX matches the selected version, and the final text
    ''' is written back to that same variable, so each version keeps its own aircraft folder across
    ''' switches.
    ''' </summary>
    Private Sub GetACFolder(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPath_AC.Click, tbPath_AC.LostFocus
        Dim sPath_AC_Def As String

        If rbFS9.Checked Then
            sPath_AC_Def = sPath_AC_FS9
        Else
            sPath_AC_Def = sPath_AC_FSX
        End If

        ' With chkVIVA as sender the box is simply reset to the version's default, skipping the
        ' chooser and the existence check.
        If sender Is chkVIVA Then
            tbPath_AC.Text = sPath_AC_Def
        Else

            If sender Is btnPath_AC Then
                ChooseFolder(tbPath_AC, tbPath_AC.Text, False)
            End If

            ' An empty path skips the existence check. If the user declines to create a missing
            ' folder, the typed path is kept as is; only a failed creation reverts the box to the
            ' default.
            If tbPath_AC.Text <> "" Then
                If Not My.Computer.FileSystem.DirectoryExists(tbPath_AC.Text) Then
                    If MsgBox("The specified aircraft folder does not exist.  Should it be created?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                        Try
                            My.Computer.FileSystem.CreateDirectory(tbPath_AC.Text)
                        Catch ex As Exception
                            MsgBox("Unable to create folder " & tbPath_AC.Text & "." & ControlChars.NewLine & ex.Message)
                            tbPath_AC.Text = sPath_AC_Def
                        End Try
                    End If
                End If

            End If
            If rbFS9.Checked Then
                sPath_AC_FS9 = tbPath_AC.Text
            Else
                sPath_AC_FSX = tbPath_AC.Text
            End If
        End If

        HandleEnables()

    End Sub

    ''' <summary>
    ''' Returns True only when tbPath_FS.Text\FSAddon exists and holds a matching sub-folder; a
    ''' missing FSAddon folder or no match gives False.
    ''' </summary>
    Private Function FSAddOnAppInstalled(ByVal sAppName As String) As Boolean
        'checks whether the FSAddon folder is present

        Dim sFSAPath As String = tbPath_FS.Text & "\FSAddon"
        Dim sFolder As String

        If FolderExists(sFSAPath, False) Then
            ' A sub-folder whose name starts with the add-on's name counts as that add-on.
            For Each sFolder In My.Computer.FileSystem.GetDirectories(sFSAPath)
                ' GetDirectories returns full paths, so the prefix includes the parent. Example:
                ' with "C:\Sim" and "VancouverPlus", "C:\Sim\FSAddon\VancouverPlus v2" matches and
                ' "C:\Sim\FSAddon\Other" does not.
                If sFolder.StartsWith(sFSAPath & "\" & sAppName, StringComparison.OrdinalIgnoreCase) Then Return True
            Next
        End If

        Return False

    End Function

    ''' <summary>
    ''' Resets every compatibility check box and radio button to the default choice, then re-detects
    ''' add-ons for the selected version. Only the flags in that version's branch are assigned;
    ''' flags set only in the other branch keep their previous values.
    ''' </summary>
    Private Sub FindAddons()

        chkUT.Checked = False
        chkPNW.Checked = False
        chkVanPlus.Checked = False
        chkVicPlus.Checked = False
        chkBCRoads.Checked = False
        chkEVI.Checked = False

        rbDefault.Checked = True
        rbUT.Checked = False
        rbPNW.Checked = False
        rbVanPlus.Checked = False
        rbVicPlus.Checked = False
        rbBCRoads.Checked = False
        rbEVI.Checked = False
        rbBCRoads_and_EVI.Checked = False

        If rbFS9.Checked Then
            bInstalled_VanPlus = FSAddOnAppInstalled("VancouverPlus")

            ' Presence is judged solely by GetRegItem returning a non-empty string.
            bInstalled_UT_FS9 = (GetRegItem("Ultimate Terrain - Canada & Alaska", "", False, True) <> "")

            ' These two flags are set by searching every sub-folder of Addon Scenery for one
            ' marker file each; AndAlso keeps GetFiles from running when the folder is missing,
            ' where it would throw.
            bInstalled_BCRoads = FolderExists(tbPath_FS.Text & "\Addon Scenery", False) AndAlso My.Computer.FileSystem.GetFiles(tbPath_FS.Text & "\Addon Scenery", FileIO.SearchOption.SearchAllSubDirectories, "BCARTERIAL1.BGL").Count > 0
            bInstalled_EVI = FolderExists(tbPath_FS.Text & "\Addon Scenery", False) AndAlso My.Computer.FileSystem.GetFiles(tbPath_FS.Text & "\Addon Scenery", FileIO.SearchOption.SearchAllSubDirectories, "EVI04_VTP.bgl").Count > 0

        Else
            bInstalled_UT_FSX = (GetRegItem("Ultimate Terrain X - Canada", "", False, True) <> "")

            bInstalled_ORBX_PNW = My.Computer.FileSystem.DirectoryExists(tbPath_FS.Text & "\ORBX\FTX_NA")

            bInstalled_VanPlus = FSAddOnAppInstalled("VancouverPlus")

            ' The install location is kept, with SUBPATH_VICPLUS appended, because
            ' btnInstall_Click later searches it for older copies of the airport scenery; for the
            ' V8 key only presence matters.
            sPath_Installed_VicPlus_V7 = GetRegItem("VicPlusFSX_is1", "InstallLocation", False, True)
            If sPath_Installed_VicPlus_V7 <> "" Then
                sPath_Installed_VicPlus_V7 = sPath_Installed_VicPlus_V7 & SUBPATH_VICPLUS
                bInstalled_VicPlus_FSX_V7 = True
            Else
                bInstalled_VicPlus_FSX_V7 = False
            End If
            bInstalled_VicPlus_FSX_V8 = (GetRegItem("VicPlusFSX_is8", "InstallLocation", False, True) <> "")

        End If

    End Sub

    ''' <summary>
    ''' Builds the warning shown when a chosen add-on was not detected. Returns True when the user
    ''' answers No, meaning the caller should uncheck the control; Yes keeps the choice.
    ''' </summary>
    Private Function SkipCompatibility(ByVal sApp As String) As Boolean
        Dim sMsg As String

        sMsg = sApp & " not found. (It may be in a non-standard location.)" & ControlChars.NewLine & ControlChars.NewLine &
               "If it is not installed, use of the related compatibility files may result in:" & ControlChars.NewLine &
               "   * missing or discontinuous roads" & ControlChars.NewLine &
               "   * discontinuous shorelines" & ControlChars.NewLine &
               "   * mismatched terrain" & ControlChars.NewLine &
               "   * and possibly CTD or other problems on startup of " & AIRPORT & "." & ControlChars.NewLine & ControlChars.NewLine &
               "Install files?"

        Return (MsgBox(sMsg, MsgBoxStyle.YesNo) = MsgBoxResult.No)

    End Function

    ''' <summary>
    ''' Switching mode rebuilds the panel first, then FindAddons clears all selections and reruns
    ''' detection, so no choice from the other mode carries over.
    ''' </summary>
    Private Sub rbCompatibility_Clicked(sender As System.Object, e As System.EventArgs) Handles rbCompatibility_Single.CheckedChanged, rbCompatibility_Multiple.CheckedChanged

        ConfigurePanel_Compatibility()
        FindAddons()
        HandleEnables()

    End Sub

    ''' <summary>
    ''' sender is an Object, so .Checked is bound at run time and works for both the radio button
    ''' and the check box. The warning appears only while the control is being checked and the
    ''' add-on for the current sVer was not detected; unchecking never prompts.
    ''' </summary>
    Private Sub chkUT_Clicked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbUT.Click, chkUT.Click

        If sender.Checked AndAlso ((sVer = "FS9" And Not bInstalled_UT_FS9) Or (sVer = "FSX" And Not bInstalled_UT_FSX)) AndAlso SkipCompatibility("Ultimate Terrain") Then
            sender.Checked = False
        End If

        HandleEnables()

    End Sub

    Private Sub chkORBX_PNW_Clicked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbPNW.Click, chkPNW.Click

        ' Same pattern as above, but the detection flag does not depend on sVer.
        If (sender.Checked And Not bInstalled_ORBX_PNW) AndAlso SkipCompatibility("ORBX FTX NA") Then
            sender.Checked = False
        End If

        HandleEnables()

    End Sub

    Private Sub chkVanPlus_Clicked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbVanPlus.Click, chkVanPlus.Click

        If sender.Checked AndAlso Not bInstalled_VanPlus AndAlso SkipCompatibility("Vancouver+") Then
            sender.Checked = False
        End If

        HandleEnables()

    End Sub

    Private Sub chkVicPlus_Clicked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbVicPlus.Click, chkVicPlus.Click

        ' For "FSX", either a detected V7 or V8 install suppresses the warning; for "FS9" only
        ' bInstalled_VicPlus_FS9 counts.
        If (sender.Checked And ((sVer = "FS9" And Not bInstalled_VicPlus_FS9) Or
                                (sVer = "FSX" And Not (bInstalled_VicPlus_FSX_V7 Or bInstalled_VicPlus_FSX_V8)))) AndAlso SkipCompatibility("Victoria+") Then
            sender.Checked = False
        End If

        HandleEnables()

    End Sub

    Private Sub chkBCRoads_Clicked(sender As Object, e As System.EventArgs) Handles rbBCRoads.Click, chkBCRoads.Click

        ' bInstalled_BCRoads, like bInstalled_EVI below, is assigned only on the FS9 branch of
        ' FindAddons.
        If (sender.Checked And Not bInstalled_BCRoads) AndAlso SkipCompatibility("BC Roads") Then
            sender.Checked = False
        End If

        HandleEnables()

    End Sub

    Private Sub chkEVI_Clicked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbEVI.Click, chkEVI.Click

        If (sender.Checked And Not bInstalled_EVI) AndAlso SkipCompatibility("EVI Shorelines") Then
            sender.Checked = False
        End If

        HandleEnables()

    End Sub

#End Region

#Region "Installer Options"

    Private Sub chkOptions_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbAI_VFC_HTAI.CheckedChanged, chkAI_VFC.CheckedChanged
        HandleEnables()
    End Sub

    Private Sub chkAI_VFC_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCustomAI_3.CheckedChanged, chkCustomAI_2.CheckedChanged, chkAI_VFC.CheckedChanged, chkCustomAI_1.CheckedChanged, chkStaticAC_3.CheckedChanged
        HandleEnables()

    End Sub

    ''' <summary>
    ''' Turning the library update on or off sets the backup box to match; the user may then untick
    ''' backup, which ConfirmInstall questions with a second prompt.
    ''' </summary>
    Private Sub chkSL_Update_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSL_Update.CheckedChanged
        chkSL_Backup.Checked = chkSL_Update.Checked
        HandleEnables()
    End Sub

#End Region

#Region "Installation"

    ''' <summary>
    ''' Tests write access by creating a scratch folder inside sFolder_Install, copying the user
    ''' manual into it and deleting both. Nothing is caught here, so a refused write or a missing
    ''' manual raises into btnInstall_Click's Catch blocks. Does nothing if the install folder does
    ''' not exist.
    ''' </summary>
    Private Sub CheckPrivileges()

        If My.Computer.FileSystem.DirectoryExists(sFolder_Install) Then

            Dim sTemp As String = sFolder_Install & "\" & AIRPORT & "_Install_Test"

            My.Computer.FileSystem.CreateDirectory(sTemp)
            ' The manual is named by a relative path, so it is read from the current working
            ' folder; overwrite is on, so a leftover "test" file does not stop the copy.
            My.Computer.FileSystem.CopyFile(ADDON_NAME & " User Manual.pdf", sTemp & "\" & "test", True)

            For Each sFile As String In My.Computer.FileSystem.GetFiles(sTemp, FileIO.SearchOption.SearchTopLevelOnly, "*.*")
                My.Computer.FileSystem.DeleteFile(sFile)
            Next

            My.Computer.FileSystem.DeleteDirectory(sTemp, DeleteDirectoryOption.DeleteAllContents)

        End If

    End Sub

    ''' <summary>
    ''' Returns True only if the user answers Yes, and, when the library is updated without backup,
    ''' also confirms that. It also sets pbMax, which btnInstall_Click passes to NewProgressBar, so
    ''' it must run before the bar is created.
    ''' </summary>
    Private Function ConfirmInstall() As Boolean

        ' used to confirm if installation is to go ahead
        Dim sVIVA As String
        Dim sCurrNewText As String
        Dim sCompatible As String = ""
        Dim bCompatible As Boolean = False
        Dim bOK As Boolean
        Dim sCustomAI_1, sCustomAI_2, sCustomAI_3 As String

        ' pbMax grows by one for a Vic+ update, one for the chkVIVA base and one per top-level
        ' folder in each chosen AI aircraft folder. Example: with AIRPORT "CYYJ", a Vic+ update
        ' with chkVIVA checked and CUSTOM_AI_1 ticked holding three folders gives PB_COUNT_BASE +
        ' 5.
        pbMax = PB_COUNT_BASE

        ' In a Vic+ update no compatibility text is built, so sCompatible stays empty.
        If bUpdate_VicPlus Then
            sCurrNewText = "Please confirm that Vic+ for FSX in folder """ & tbPath_Install.Text & """ is:" &
                ControlChars.NewLine & "  - to be updated"
            pbMax = pbMax + 1
        Else
            sCurrNewText = "Please confirm that " & AIRPORT & " "
            If rbNew.Checked Then
                sCurrNewText = sCurrNewText & "(" & VERSION & ") for " & sVer & " is to be installed in folder """ & tbPath_Install.Text & """"
            Else
                sCurrNewText = sCurrNewText & "in folder """ & tbPath_Install.Text & """ is:" & ControlChars.NewLine &
                    "  - to be updated"
            End If

            ' Multiple mode lists each ticked add-on on its own line: two boxes give ":", two "
            ' - name" lines, a blank line and "using the Scenery Library method". Single mode
            ' takes only the first checked radio button's caption, prefixed with a space; rbPNW
            ' counts only for "FSX".
            If rbCompatibility_Multiple.Checked Then
                If chkUT.Checked Then
                    sCompatible = sCompatible & "     - " & chkUT.Text & ControlChars.NewLine
                End If
                If chkVanPlus.Checked Then
                    sCompatible = sCompatible & "     - " & chkVanPlus.Text & ControlChars.NewLine
                End If
                If chkVicPlus.Checked Then
                    sCompatible = sCompatible & "     - " & chkVicPlus.Text & ControlChars.NewLine
                End If
                If chkBCRoads.Checked Then
                    sCompatible = sCompatible & "     - " & chkBCRoads.Text & ControlChars.NewLine
                End If
                If chkEVI.Checked Then
                    sCompatible = sCompatible & "     - " & chkEVI.Text & ControlChars.NewLine
                End If
                If chkPNW.Checked Then
                    sCompatible = sCompatible & "     - " & chkPNW.Text & ControlChars.NewLine
                End If

                If sCompatible <> "" Then
                    sCompatible = (":" & ControlChars.NewLine &
                                   sCompatible & ControlChars.NewLine &
                                   "using the Scenery Library method")
                End If

            Else
                If rbUT.Checked Then
                    sCompatible = rbUT.Text
                ElseIf rbVanPlus.Checked Then
                    sCompatible = rbVanPlus.Text
                ElseIf rbVicPlus.Checked Then
                    sCompatible = rbVicPlus.Text
                ElseIf rbBCRoads.Checked Then
                    sCompatible = rbBCRoads.Text
                ElseIf rbEVI.Checked Then
                    sCompatible = rbEVI.Text
                ElseIf rbBCRoads_and_EVI.Checked Then
                    sCompatible = rbBCRoads_and_EVI.Text
                ElseIf sVer = "FSX" And rbPNW.Checked Then
                    sCompatible = rbPNW.Text
                End If

                If sCompatible <> "" Then
                    sCompatible = " " & sCompatible
                End If

            End If

            If sCompatible <> "" Then
                sCurrNewText = sCurrNewText & " compatible with" & sCompatible
                bCompatible = True
            End If

        End If

        ' The base line is added in every mode, including a Vic+ update; rbViva_Org picks the
        ' wording.
        If AIRPORT = "CYYJ" And chkVIVA.Checked Then
            bCompatible = True

            If rbViva_Org.Checked Then
                sVIVA = "the original"
            Else
                sVIVA = "Alex & Sam's"
            End If

            sCurrNewText = sCurrNewText & ControlChars.NewLine & "  - including " & sVIVA & " Viva Base"
            pbMax = pbMax + 1
        End If

        sCurrNewText = sCurrNewText & "."

        ' And binds tighter than Or, so this block runs when any custom or static box is ticked,
        ' or when bCYYJ and chkAI_VFC are both true. Folder counts use paths relative to the
        ' working folder; FolderExists guards the custom folders, while the traffic folders are
        ' read directly.
        If chkCustomAI_1.Checked Or chkCustomAI_2.Checked Or chkCustomAI_3.Checked Or
           chkStaticAC_1.Checked Or chkStaticAC_2.Checked Or chkStaticAC_3.Checked Or chkStaticAC_4.Checked Or
           bCYYJ And chkAI_VFC.Checked Then
            sCurrNewText = sCurrNewText & ControlChars.NewLine & ControlChars.NewLine &
                "As well, one or more categories of static aircraft, AI aircraft and/or AI traffic files are to be installed."

            sCustomAI_1 = "AI\Aircraft\" & CUSTOM_AI_1
            If chkCustomAI_1.Checked And FolderExists(sCustomAI_1, False) Then
                pbMax = pbMax + My.Computer.FileSystem.GetDirectories(sCustomAI_1, FileIO.SearchOption.SearchTopLevelOnly).Count
            End If

            sCustomAI_2 = "AI\Aircraft\" & CUSTOM_AI_2
            If chkCustomAI_2.Checked And FolderExists(sCustomAI_2, False) Then
                pbMax = pbMax + My.Computer.FileSystem.GetDirectories(sCustomAI_2, FileIO.SearchOption.SearchTopLevelOnly).Count
            End If

            sCustomAI_3 = "AI\Aircraft\" & CUSTOM_AI_3
            If chkCustomAI_3.Checked And FolderExists(sCustomAI_3, False) Then
                pbMax = pbMax + My.Computer.FileSystem.GetDirectories(sCustomAI_3, FileIO.SearchOption.SearchTopLevelOnly).Count
            End If

            If chkAI_VFC.Checked Then
                If rbAI_VFC_HTAI.Checked Then
                    pbMax = pbMax + My.Computer.FileSystem.GetDirectories("AI\Aircraft\VFC-HTAI-C152", FileIO.SearchOption.SearchTopLevelOnly).Count
                    pbMax = pbMax + My.Computer.FileSystem.GetDirectories("AI\Aircraft\VFC-HTAI-C172", FileIO.SearchOption.SearchTopLevelOnly).Count
                Else
                    pbMax = pbMax + My.Computer.FileSystem.GetDirectories("AI\Aircraft\VFC-Freeware-C172", FileIO.SearchOption.SearchTopLevelOnly).Count
                End If
            End If
        End If

        ' Parsed as (bCompatible And sCompatible <> "") Or rbAI_VFC_HTAI.Checked, so the note
        ' needs a named add-on or that option; a chkVIVA selection alone does not trigger it.
        If bCompatible And sCompatible <> "" Or rbAI_VFC_HTAI.Checked Then
            sCurrNewText = sCurrNewText & ControlChars.NewLine & ControlChars.NewLine & "Please note, you must install "
            If sCompatible <> "" Then
                sCurrNewText = sCurrNewText & "any other add-ons with which you have specified compatibility"
            End If

            ' With both parts the sentence ends "...specified compatibility and the HTAI
            ' Single-Prop Cessna package separately."
            If rbAI_VFC_HTAI.Checked Then
                If sCompatible <> "" Then
                    sCurrNewText = sCurrNewText & " and "
                End If

                sCurrNewText = sCurrNewText & "the HTAI Single-Prop Cessna package"
            End If

            sCurrNewText = sCurrNewText & " separately."
        End If

        bOK = (MsgBox(sCurrNewText, MsgBoxStyle.YesNo) = MsgBoxResult.Yes)
        If bOK Then
            If chkSL_Update.Checked AndAlso Not chkSL_Backup.Checked Then
                bOK = (MsgBox("Are you sure you don't want to back up your Scenery Library?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes)
            End If
        End If

        Return bOK

    End Function

    ''' <summary>
    ''' bInProgress stays True until the install steps finish, so any exception before that makes
    ''' Finally call RestorePrevious for an update and delete the backup folder.
    ''' </summary>
    Private Sub btnInstall_Click(sender As System.Object, e As System.EventArgs) Handles btnInstall.Click

        Dim sMsg, sTemp As String
        Dim bErr As Boolean = False
        Dim bInProgress As Boolean = True

        sFolder_Install = tbPath_Install.Text

        ' An empty install path makes the button do nothing, with no message; an incomplete archive
        ' stops the install, after CheckFiles' message, before anything is written.
        If sFolder_Install <> "" AndAlso CheckFiles() Then
            sMsg = ""

            Try
                ' Every later path hangs off sFolder_Install and these choices, so all must be set
                ' before any Install* call reads them.
                If bUpdate_VicPlus Then
                    sTopFolder = TOPFOLDER_VICPLUS
                    sFolder_CompatibilityFiles = sFolder_Install & "\CYYJ Compatibility Files"
                Else
                    sTopFolder = TOPFOLDER
                    sFolder_CompatibilityFiles = sFolder_Install & "\Compatibility Files"
                End If

                sFolder_Unique = sVer
                sFolder_Main = sFolder_Install & "\" & sTopFolder
                sFolder_Main_Scenery = sFolder_Main & "\scenery"
                sFolder_Main_Texture = sFolder_Main & "\texture"
                sFolder_Landclass = sFolder_Install & "\" & AIRPORT & " Landclass"
                sFolder_OptionalScenery = sFolder_Install & "\Optional Scenery"
                sFolder_AC = tbPath_AC.Text
                ' There is no separator before "Install_bak": AIRPORT "CYYJ" gives
                ' "...\CYYJInstall_bak". It is deleted after success and after a restore.
                sFolder_bak = sFolder_Install & "\" & AIRPORT & "Install_bak"

                If Not (My.Computer.FileSystem.DirectoryExists(sFolder_Install)) Then
                    My.Computer.FileSystem.CreateDirectory(sFolder_Install)
                End If
                CheckPrivileges()

                ' The install folder is made and CheckPrivileges runs inside the Try, so a folder
                ' that cannot be made, a missing manual or a refused write surfaces in the Catch
                ' blocks before any file is installed. bInProgress is already True here, so an
                ' update that fails at this point still calls RestorePrevious.
                If ConfirmInstall() Then
                    '//// Initial setup

                    My.Forms.ProgressBar.NewProgressBar(pbMax, "Installing " & ADDON_NAME)

                    '//// Initialize
                    InitializeFolder()

                    '//// Add Base Files
                    InstallBaseFiles()

                    '//// Add Optional Scenery
                    If bCYYJ Then
                        ' bCYYJ selects the airport-specific optional scenery routine; the steps
                        ' before and after are shared.
                        InstallOptionalScenery_CYYJ()
                    Else
                        InstallOptionalScenery()
                    End If

                    '//// Add Compatibility Files
                    InstallCompatibilityFiles()

                    'Add misc files
                    InstallMiscFiles(tbPath_FS.Text)

                    '//// Add VIVA base files & link CYYJ scenery files to VIVA Base texture
                    If bCYYJ Then
                        InstallVIVABase()
                    End If

                    '//// Add AI Files
                    InstallAI()

                    ''////UPDATE SCENERY LIBRARY
                    If chkSL_Update.Checked And chkSL_Update.Enabled Then
                        ' From here an IOException is reported as a scenery library failure
                        ' instead of an install folder failure.
                        bErr = True
                        If chkSL_Backup.Enabled And chkSL_Backup.Checked Then
                            ' The backup is taken only when the box is both enabled and checked,
                            ' and before the first SceneryLibrary call writes anything.
                            BackupFile(FindSceneryLibrary())
                        End If

                        SceneryLibrary(sFolder_Install, False, "", True, False)

                        'if multiple compatibility, create/enable compatibilty files
                        If rbCompatibility_Multiple.Checked AndAlso
                           (SceneryLibrary(sFolder_CompatibilityFiles & "\Default", True, "Enable for Default - " & tbSL_Name.Text, False, True) <= 0 Or
                            (chkUT.Checked AndAlso SceneryLibrary(sFolder_CompatibilityFiles & "\UT", True, "Enable for UT - " & tbSL_Name.Text, False, False) <= 0) Or
                            (chkPNW.Checked AndAlso SceneryLibrary(sFolder_CompatibilityFiles & "\PNW", True, "Enable for ORBX PNW - " & tbSL_Name.Text, False, False) <= 0)) Or
                           (chkVanPlus.Checked AndAlso SceneryLibrary(sFolder_CompatibilityFiles & "\VanPlus", True, "Enable for VanPlus - " & tbSL_Name.Text, False, False) <= 0) Or
                           (chkVicPlus.Checked AndAlso SceneryLibrary(sFolder_CompatibilityFiles & "\VicPlus", True, "Enable for VicPlus - " & tbSL_Name.Text, False, False) <= 0) Or
                           (chkBCRoads.Checked AndAlso SceneryLibrary(sFolder_CompatibilityFiles & "\BC Roads", True, "Enable for BC Roads - " & tbSL_Name.Text, False, False) <= 0) Or
                           (chkEVI.Checked AndAlso SceneryLibrary(sFolder_CompatibilityFiles & "\EVI Shorelines", True, "Enable for EVI Shorelines - " & tbSL_Name.Text, False, False) <= 0) Or
                           SceneryLibrary(sFolder_Main, True, tbSL_Name.Text, False, True) <= 0 Then
                            ' Reached when any attempted entry returns zero or less. Or evaluates
                            ' every operand, so each ticked add-on's entry is still tried after an
                            ' earlier one fails, and the sFolder_Main entry is tried in every
                            ' case.
                            sMsg = "However, the installer was unable to create one or more Scenery Library entries."
                        End If
                    Else
                        If rbCompatibility_Multiple.Checked Then
                            ' Without the library update, only multiple mode gets a reminder,
                            ' since its compatibility folders need their own entries.
                            sMsg = "However, don't forget to create/enable Scenery Library entries for the compatibility files."
                        End If
                    End If
                    My.Forms.ProgressBar.CloseProgressBar()

                    ' Cleared here so Finally treats the run as complete; the Vic+ cleanup prompt
                    ' below runs after this, so a failure there is reported but does not restore
                    ' the previous version.
                    bInProgress = False
                    If bUpdate_VicPlus Then
                        sMsg = "Vic+ for FSX has been updated to " & ADDON_NAME & "." & sMsg &
                            ControlChars.NewLine & ControlChars.NewLine &
                            "Please remember that if you ""repair"" Vic+, you must re-install " & ADDON_NAME & "."
                    Else
                        ' Offered only after an "FSX" install with bCYYJ set, when a V7 install
                        ' was detected and its higher-priority folder still holds files matching
                        ' KEYFILE_FSX. Accepting deletes those, copies one replacement BGL back in
                        ' and re-enables facility_CAP5.bgl.
                        If bCYYJ AndAlso bInstalled_VicPlus_FSX_V7 AndAlso sVer = "FSX" Then
                            If My.Computer.FileSystem.GetFiles(sPath_Installed_VicPlus_V7 & "\VicPlus Higher Priority",
                                                               FileIO.SearchOption.SearchAllSubDirectories, KEYFILE_FSX & "*.bgl").Count > 0 Then
                                If MsgBox("Victoria+ FX Ver. 7 still contains an earlier version of CYYJ. " &
                                          "This may unnecessarily consume system resources.  " &
                                          "Would you like that version of CYYJ deleted from Vic+?",
                                          MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                                    sTemp = sPath_Installed_VicPlus_V7 & "\VicPlus Higher Priority\scenery"
                                    DeleteCYYJFromVicPlus(sTemp, sPath_Installed_VicPlus_V7)
                                    CopyFile("VicPlus FSX Updates\CCGS_Laurier_(Shoal Pt)_FSX.BGL", sTemp, False)
                                    ReEnableFile(sTemp & "\facility_CAP5.bgl")
                                    MsgBox("CYYJ deleted from Victoria+ FSX")
                                End If
                            End If

                        End If

                        sMsg = ADDON_NAME & " for " & sVer & " has been installed succesfully. " & sMsg

                    End If
                End If

                ' Also reached when ConfirmInstall returns False: the run ends with no message and
                ' the backup folder is removed.
                bInProgress = False
                DeleteFolder(sFolder_bak, False)
                sTemp = ""

            Catch ioEx As IOException
                ' bErr is set just before the scenery library work, so it picks the wording.
                If bErr Then
                    sTemp = "the Scenery Library"
                Else
                    sTemp = """" & sFolder_Install & """ or one of its sub-folders"
                End If

                sMsg = "Unable to access " & sTemp & "." & ControlChars.NewLine & ControlChars.NewLine &
                    "(This error is usually due to one of the files/folders being open on your desktop or Flight Simulator running. If so, please close it/them and click ""Install"" again.  Or, sometimes it is caused by FlightSim ""forgetting"" to unlock a file.  If that's the case, a re-start of your computer may help.)" &
                    ControlChars.NewLine & ControlChars.NewLine & "Windows error message : " & ioEx.Message

            Catch unEx As UnauthorizedAccessException
                sMsg = "You do not have sufficient privileges to run this installer.  " &
                    "Please log on as administrator."

            Catch fnf As Exception
                sMsg = "One or more installation files are missing.  " &
                    "Please download the archive file again." & ControlChars.NewLine & ControlChars.NewLine & fnf.Message

            Finally
                ' Finally runs on success, cancel and failure alike; with bInProgress False it
                ' only closes the bar and shows any message.
                My.Forms.ProgressBar.CloseProgressBar()
                If bInProgress Then
                    bInProgress = False

                    ' RestorePrevious is called only for updates, and the note is appended to the
                    ' error text.
                    If Not rbNew.Checked Then
                        RestorePrevious()
                        sMsg = sMsg & ControlChars.NewLine & ControlChars.NewLine & "The previous version of " & AIRPORT & " has been restored."
                    End If

                    DeleteFolder(sFolder_bak, False)
                End If
                ' An empty sMsg, as after a cancelled confirmation, shows nothing.
                If sMsg <> "" Then
                    MsgBox(sMsg)
                End If
            End Try
        End If

    End Sub

#End Region

End Class
