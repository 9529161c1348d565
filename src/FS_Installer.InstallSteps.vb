' Backs up, clears and reinstalls the parts of a scenery add-on, and can restore the previous
' installation afterwards. The methods share the form's folder fields (sFolder_Main, sFolder_bak,
' sFolder_Main_Scenery, sFolder_Install and others), the AIRPORT and sVer values, the
' bUpdate_VicPlus flag and the state of the option controls. InitializeFolder fills sFolder_bak,
' and RestorePrevious later copies that folder back into sFolder_Install. Optional files are
' switched off by renaming them with a trailing ".xxx". When the form closes, the temporary files
' listed in Contents.txt can be deleted, and the process then ends.
Option Explicit On
Imports System.IO

Partial Public Class FS_Installer
    Inherits System.Windows.Forms.Form

#Region "Install/Remove methods"
    ''' <summary>
    ''' Removes the CYYJ scenery that sits inside the Victoria+ scenery folder, using wildcard
    ''' patterns and fixed file names, and then removes two CYYJ folders from the install folder.
    ''' InitializeFolder calls it only for a Victoria+ update.
    ''' </summary>
    Private Sub DeleteCYYJFromVicPlus(ByVal sFolder_Main_Scenery As String, ByVal sFolder_Install As String)
        DeleteFiles(sFolder_Main_Scenery, "0_Def*Excludes_x.bgl")
        DeleteFiles(sFolder_Main_Scenery, "CVX_CYYJ_*.bgl")

        DeleteFile(sFolder_Main_Scenery & "\AFX_CYYJ Victoria International.bgl")
        DeleteFile(sFolder_Main_Scenery & "\1_CYYJ_Approaches.bgl")
        DeleteFile(sFolder_Main_Scenery & "\Sidney_W.bgl")
        DeleteFiles(sFolder_Main_Scenery, "ADE_CYYJ_*.bgl")
        DeleteFiles(sFolder_Main_Scenery, "gp_*.bgl")
        DeleteFiles(sFolder_Main_Scenery, "gi_*.bgl")
        DeleteFiles(sFolder_Main_Scenery, "obj_*.bgl")
        DeleteFiles(sFolder_Main_Scenery, "lib_*.bgl")
        DeleteFiles(sFolder_Main_Scenery, "FBP_*.bgl")
        DeleteFiles(sFolder_Main_Scenery, "Terminal - *Wall_FSX.bgl")
        DeleteFiles(sFolder_Main_Scenery, "VFC *Fence_FSX.bgl")
        DeleteFile(sFolder_Main_Scenery & "\Hedge-27_FSX.bgl")
        DeleteFiles(sFolder_Main_Scenery, "CCGS_Laurier*.bgl")
        DeleteFolder(sFolder_Install & "\CYYJ Compatability Files", False)
        DeleteFolder(sFolder_Install & "\CYYJ Optional Scenery", False)
    End Sub
    ''' <summary>
    ''' When a main folder exists, each installed part is copied into sFolder_bak and then deleted.
    ''' Otherwise only an empty sFolder_bak is created, so RestorePrevious still finds a backup
    ''' folder and removes the newly installed folders.
    ''' </summary>
    Private Sub InitializeFolder()
        'Backup the current installation.
        If My.Computer.FileSystem.DirectoryExists(sFolder_Main) Then
            ProgressBar.UpdateProgressBar(-1, -1, "Backing-up current installation")
            ' Each backup folder is named after the last element of its source path, and
            ' RestorePrevious copies sFolder_bak back under sFolder_Install as a whole.
            CopyFolder(sFolder_Main, sFolder_bak & "\" & GetLastPathElement(sFolder_Main), False)
            CopyFolder(sFolder_CompatibilityFiles, sFolder_bak & "\" & GetLastPathElement(sFolder_CompatibilityFiles), False)
            CopyFolder(sFolder_Install & "\Landclass", sFolder_bak & "\Landclass", False)
            CopyFolder(sFolder_Landclass, sFolder_bak & "\" & GetLastPathElement(sFolder_Landclass), False)
            CopyFolder(sFolder_OptionalScenery, sFolder_bak & "\" & GetLastPathElement(sFolder_OptionalScenery), False)
            ' The user's VIVA folder is saved under the fixed name "VIVA Base". RestorePrevious
            ' checks for that name before it replaces the VIVA folder.
            CopyFolder(tbPath_VIVA.Text, sFolder_bak & "\VIVA Base", False)
            CopyFolder(sFolder_Install & "\Update Checker", sFolder_bak & "\Update Checker", False)
            CopyFolder(sFolder_Install & "\Mipmap Manager", sFolder_bak & "\Mipmap Manager", False)
            CopyFiles(sFolder_Install, sFolder_bak, AIRPORT & "*.pdf", False)
            CopyFile(sFolder_Install & "\EULA.txt", sFolder_bak, False)
            CopyFolder(sFolder_Install & "\AI", sFolder_bak & "\AI", False)

            'Delete files. A Victoria+ update keeps Victoria+'s own files in its folder.
            If Not bUpdate_VicPlus Then DeleteFolder(sFolder_Main, False)
            ' These folders and files are deleted even for a Victoria+ update, because the new
            ' install supplies them again.
            DeleteFolder(sFolder_CompatibilityFiles, False)
            DeleteFolder(sFolder_Install & "\Landclass", False)
            DeleteFolder(sFolder_Landclass, False)
            DeleteFolder(sFolder_OptionalScenery, False)
            DeleteFolder(sFolder_Install & "\Update Checker", False)
            DeleteFolder(sFolder_Install & "\Mipmap Manager", False)
            DeleteFolder(sFolder_Install & "\AI", False)
            DeleteFiles(sFolder_Install, AIRPORT & "*.pdf")
            DeleteFile(sFolder_Install & "\EULA.txt")
        Else
            My.Computer.FileSystem.CreateDirectory(sFolder_bak)
        End If

        ' For CYYJ with VIVA chosen, this clears the VIVA subfolders and ADE_CYYJ files.
        ' InstallVIVABase copies its own files into the VIVA scenery subfolder.
        If AIRPORT = "CYYJ" And chkVIVA.Checked = True Then
            DeleteFolder(tbPath_VIVA.Text & "\Default", False)
            DeleteFolder(tbPath_VIVA.Text & "\UT", False)
            DeleteFolder(tbPath_VIVA.Text & "\AFCADs", False)
            DeleteFiles(tbPath_VIVA.Text, "ADE_CYYJ*.bgl")
        End If

        If bUpdate_VicPlus = True Then
            DeleteCYYJFromVicPlus(sFolder_Main_Scenery, sFolder_Install)
        Else
            ' Without a Victoria+ update, the traffic*.bgl files are taken back from the backup of
            ' the old main scenery folder, so existing AI traffic files survive the folder
            ' deletion above.
            CopyFiles(sFolder_bak & "\" & GetLastPathElement(sFolder_Main) & "\scenery", sFolder_Main_Scenery, "traffic*.bgl", False)
        End If

        ' The whole method counts as one progress step.
        ProgressBar.IncProgressBar(1)
    End Sub
    ''' <summary>
    ''' Copies the airport's own scenery and textures from sFolder_Unique\AIRPORT. It then either
    ''' adapts a Victoria+ folder or adds the landclass and compatibility sources, and counts three
    ''' progress steps.
    ''' </summary>
    Private Sub InstallBaseFiles()
        ProgressBar.UpdateProgressBar(-1, -1, "Installing base files")

        'Scenery files.
        CopyFolder(sFolder_Unique & "\" & AIRPORT & "\scenery", sFolder_Main_Scenery, False)
        ProgressBar.IncProgressBar(1)

        'Texture files.
        CopyFiles(sFolder_Unique & "\" & AIRPORT & "\texture", sFolder_Main_Texture, "", False)
        ProgressBar.IncProgressBar(1)

        ' In a Victoria+ update the CYYJ textures are DDS files. Any BMP texture with the same
        ' base name is deleted so that two copies of one texture are not left behind.
        If bUpdate_VicPlus Then
            DisableFile(sFolder_Main_Scenery & "\facility_CAP5.bgl")
            DeleteFile(sFolder_Main_Scenery & "\mesh_Sidney_W.bgl")
            For Each sFile As String In My.Computer.FileSystem.GetFiles(sFolder_Unique & "\CYYJ\texture", FileIO.SearchOption.SearchAllSubDirectories, "*.dds")
                ' For "...\CYYJ\texture\sub\a.dds", cutting "dds" leaves "...\sub\a.", and the
                ' part from the last backslash is "\a.". Adding "bmp" gives sFolder_Main_Texture &
                ' "\a.bmp", so subfolders of the source are not kept in the target path.
                DeleteFile(sFolder_Main_Texture & sFile.Substring(0, sFile.Length - 3).Substring(sFile.LastIndexOf("\")) & "bmp")
            Next

            ' These relative paths resolve against the current working directory, which holds the
            ' installer's own files.
            CopyFolder("FSX\Compatibility Files\Enable for VicPlus_FSX_wo_CYYJ\scenery", sFolder_Main_Scenery, False)
            CopyFile("VicPlus FSX Updates\Facility_CYWH.BGL", sFolder_Main_Scenery, False)
            CopyFile("VicPlus FSX Updates\CCGS_Laurier_(Shoal Pt)_FSX.BGL", sFolder_Main_Scenery, False)

            ' For a Victoria+ update, the VIVA Base sources are placed in the compatibility files
            ' folder.
            CopyFolder("VIVA Base", sFolder_CompatibilityFiles, False)
        Else
            ' Landclass files are copied only for FS9, into the scenery subfolder of
            ' sFolder_Landclass.
            If sVer = "FS9" Then
                CopyFiles(sFolder_Unique & "\Landclass", sFolder_Landclass & "\scenery", "", False)
            End If

            'Compatibility files.
            CopyFolder(sFolder_Unique & "\Compatibility Files", sFolder_CompatibilityFiles, False)
        End If
        ProgressBar.IncProgressBar(1)
    End Sub
    ''' <summary>
    ''' Each chain moves to its next item only while OptionalItem returns True, which happens
    ''' exactly when the item's constant is non-empty. An empty constant therefore ends its chain,
    ''' and the remaining check boxes of that group are ignored.
    ''' </summary>
    Private Sub InstallOptionalScenery()
        If OptionalItem(SCENERY_1, chkOptionalScenery_1.Checked) Then
            If OptionalItem(SCENERY_2, chkOptionalScenery_2.Checked) Then
                If OptionalItem(SCENERY_3, chkOptionalScenery_3.Checked) Then
                    If OptionalItem(SCENERY_4, chkOptionalScenery_4.Checked) Then
                        If OptionalItem(SCENERY_5, chkOptionalScenery_5.Checked) Then
                            OptionalItem(SCENERY_6, chkOptionalScenery_6.Checked)
                        End If
                    End If
                End If
            End If
        End If

        If OptionalItem(STATIC_AC_1, chkStaticAC_1.Checked) Then
            If OptionalItem(STATIC_AC_2, chkStaticAC_2.Checked) Then
                If OptionalItem(STATIC_AC_3, chkStaticAC_3.Checked) Then
                    OptionalItem(STATIC_AC_4, chkStaticAC_4.Checked)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' sScenery is a comma-separated list. An entry with a dot after its first character names a
    ''' file in the main scenery folder, and that file is disabled when bInstall is False. Any other
    ''' entry names a source folder, whose scenery and texture contents are copied when bInstall is
    ''' True. Any entry makes the result True.
    ''' </summary>
    Private Function OptionalItem(ByVal sScenery As String, ByVal bInstall As Boolean) As Boolean
        Dim bContinue As Boolean = False

        If sScenery <> "" Then
            Dim sSceneries As String() = Split(sScenery, ","), i As Integer
            For Each sScenery In sSceneries
                sScenery = sScenery.Trim
                ' A dot at position 0, or no dot at all, makes the entry count as a folder.
                If sScenery.IndexOf(".") > 0 Then
                    If Not bInstall Then
                        i = sScenery.IndexOf("*")
                        If i >= 0 Then
                            ' The first "*" stands for a version suffix. For "obj_Cars*.bgl" with
                            ' sVer "FSX" and i = 8, the name becomes "obj_Cars_FSX.bgl". If that
                            ' file is missing, removing the 4 characters at i gives
                            ' "obj_Cars.bgl".
                            sScenery = sScenery.Substring(0, i) & "_" & sVer & sScenery.Substring(i + 1)
                            If Not FileExists(sFolder_Main_Scenery & "\" & sScenery, False) Then
                                sScenery = sScenery.Substring(0, i) & sScenery.Substring(i + sVer.Length + 1)
                            End If
                        End If
                        DisableFile(sFolder_Main_Scenery & "\" & sScenery)
                    End If

                    bContinue = True
                Else
                    If bInstall Then
                        ' Scenery is copied as files only, while texture is copied as subfolders
                        ' and then as top-level files.
                        CopyFiles(sScenery & "\scenery", sFolder_Main_Scenery, "", False)
                        CopyFolders(sScenery & "\texture", sFolder_Main_Texture, "", False)
                        CopyFiles(sScenery & "\texture", sFolder_Main_Texture, "", False)
                    End If

                    bContinue = True
                End If
            Next
        End If
        Return bContinue
    End Function
    ''' <summary>
    ''' Walks the top-level files of the main scenery folder and picks a wanted state for each file
    ''' from its name prefix and the options. It renames the file between "name" and "name.xxx" only
    ''' when the current state differs from the wanted one.
    ''' </summary>
    Private Sub InstallOptionalScenery_CYYJ()
        ProgressBar.UpdateProgressBar(-1, -1, "Activating/deactivating optional scenery")
        Dim bActive As Boolean, sFile_NoExt As String

        For Each sFile As String In My.Computer.FileSystem.GetFiles(sFolder_Main_Scenery)
            ' After the ".xxx" is stripped, sFile_NoExt still keeps any real extension, so
            ' "a.bgl.xxx" becomes "a.bgl".
            sFile_NoExt = GetLastPathElement(sFile)
            If sFile_NoExt.EndsWith(".xxx", StringComparison.OrdinalIgnoreCase) Then sFile_NoExt = sFile_NoExt.Substring(0, sFile_NoExt.Length - 4)

            If sFile_NoExt.StartsWith("ADE_CYYJ_", StringComparison.OrdinalIgnoreCase) Then
                ' The prefix already fills position 0, so IndexOf > 0 means "Custom" appears
                ' anywhere in the rest of the name.
                If sFile_NoExt.IndexOf("Custom", StringComparison.OrdinalIgnoreCase) > 0 Then
                    bActive = rbLights_Custom.Checked
                Else
                    bActive = rbLights_Stock.Checked
                End If
            ElseIf sFile_NoExt.StartsWith("obj_Fence_Gates_", StringComparison.OrdinalIgnoreCase) Then
                ' Gate files come in exclusive variants: Base and Perimeter files are active only
                ' with automatic gates off, and every other gate file only with them on.
                If sFile_NoExt.IndexOf("Base", StringComparison.OrdinalIgnoreCase) > 0 Or sFile_NoExt.IndexOf("Perimeter", StringComparison.OrdinalIgnoreCase) > 0 Then
                    bActive = Not chkAutoGates.Checked
                Else
                    bActive = chkAutoGates.Checked
                End If
            ElseIf sFile_NoExt.StartsWith("obj_Jetways_", StringComparison.OrdinalIgnoreCase) Then
                ' Jetways follow the same pattern: Animated files are active only with automatic
                ' jetways on, and the others only with them off.
                If sFile_NoExt.IndexOf("Animated", StringComparison.OrdinalIgnoreCase) > 0 Then
                    bActive = chkAutoJetways.Checked
                Else
                    bActive = Not chkAutoJetways.Checked
                End If
            ElseIf sFile_NoExt.StartsWith("obj_Cars-Trucks", StringComparison.OrdinalIgnoreCase) Then
                bActive = chkOptionalScenery_2.Checked
            ElseIf sFile_NoExt.StartsWith("obj_AirportVehicles", StringComparison.OrdinalIgnoreCase) Then
                bActive = chkOptionalScenery_1.Checked
            ElseIf sFile_NoExt.StartsWith("obj_GroundHandling", StringComparison.OrdinalIgnoreCase) Then
                bActive = chkOptionalScenery_3.Checked
            ElseIf sFile_NoExt.StartsWith("obj_People", StringComparison.OrdinalIgnoreCase) Then
                bActive = chkOptionalScenery_4.Checked
            ElseIf sFile_NoExt.StartsWith("FBP_Fence_Perimeter", StringComparison.OrdinalIgnoreCase) Then
                bActive = chkOptionalScenery_6.Checked
            ElseIf sFile_NoExt.StartsWith("sa_Museum and Baron", StringComparison.OrdinalIgnoreCase) Then
                bActive = chkStaticAC_1.Checked
            ElseIf sFile_NoExt.StartsWith("sa_Helicopters", StringComparison.OrdinalIgnoreCase) Then
                bActive = chkStaticAC_2.Checked
            ElseIf sFile_NoExt.StartsWith("sa_VFC Cessnas", StringComparison.OrdinalIgnoreCase) Then
                bActive = chkStaticAC_3.Checked
            ElseIf sFile_NoExt.StartsWith("obj_StaticAircraft", StringComparison.OrdinalIgnoreCase) Then
                bActive = chkStaticAC_4.Checked
            ElseIf bUpdate_VicPlus Then
                ' In Victoria+'s folder, files that are not CYYJ's options are Victoria+'s: left as they are.
                Continue For
            Else
                ' Unmatched files outside a Victoria+ update default to active, so stray ".xxx"
                ' files get re-enabled.
                bActive = True
            End If

            ' A file is renamed only when its state differs from the wanted one. Files not matched
            ' above are made active, except in Victoria+'s folder.
            If bActive And sFile.EndsWith(".xxx", StringComparison.OrdinalIgnoreCase) Then
                ' With "a.bgl.xxx" as sFile, the file is renamed from "a.bgl.xxx" to "a.bgl". A
                ' file that ends in neither ".xxx" nor ".bgl" is never renamed.
                RenameFile(GetFileFolder(sFile), sFile_NoExt & ".xxx", sFile_NoExt)
            ElseIf Not bActive And sFile.EndsWith(".bgl", StringComparison.OrdinalIgnoreCase) Then
                RenameFile(GetFileFolder(sFile), sFile_NoExt, sFile_NoExt & ".xxx")
            End If
        Next
    End Sub
    ''' <summary>
    ''' Runs only in single-compatibility mode and not for a Victoria+ update. UT, PNW, VanPlus and
    ''' VicPlus each install alone. Otherwise Default is installed first, then BCRoads and/or EVI;
    ''' for example, rbBCRoads_and_EVI installs Default, BCRoads and EVI in that order.
    ''' </summary>
    Private Sub InstallCompatibilityFiles()
        ProgressBar.UpdateProgressBar(-1, -1, "Installing compatibility files")

        If rbCompatibility_Single.Checked And bUpdate_VicPlus = False Then
            If rbUT.Checked Then
                InstallCompFiles("UT")
            ElseIf rbPNW.Checked Then
                InstallCompFiles("PNW")
            ElseIf rbVanPlus.Checked Then
                InstallCompFiles("VanPlus")
            ElseIf rbVicPlus.Checked Then
                InstallCompFiles("VicPlus")
            Else
                InstallCompFiles("Default")

                If rbBCRoads.Checked Or rbBCRoads_and_EVI.Checked Then
                    InstallCompFiles("BCRoads")
                End If
                If rbEVI.Checked Or rbBCRoads_and_EVI.Checked Then
                    InstallCompFiles("EVI")
                End If
            End If
        End If
        ProgressBar.IncProgressBar(1)
    End Sub
    ''' <summary>
    ''' Copies the scenery and texture subfolders of the named compatibility set into the main
    ''' folders. For CYCD with PNW, it also copies the listed road and rail textures from a folder
    ''' under sPath_FSX.
    ''' </summary>
    Private Sub InstallCompFiles(ByRef sName As String)
        Dim sFrom As String, bCheck As Boolean, sPath As String
        Dim sPNW_Files As String() = New String() {"FTX_PNW_railroad_single_hw.bmp", "FTX_PNW_railroad_single_lm.bmp", _
        "FTX_PNW_railroad_single_su.bmp", "FTX_PNW_road_black_lm.bmp", "FTX_PNW_road_dirt_hw.bmp", "FTX_PNW_road_dirt_su.bmp", _
         "FTX_PNW_road_freeway_2L_hw.bmp", "FTX_PNW_road_freeway_2L_lm.bmp", "FTX_PNW_road_freeway_2L_su.bmp", _
         "FTX_PNW_road_gravel_hw.bmp", "FTX_PNW_road_gravel_su.bmp", "FTX_PNW_road_rural_2L_hw.bmp", _
         "FTX_PNW_road_rural_2L_lm.bmp", "FTX_PNW_road_rural_2L_su.bmp"}

        sFrom = sFolder_CompatibilityFiles & "\" & sName
        CopyFiles(sFrom & "\scenery", sFolder_Main_Scenery, "", False)
        CopyFiles(sFrom & "\texture", sFolder_Main_Texture, "", False)

        If AIRPORT = "CYCD" And sName = "PNW" Then
            sPath = sPath_FSX & "\ORBX\FTX_NA\FTX_NA_PNW06_CVX\texture"
            bCheck = FolderExists(sPath, False)
            If bCheck Then
                For Each sFile As String In sPNW_Files
                    ' "And" evaluates both sides, so every texture copy is tried even after one
                    ' has failed. bCheck stays True only if each CopyFile returns more than zero.
                    bCheck = bCheck And (CopyFile(sPath & "\" & sFile, sFolder_Main_Texture, False) > 0)
                Next
            End If
            If Not bCheck Then MsgBox("Unable to locate one or more required Orbx PNW textures.  Do not use PNW compatibility without them.")
        End If
    End Sub
    ''' <summary>
    ''' Copies the elevation adjustment and effects into the simulator folder passed in, and the
    ''' manual, halo, EULA, Update Checker and Mipmap Manager into sFolder_Install. RestorePrevious
    ''' deletes these same install-folder items.
    ''' </summary>
    Private Sub InstallMiscFiles(ByRef sFSFolder As String)
        ProgressBar.UpdateProgressBar(-1, -1, "Installing miscellaneous files")
        CopyFile(AIRPORT & "_elevation_adjustment.bgl", sFSFolder & "\Scenery\World\scenery", False)
        CopyFiles("Effects", sFSFolder & "\Effects", "", False)
        CopyFile(ADDON_NAME & " User Manual.pdf", sFolder_Install, False)
        CopyFile("halo.bmp", sFolder_Install, False)
        CopyFile("EULA.txt", sFolder_Install, False)
        CopyFiles("Update Checker", sFolder_Install & "\Update Checker", "", False)
        CopyFile("Config.dat", sFolder_Install & "\Update Checker", False)
        CopyFiles("Mipmap Manager", sFolder_Install & "\Mipmap Manager", "", False)
        ProgressBar.IncProgressBar(1)
    End Sub
    ''' <summary>
    ''' Does nothing but count a progress step unless VIVA is chosen. An existing scenery folder has
    ''' the old AF2, ADE and VIVA files removed, and a missing one is created. The version's base
    ''' files are copied first, and then the chosen variant's files.
    ''' </summary>
    Private Sub InstallVIVABase()
        ProgressBar.UpdateProgressBar(-1, -1, "Installing VIVA Base")
        If chkVIVA.Checked Then
            Dim sSubFolder As String, sFrom As String, sFolder As String

            sFolder = tbPath_VIVA.Text & "\scenery"
            sFrom = "VIVA Base\scenery\scenery_" & sVer
            If My.Computer.FileSystem.DirectoryExists(sFolder) Then
                DeleteFiles(sFolder, "AF2_*.bgl")
                DeleteFiles(sFolder, "ADE_CYYJ*.bgl")
                DeleteFiles(sFolder, "0_CYYJ-Viva*.bgl")
                DeleteFiles(sFolder, "CYYJ-Viva*.bgl")
                DeleteFiles(sFolder, "CVX_CYYJ-Viva*.bgl")
            Else
                My.Computer.FileSystem.CreateDirectory(sFolder)
            End If
            CopyFiles(sFrom, sFolder, "", False)

            ' For sVer "FSX", Original and UT off, the files come from "VIVA
            ' Base\scenery\scenery_FSX\Original\Default" and then from "...\Original" itself.
            ' Alex&Sam copies only its own folder.
            If rbViva_Org.Checked Then
                sFrom = sFrom & "\Original"
                ' A UT check box that is checked but disabled counts as off here.
                If chkUT.Checked And chkUT.Enabled Then
                    sSubFolder = "\UT"
                Else
                    sSubFolder = "\Default"
                End If
                CopyFiles(sFrom & sSubFolder, sFolder, "", False)
            Else
                sFrom = sFrom & "\Alex&Sam"
            End If
            CopyFiles(sFrom, sFolder, "", False)
        End If
        ProgressBar.IncProgressBar(1)
    End Sub
    ''' <summary>
    ''' Runs when any custom AI box is checked or VFC AI is enabled and checked. If the user
    ''' declines to overwrite an existing AI folder, only the traffic file copy is skipped, and the
    ''' SaveAI calls below still run.
    ''' </summary>
    Private Sub InstallAI()
        If chkCustomAI_3.Checked Or chkCustomAI_1.Checked Or chkCustomAI_2.Checked Or (chkAI_VFC.Enabled And chkAI_VFC.Checked) Then
            Dim sFolder As String

            ProgressBar.UpdateProgressBar(-1, -1, "Installing AI")
            sFolder = sFolder_Install & "\AI"
            ' "AndAlso" makes sure the question is asked only when the folder already exists.
            If My.Computer.FileSystem.DirectoryExists(sFolder) AndAlso MsgBox("The folder """ & sFolder & """ already exists.  Please confirm it is to be overwritten with CYYJ (2011)'s AI flight plans and traffic files.", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                MsgBox("The selected CYYJ (2011) AI traffic file(s) have not been installed")
            Else
                DeleteFolder(sFolder, False)
                CopyFolder("AI\" & sVer & " Traffic Files", sFolder & "\Traffic Files", False)
            End If

            ProgressBar.IncProgressBar(1)

            If chkCustomAI_1.Checked Then SaveAI(CUSTOM_AI_1, False)
            If chkCustomAI_2.Checked Then SaveAI(CUSTOM_AI_2, False)
            If chkCustomAI_3.Checked Then SaveAI(CUSTOM_AI_3, False)

            If AIRPORT = "CYYJ" And chkAI_VFC.Checked Then
                If rbAI_VFC_HTAI.Checked Then
                    ' HTAI installs both the C152 and C172 sets, each with its own TNG choice. The
                    ' freeware option installs only the C172 set.
                    SaveAI("VFC-HTAI-C152", chkAI_VFC_TNG_152.Checked)
                    SaveAI("VFC-HTAI-C172", chkAI_VFC_TNG_172.Checked)
                Else
                    SaveAI("VFC-Freeware-C172", chkAI_VFC_TNG_172.Checked)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Each subfolder of AI\Aircraft\sCategory counts as one progress step, and it is copied into
    ''' sFolder_AC only when aircraft install is enabled and checked. Afterwards one traffic BGL is
    ''' copied, for example "AI\Traffic Files\FSX\traffic_CYYJ_VFC-HTAI-C152_tng_FSX.bgl" for CYYJ,
    ''' FSX and TNG on.
    ''' </summary>
    Private Sub SaveAI(ByVal sCategory As String, ByVal bVFC_TNG As Boolean)
        Dim sFolder, sFolder_Dest, sTNG, sLiveries_Traffic, sType, sFile As String

        sFolder = "AI\Aircraft\" & sCategory
        If FolderExists(sFolder, False) Then
            For Each sLiveries_Traffic In My.Computer.FileSystem.GetDirectories(sFolder)
                If chkInstallACs.Enabled And chkInstallACs.Checked Then
                    'Install flight plan aircraft.
                    sFolder_Dest = sFolder_AC & sLiveries_Traffic.Substring(sLiveries_Traffic.LastIndexOf("\"))
                    CopyFolder(sLiveries_Traffic, sFolder_Dest, False)

                    'Correct VFC textures.
                    If sVer = "FSX" Then
                        ' Searches the whole category folder, not only the current subfolder, for
                        ' "prop*_FSX.bmp" files.
                        For Each sFile In My.Computer.FileSystem.GetFiles(sFolder, FileIO.SearchOption.SearchAllSubDirectories, "prop*_FSX.bmp")
                            sType = sFile.Substring(sFile.LastIndexOf("\"))
                            ' "\prop_a_FSX.bmp" loses its last 8 characters ("_FSX.bmp") and
                            ' becomes "\prop_a.bmp", the plain name to replace.
                            sType = sType.Substring(0, sType.Length - 8) & ".bmp"
                            For Each sFLT_Types As String In My.Computer.FileSystem.GetDirectories(sFolder_Dest)
                                ' Prefixing a backslash shifts the index of the last backslash by
                                ' one, so Substring returns the folder name without its backslash.
                                ' A path with no backslash yields the whole string.
                                If sFLT_Types.Substring(("\" & sFLT_Types).LastIndexOf("\")).StartsWith("Texture", StringComparison.OrdinalIgnoreCase) Then
                                    If My.Computer.FileSystem.FileExists(sFLT_Types & sType) Then
                                        ' The FSX bitmap is copied into a texture folder only
                                        ' where the plain-named bitmap exists, and the plain-named
                                        ' one is then deleted.
                                        CopyFile(sFile, sFLT_Types, False)
                                        DeleteFile(sFLT_Types & sType)
                                    End If
                                End If
                            Next
                        Next
                    End If

                End If
                ProgressBar.IncProgressBar(1)
            Next
        End If

        If bVFC_TNG Then sTNG = "tng_" Else sTNG = ""
        CopyFile("AI\Traffic Files\" & sVer & "\traffic_" & AIRPORT & "_" & sCategory & "_" & sTNG & sVer & ".bgl", sFolder_Main_Scenery, False)
    End Sub
    ''' <summary>
    ''' Acts only when sFolder_bak exists. It deletes the installed folders and files, restores the
    ''' VIVA folder when a backup of it exists, and then copies the rest of the backup into
    ''' sFolder_Install.
    ''' </summary>
    Private Sub RestorePrevious()
        If FolderExists(sFolder_bak, False) Then
            ProgressBar.UpdateProgressBar(-1, -1, "Restoring installation")
            DeleteFolder(sFolder_Main, False)
            DeleteFolder(sFolder_Landclass, False)
            DeleteFolder(sFolder_CompatibilityFiles, False)
            DeleteFolder(sFolder_OptionalScenery, False)
            ' The VIVA folder is the user's own: it is replaced only by a backup of it.
            If FolderExists(sFolder_bak & "\VIVA Base", False) Then DeleteFolder(tbPath_VIVA.Text, False)
            DeleteFile(sFolder_Install & "\" & ADDON_NAME & " User Manual.pdf")
            DeleteFile(sFolder_Install & "\halo.bmp")
            DeleteFile(sFolder_Install & "\EULA.txt")
            DeleteFolder(sFolder_Install & "\Update Checker", False)
            DeleteFolder(sFolder_Install & "\Mipmap Manager", False)
            DeleteFolder(sFolder_Install & "\AI", False)

            CopyFolder(sFolder_bak & "\VIVA Base", tbPath_VIVA.Text, False)
            ' The VIVA backup is removed from sFolder_bak before the final copy, so "VIVA Base" is
            ' not also placed in the install folder.
            DeleteFolder(sFolder_bak & "\VIVA Base", False)
            CopyFolder(sFolder_bak, sFolder_Install, False)
            ProgressBar.IncProgressBar(1)
        End If
    End Sub
#End Region

#Region "Form Events"
    ''' <summary>
    ''' Giving the form focus raises GotFocus, which Form_Activated handles by refreshing the
    ''' enabled state of the controls.
    ''' </summary>
    Private Sub Form_MouseClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseClick
        Me.Focus()
    End Sub
    Private Sub Form_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.GotFocus, Me.Activated
        HandleEnables()
    End Sub
    ''' <summary>
    ''' When temporary deletion is chosen, each line of Contents.txt is read as ASCII. Lines
    ''' containing a dot are deleted as files, except Contents.txt and Installer.exe, and other
    ''' non-empty lines delete their first path segment as a folder. The End statement at the bottom
    ''' then terminates the process in every case.
    ''' </summary>
    Private Sub Form_Closing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        'Remove the individual temporary files if selected.
        Dim ioRead As StreamReader = Nothing

        If chkDelTemp.Checked Then
            Try
                ioRead = My.Computer.FileSystem.OpenTextFileReader("Contents.txt", System.Text.Encoding.ASCII)
                Dim sLine As String
                While Not ioRead.EndOfStream
                    sLine = ioRead.ReadLine.Trim
                    If sLine.Contains(".") Then
                        If Not sLine.Equals("Contents.txt", StringComparison.OrdinalIgnoreCase) _
                        AndAlso Not sLine.Equals("Installer.exe", StringComparison.OrdinalIgnoreCase) Then
                            DeleteFile(sLine)
                        End If
                    ElseIf sLine <> "" Then
                        ' Adding "\" makes IndexOf find a separator every time. For "VIVA
                        ' Base\scenery" it returns 9, which gives "VIVA Base", and for "AI" it
                        ' returns 2, which gives "AI".
                        DeleteFolder(sLine.Substring(0, (sLine & "\").IndexOf("\")), False)
                    End If
                End While
                ' The reader must be closed before Contents.txt can be deleted, because it holds
                ' that file open.
                ioRead.Close()
                ioRead.Dispose()
                DeleteFile("Contents.txt")
            Catch ex As Exception
                MsgBox("Unable to read file list (""Contents.txt"") or to clear one or more temporary files." & vbCrLf & vbCrLf & ex.Message)

                ' ioRead stays Nothing when opening the file failed, so there is nothing to close.
                If Not ioRead Is Nothing Then
                    ioRead.Close()
                    ioRead.Dispose()
                End If
            End Try
        End If

        End
    End Sub
#End Region

End Class
