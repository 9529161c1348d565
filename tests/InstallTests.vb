''' <summary>
''' Drives whole installs through the form and checks what lands on disk and in the scenery library
''' file. Each test builds a payload and simulator folder with Start, adds the files it needs to
''' Pay, picks a simulator and mode, sets the options, then clicks Install. Answers are queued
''' before the click so each prompt gets the next one in order, and Answers.Texts records every
''' message for the assertions. StartUpdate and StartCyyj prepare the shared setups that several
''' tests then vary.
''' </summary>
Public Class InstallTests
    Inherits InstallerTest

    ''' <summary>
    ''' Path of the new install relative to the simulator folder, with a trailing backslash so file
    ''' names can be appended directly.
    ''' </summary>
    Private Const MAIN As String = "Addon Scenery\CZBB 1.0\"

    ''' <summary>
    ''' Queues the replies before clicking because the install shows its prompts during the click.
    ''' With no replies queued, a test expects the install to stop before its confirmation prompt.
    ''' </summary>
    Private Sub Install(ParamArray asAnswers() As String)
        Answers.Queue(asAnswers)
        Form.btnInstall.PerformClick()
    End Sub

    <Test> Public Sub NewFsxInstallCopiesTheAddonAndAddsItsSceneryLibraryEntry()
        ' Each optional group pairs a checkbox label with a file pattern, so obj_Cars*.bgl matches
        ' obj_Cars_FSX.bgl added below.
        Start("FSX", "CZBB", "SCENERY_1 = Cars | obj_Cars*.bgl", "SCENERY_2 = People | obj_People*.bgl", "STATIC_AC_1 = Museum | sa_1.bgl", "STATIC_AC_2 = Helis | sa_2.bgl",
              "STATIC_AC_3 = Cessnas | sa_3.bgl", "STATIC_AC_4 = Jets | sa_4.bgl", "CUSTOM_AI_1 = GA", "AIRCRAFT = True")
        Pay.Add("FSX\CZBB\scenery\obj_Cars_FSX.bgl")
        Pay.Add("FSX\CZBB\scenery\obj_People.bgl")
        Pay.Add("FSX\CZBB\scenery\sa_4.bgl")
        Pay.Add("AI\Aircraft\GA\Livery1\aircraft.cfg")
        Pay.Add("AI\Traffic Files\FSX\traffic_CZBB_GA_FSX.bgl")
        PickSim("FSX")
        Form.rbNew.PerformClick()
        ' Unchecked groups are expected to be installed with a ".xxx" suffix rather than left out.
        ' For example, obj_Cars_FSX.bgl should arrive as obj_Cars_FSX.bgl.xxx, and the plain name
        ' must be absent.
        Form.chkOptionalScenery_1.Checked = False
        Form.chkOptionalScenery_2.Checked = False
        Form.chkStaticAC_4.Checked = False
        Form.chkInstallACs.Checked = True
        Install("Yes")

        StringAssert.StartsWith("Please confirm that CZBB (1.0) for FSX is to be installed", Answers.Texts(0))
        Assert.AreEqual("CZBB 1.0 for FSX has been installed succesfully. ", Answers.Texts.Last())
        ' Only some of these files are added in this test; the rest come from what Start sets up.
        ' Traffic files are expected in the add-on's scenery folder, not a separate traffic
        ' folder.
        For Each sFile In {"CZBB\scenery\CVX_CZBB_Flatten.bgl", "CZBB\texture\a.dds", "CZBB\scenery\obj_Cars_FSX.bgl.xxx", "CZBB\scenery\obj_People.bgl.xxx", "CZBB\scenery\sa_4.bgl.xxx",
                           "CZBB\scenery\comp_Default.bgl", "CZBB\scenery\traffic_CZBB_GA_FSX.bgl", "CZBB 1.0 User Manual.pdf", "EULA.txt", "Update Checker\Config.dat"}
            Assert.IsTrue(Installed(MAIN & sFile), sFile)
        Next
        Assert.IsFalse(Installed(MAIN & "CZBB\scenery\obj_Cars_FSX.bgl"))
        ' Aircraft from AI\Aircraft\GA are expected under the livery folder name alone, without
        ' the GA level.
        Assert.IsTrue(Installed("SimObjects\Airplanes\Livery1\aircraft.cfg"))
        ' After a successful install the backup folder made inside the install folder must be
        ' gone.
        Assert.IsFalse(Directory.Exists(Pay.FS & "/" & MAIN.Replace("\"c, "/"c) & "CZBBInstall_bak"))

        Assert.IsTrue(File.Exists(Pay.SceneryCfg & ".bak"))
        ' The new entry is appended as the next area. Here the library starts with one area, so it
        ' gets Area.002 and Layer=2, and Local points at the CZBB subfolder.
        StringAssert.EndsWith(vbCrLf & "[Area.002]" & vbCrLf & "Title=CZBB 1.0" & vbCrLf & "Local=Addon Scenery\CZBB 1.0\CZBB" & vbCrLf &
                              "Active=TRUE" & vbCrLf & "Required=FALSE" & vbCrLf & "Layer=2" & vbCrLf, File.ReadAllText(Pay.SceneryCfg))

        Dim oProgress = Global.FS_Installer.My.Forms.ProgressBar
        Assert.AreEqual("Installing CZBB 1.0", oProgress.Text)
        Assert.AreEqual("Installing AI", oProgress.lblStep.Text)
        ' The progress form ends hidden, its last step being the AI step, with the bar moved past
        ' zero.
        Assert.IsTrue(oProgress.pbProgress.Value > 0 And Not oProgress.Visible)
    End Sub

    <Test> Public Sub IncompleteArchiveStopsTheInstallBeforeAnythingIsWritten()
        Start("FSX", "CZBB")
        ' Contents.txt lists items the archive must hold. FSX\Landclass is never added, so the
        ' check fails.
        Pay.Lines("Contents.txt", {"FSX\CZBB\scenery", "EULA.txt", "FSX\Landclass"})
        PickSim("FSX")
        Form.rbNew.PerformClick()
        Install()

        ' Only the missing-item message appears, so the check runs before the confirmation prompt
        ' and before the install folder is made.
        Assert.AreEqual({"One or more items, including ""FSX\Landclass"" is missing from the installation archive."}, Answers.Texts, String.Join("|", Answers.Texts))
        Assert.IsFalse(Directory.Exists(Pay.FS & "/Addon Scenery/CZBB 1.0"))
    End Sub

    <Test> Public Sub NewFs9InstallWithMultipleCompatibilityAddsAnEntryForEach()
        Start("FS9", "CZBB")
        ' Registers the compatibility add-on so that it can be found and offered.
        SetReg("Windows\CurrentVersion\Uninstall\Ultimate Terrain - Canada & Alaska", "DisplayName", "UT")
        PickSim("FS9")
        Form.rbNew.PerformClick()
        Form.rbCompatibility_Multiple.PerformClick()
        Click(Form.chkUT)
        Install("Yes")

        Assert.AreEqual("CZBB 1.0 for FS9 has been installed succesfully. ", Answers.Texts.Last())
        Assert.IsTrue(Installed(MAIN & "CZBB\scenery\CZBB_Flatten_LWM3.bgl"))
        Dim sCfg = File.ReadAllText(Pay.SceneryCfg)
        ' Compatibility entries come first, one per folder under Compatibility Files, and the main
        ' entry comes last. Default is active and the other compatibility entry is inactive.
        StringAssert.Contains("[Area.002]" & vbCrLf & "Title=Enable for Default - CZBB 1.0" & vbCrLf & "Local=Addon Scenery\CZBB 1.0\Compatibility Files\Default" & vbCrLf & "Active=TRUE", sCfg)
        StringAssert.Contains("[Area.003]" & vbCrLf & "Title=Enable for UT - CZBB 1.0" & vbCrLf & "Local=Addon Scenery\CZBB 1.0\Compatibility Files\UT" & vbCrLf & "Active=FALSE", sCfg)
        StringAssert.Contains("[Area.004]" & vbCrLf & "Title=CZBB 1.0" & vbCrLf & "Local=Addon Scenery\CZBB 1.0\CZBB" & vbCrLf & "Active=TRUE", sCfg)
    End Sub

    ''' <summary>An earlier install of CZBB in Addon Scenery\CZBB 1.0, with custom AI traffic.</summary>
    Private Sub StartUpdate()
        Start("FSX", "CZBB", "CUSTOM_AI_1 = GA")
        For Each sFile In {"CVX_CZBB_Flatten.bgl", "old.bgl", "traffic_CZBB_GA_FSX.bgl"}
            Pay.Add(Pay.FS & "\" & MAIN & "CZBB\scenery\" & sFile)
        Next
        ' Area.001 points at "CZBB 1.01", a folder whose name begins with the same text as "CZBB
        ' 1.0". This checks that only an exact folder match counts as the old entry.
        Pay.Lines(Pay.SceneryCfg, {"[Area.001]", "Title=Other", "Local=Addon Scenery\CZBB 1.01\CZBB", "Active=TRUE", "Required=FALSE", "Layer=1", "",
                                   "[Area.002]", "Title=CZBB 1.0", "Local=Addon Scenery\CZBB 1.0\CZBB", "Active=TRUE", "Required=FALSE", "Layer=2"})
        PickSim("FSX")
        Form.rbUpdate.PerformClick()
        ' Custom AI is switched off, yet the update test still expects the old traffic file to
        ' remain.
        Form.chkCustomAI_1.Checked = False
    End Sub

    <Test> Public Sub UpdateReplacesThePreviousInstallAndKeepsItsTraffic()
        StartUpdate()
        Install("Yes")

        Assert.AreEqual("CZBB 1.0 for FSX has been installed succesfully. ", Answers.Texts.Last())
        Assert.IsFalse(Installed(MAIN & "CZBB\scenery\old.bgl"))
        Assert.IsTrue(Installed(MAIN & "CZBB\scenery\CVX_CZBB_Flatten.bgl"))
        Assert.IsTrue(Installed(MAIN & "CZBB\scenery\traffic_CZBB_GA_FSX.bgl"))
        Dim sCfg = File.ReadAllText(Pay.SceneryCfg)
        ' Splitting on the title gives one more piece than there are occurrences. One occurrence
        ' gives two pieces, so the old entry was replaced rather than duplicated.
        Assert.AreEqual(1, sCfg.Split({"Title=CZBB 1.0"}, StringSplitOptions.None).Length - 1)
        StringAssert.Contains("[Area.002]" & vbCrLf & "Title=CZBB 1.0", sCfg)
        ' An entry whose folder only begins with the same letters stays.
        StringAssert.StartsWith("[Area.001]" & vbCrLf & "Title=Other" & vbCrLf & "Local=Addon Scenery\CZBB 1.01\CZBB", sCfg)
    End Sub

    <Test> Public Sub FailedUpdateRestoresThePreviousVersion()
        StartUpdate()
        ' Removing a payload file makes the copy fail partway through the update.
        File.Delete(Pay.Item("CZBB 1.0 User Manual.pdf"))
        Install()

        ' With no replies queued, the restore notice is the only message expected.
        StringAssert.EndsWith("The previous version of CZBB has been restored.", Answers.Texts.Single())
        ' The old install's extra file comes back, showing the folder was restored from backup
        ' rather than left half written.
        Assert.IsTrue(Installed(MAIN & "CZBB\scenery\old.bgl"))
        Assert.IsFalse(Directory.Exists(Pay.FS & "/" & MAIN.Replace("\"c, "/"c) & "CZBBInstall_bak"))
    End Sub

    <Test> Public Sub InstallFolderThatCannotBeMadeIsReported()
        Start("FSX", "CZBB")
        PickSim("FSX")
        Form.rbNew.PerformClick()
        ' A folder under a file cannot be created, so the path cannot be used.
        Form.tbPath_Install.Text = Pay.Item("EULA.txt") & "\CZBB"
        Leave(Form.tbPath_Install)
        Install()

        StringAssert.StartsWith("Unable to access """ & Pay.Item("EULA.txt") & "\CZBB""", Answers.Texts.Single())
    End Sub

    ''' <summary>CYYJ's lights, gates and jetways, its VFC traffic and its VIVA Base files.</summary>
    Private Sub StartCyyj()
        Start("FSX", "CYYJ")
        For Each sFile In {"ADE_CYYJ_Custom.bgl", "ADE_CYYJ_Stock.bgl", "obj_Fence_Gates_Base.bgl", "obj_Fence_Gates_Auto.bgl", "obj_Jetways_Animated.bgl", "obj_Jetways_Static.bgl"}
            Pay.Add("FSX\CYYJ\scenery\" & sFile)
        Next
        Pay.Add("AI\Aircraft\VFC-Freeware-C172\Livery1\aircraft.cfg")
        Pay.Add("AI\Traffic Files\FSX\traffic_CYYJ_VFC-Freeware-C172_FSX.bgl")
        Pay.Add("VIVA Base\scenery\scenery_FSX\viva.bgl")
        Pay.Add("VIVA Base\scenery\scenery_FSX\Alex&Sam\alex_sam.bgl")
        ' This file is not part of the normal install; only the higher-priority update test
        ' expects it to be copied.
        Pay.Add("VicPlus FSX Updates\Facility_CYWH.BGL")
    End Sub

    <Test> Public Sub CyyjInstallSetsItsOptionsAndVivaBase()
        StartCyyj()
        PickSim("FSX")
        Form.rbNew.PerformClick()
        ' Choosing stock lights should leave the stock file active and suffix the custom one.
        ' Gates and jetways have their own defaults: base and animated stay active, auto and
        ' static get ".xxx".
        Form.rbLights_Stock.PerformClick()
        Form.chkVIVA.Checked = True
        Form.tbPath_VIVA.Text = Pay.Root & "\VIVA"
        Leave(Form.tbPath_VIVA)
        Install("Yes")

        Assert.AreEqual("CYYJ 1.0 for FSX has been installed succesfully. ", Answers.Texts.Last())
        Dim sScenery = "Addon Scenery\CYYJ 1.0\CYYJ\scenery\"
        For Each sFile In {"ADE_CYYJ_Custom.bgl.xxx", "ADE_CYYJ_Stock.bgl", "obj_Fence_Gates_Base.bgl", "obj_Fence_Gates_Auto.bgl.xxx", "obj_Jetways_Animated.bgl",
                           "obj_Jetways_Static.bgl.xxx", "traffic_CYYJ_VFC-Freeware-C172_FSX.bgl"}
            Assert.IsTrue(Installed(sScenery & sFile), sFile)
        Next
        Assert.IsFalse(Installed(sScenery & "ADE_CYYJ_Stock.bgl.xxx"))
        Assert.IsTrue(File.Exists(Pay.Root & "/VIVA/scenery/viva.bgl"))
        ' Files from the nested Alex&Sam folder are expected directly in the target scenery
        ' folder, so the layout is flattened.
        Assert.IsTrue(File.Exists(Pay.Root & "/VIVA/scenery/alex_sam.bgl"))
    End Sub

    <Test> Public Sub MoveFolderKeepsEachSubfolderApart()
        Start("FSX", "CZBB")
        For Each sFile In {"A\a.bgl", "B\b.bgl", "c.bgl"}
            Pay.Add("From\" & sFile)
        Next
        ' Called directly, outside an install, so only the folder move is tested.
        Form.MoveFolder(Pay.Dir & "\From", Pay.Dir & "\To")

        For Each sFile In {"A/a.bgl", "B/b.bgl", "c.bgl"}
            Assert.IsTrue(File.Exists(Pay.Item("To/" & sFile)), sFile)
        Next
    End Sub

    <Test> Public Sub FailedUpdateOfAFolderWithoutCyyjLeavesTheVivaFolder()
        StartCyyj()
        ' The add-on's scenery is removed and Contents.txt reduced to EULA.txt. The contents check
        ' passes, and the update into a folder without the add-on then fails.
        Directory.Delete(Pay.Item("FSX\CYYJ\scenery"), True)
        Pay.Lines("Contents.txt", {"EULA.txt"})
        Pay.Add(Pay.Root & "\VIVA\scenery\user.bgl")
        Directory.CreateDirectory(Pay.FS & "/Addon Scenery/Mine")
        PickSim("FSX")
        Form.rbUpdate.PerformClick()
        Form.tbPath_Install.Text = Pay.FS & "\Addon Scenery\Mine"
        Leave(Form.tbPath_Install)
        Form.chkVIVA.Checked = True
        Form.tbPath_VIVA.Text = Pay.Root & "\VIVA"
        Leave(Form.tbPath_VIVA)
        Install("Yes")

        StringAssert.EndsWith("The previous version of CYYJ has been restored.", Answers.Texts.Last())
        ' A file the user already had in the target folder must survive the restore.
        Assert.IsTrue(File.Exists(Pay.Root & "/VIVA/scenery/user.bgl"))
    End Sub

    <Test> Public Sub VictoriaPlusUpdateWritesIntoItsHigherPriorityFolder()
        StartCyyj()
        ' The install location in this registry key is what the higher-priority update mode uses
        ' to find its folder.
        SetReg("Windows\CurrentVersion\Uninstall\VicPlusFSX_is1", "InstallLocation", Pay.FS & "\")
        Dim sVicPlus = Pay.FS & "\FSAddon\VictoriaPlus"
        For Each sFile In {"CVX_CYYJ_Flatten.bgl", "other.bgl", "facility_CAP5.bgl"}
            Pay.Add(sVicPlus & "\VicPlus Higher Priority\scenery\" & sFile)
        Next
        PickSim("FSX")
        Form.rbUpdate_VicPlus.PerformClick()
        Assert.AreEqual(sVicPlus, Form.tbPath_Install.Text)
        Install("Yes")

        StringAssert.StartsWith("Vic+ for FSX has been updated to CYYJ 1.0.", Answers.Texts.Last())
        ' Payload files are copied in and an unrelated existing file stays untouched.
        ' facility_CAP5.bgl is expected to be suffixed with ".xxx".
        For Each sFile In {"Facility_CYWH.BGL", "ADE_CYYJ_Custom.bgl", "other.bgl", "facility_CAP5.bgl.xxx"}
            Assert.IsTrue(File.Exists(Pay.Item(sVicPlus & "\VicPlus Higher Priority\scenery\" & sFile)), sFile)
        Next
    End Sub

End Class
