''' <summary>
''' Checks the form's choices before any install: simulator detection, folder validation when a
''' field is left, new-install and update folders, compatibility options, and aircraft and
''' extra-scenery folder prompts. Each test calls Start, usually picks a simulator, then clicks or
''' types and leaves a field. It then checks Answers.Texts and the resulting text and state of the
''' controls.
''' </summary>
Public Class SetupTests
    Inherits InstallerTest

    <Test> Public Sub OneClickOnFsxReadsItsFolderFromTheRegistry()
        Start("FSX", "CZBB")
        PickSim("FSX")

        Assert.AreEqual(Pay.FS, Form.tbPath_FS.Text)
        Assert.AreEqual(Pay.FS & "\SimObjects\Airplanes", Form.tbPath_AC.Text)
        Assert.IsEmpty(Answers.Texts)

        ' With FS9.exe in the same folder, FS9 can also be picked, and the two simulator buttons
        ' stay exclusive.
        Pay.Add(Pay.FS & "\FS9.exe")
        PickSim("FS9")
        Assert.IsTrue(Form.rbFS9.Checked And Not Form.rbFSX.Checked)
    End Sub

    <Test> Public Sub Fs9MissingFromTheRegistryIsReported()
        Start("FSX", "CZBB")
        ' Without PickSim the FS9 lookup fails, so the message appears and the path stays blank.
        Form.rbFS9.PerformClick()

        Assert.AreEqual({"The Installer was unable to find FS9."}, Answers.Texts)
        Assert.AreEqual("", Form.tbPath_FS.Text)
    End Sub

    <Test> Public Sub TypedFsFolderWithoutTheExeIsCleared()
        Start("FSX", "CZBB")
        PickSim("FSX")
        ' Pay.Dir holds no simulator executable, so leaving the field clears it.
        Form.tbPath_FS.Text = Pay.Dir
        Leave(Form.tbPath_FS)

        Assert.AreEqual({"The selected folder does not contain FSX.  Please select another folder"}, Answers.Texts)
        Assert.AreEqual("", Form.tbPath_FS.Text)

        ' The cleared folder is not kept as the simulator's: no install folder follows from it.
        Form.rbNew.PerformClick()
        Assert.AreEqual("", Form.tbPath_Install.Text)
        Assert.IsFalse(Form.btnInstall.Enabled)
    End Sub

    <Test> Public Sub NewInstallationGoesToAddonScenery()
        Start("FSX", "CZBB")
        PickSim("FSX")
        Form.rbNew.PerformClick()

        Assert.AreEqual(Pay.FS & "\Addon Scenery\CZBB 1.0", Form.tbPath_Install.Text)
        Assert.IsTrue(Form.btnInstall.Enabled)
    End Sub

    <Test> Public Sub NewInstallationFolderInUseCanBeRefused()
        Start("FSX", "CZBB")
        Directory.CreateDirectory(Pay.FS & "/Addon Scenery/CZBB 1.0")
        PickSim("FSX")
        ' The "No" reply is queued before the click because the in-use prompt appears during it;
        ' refusing leaves the install path blank.
        Answers.Queue("No")
        Form.rbNew.PerformClick()

        Assert.AreEqual("Folder ""Addon Scenery\CZBB 1.0"" already in use. Use it anyway?", Answers.Texts(0))
        Assert.AreEqual("", Form.tbPath_Install.Text)
    End Sub

    <Test> Public Sub UpdateFindsTheInstalledCopyByItsKeyFile()
        Start("FSX", "CZBB")
        ' An existing copy is found by its flatten file under any Addon Scenery subfolder. The
        ' install path is that subfolder, the parent of CZBB.
        Pay.Add(Pay.FS & "\Addon Scenery\Old\CZBB\scenery\CVX_CZBB_Flatten.bgl")
        PickSim("FSX")
        Form.rbUpdate.PerformClick()

        Assert.AreEqual(Pay.FS & "\Addon Scenery\Old", Form.tbPath_Install.Text)
        Assert.IsEmpty(Answers.Texts)
    End Sub

    <Test> Public Sub UpdateAsksWhichOfSeveralCopies()
        Start("FSX", "CZBB")
        Pay.Add(Pay.FS & "\Addon Scenery\A\CZBB\scenery\CVX_CZBB_Flatten.bgl")
        Pay.Add(Pay.FS & "\Addon Scenery\B\CZBB\scenery\CVX_CZBB_Flatten.bgl")
        PickSim("FSX")
        Answers.Queue("Yes")
        Form.rbUpdate.PerformClick()

        StringAssert.StartsWith("More than one instance of CZBB for FSX found in """ & Pay.FS & "\Addon Scenery"".  Do you wish to overwrite", Answers.Texts.Single())
        ' Splitting the message on quotes puts the folder path at index 1 and the offered folder
        ' name at index 3. For ..."X\Addon Scenery".  Do you wish to overwrite "A"... the result
        ' is A.
        Dim sChosen = Answers.Texts(0).Split(""""c)(3)
        Assert.Contains(sChosen, {"A", "B"})
        Assert.AreEqual(Pay.FS & "\Addon Scenery\" & sChosen, Form.tbPath_Install.Text)
    End Sub

    <Test> Public Sub UpdateWithNothingInstalledIsReported()
        Start("FSX", "CZBB")
        PickSim("FSX")
        Form.rbUpdate.PerformClick()

        Assert.AreEqual({"CZBB for FSX not found in """ & Pay.FS & "\Addon Scenery""."}, Answers.Texts)
        Assert.AreEqual("", Form.tbPath_Install.Text)
    End Sub

    <Test> Public Sub TypedInstallFolderIsChecked()
        Start("FSX", "CZBB")
        PickSim("FSX")
        ' The simulator folder typed by hand is the one whose folders are refused.
        Pay.Add("fsx\FSX.exe", "")
        Form.tbPath_FS.Text = Pay.Item("fsx")
        Leave(Form.tbPath_FS)
        Form.rbNew.PerformClick()
        Form.tbPath_Install.Text = Pay.Item("fsx") & "\Addon Scenery"
        Leave(Form.tbPath_Install)
        Assert.AreEqual({"You may not install CZBB 1.0 in this folder"}, Answers.Texts)
        Assert.AreEqual("", Form.tbPath_Install.Text)

        Answers.Queue("Cancel")
        ' Pay.Dir already holds payload files, so the not-empty prompt appears as the second
        ' message. Cancel clears the field.
        Form.tbPath_Install.Text = Pay.Dir
        Leave(Form.tbPath_Install)
        Assert.AreEqual("Specified folder is not empty.  Continue?", Answers.Texts(1))
        Assert.AreEqual("", Form.tbPath_Install.Text)
    End Sub

    <Test> Public Sub CompatibilityWarnsOnlyForAnAddonNotInstalled()
        Start("FSX", "CZBB")
        SetReg("Windows\CurrentVersion\Uninstall\Ultimate Terrain X - Canada", "DisplayName", "UTX")
        PickSim("FSX")
        Form.rbNew.PerformClick()
        Form.rbUT.PerformClick()
        Assert.IsEmpty(Answers.Texts)
        Assert.IsTrue(Form.rbUT.Checked)

        ' Clearing the registry and picking again makes the form check for the compatibility
        ' add-on anew.
        ClearReg()
        PickSim("FSX")
        Form.rbNew.PerformClick()
        ' Declining the not-found prompt leaves the option unchecked.
        Answers.Queue("No")
        Form.rbUT.PerformClick()
        StringAssert.StartsWith("Ultimate Terrain not found.", Answers.Texts.Single())
        Assert.IsFalse(Form.rbUT.Checked)
    End Sub

    <Test> Public Sub VancouverPlusIsFoundByItsOwnFolderUnderFSAddon()
        Start("FSX", "CZBB", "COMPATIBLE_WITH = Van+")
        ' A sibling folder with another name does not count as the one this option looks for.
        Directory.CreateDirectory(Pay.FS & "/FSAddon/VictoriaPlus")
        PickSim("FSX")
        Form.rbNew.PerformClick()
        Answers.Queue("No")
        Form.rbVanPlus.PerformClick()
        StringAssert.StartsWith("Vancouver+ not found.", Answers.Texts.Single())

        Directory.CreateDirectory(Pay.FS & "/FSAddon/VancouverPlus")
        Form.rbNew.PerformClick()
        Form.rbVanPlus.PerformClick()
        ' The count stays at one, so no new warning appeared once the matching folder existed.
        Assert.AreEqual(1, Answers.Texts.Count)
        Assert.IsTrue(Form.rbVanPlus.Checked)
    End Sub

    <Test> Public Sub MultipleCompatibilityShowsCheckBoxes()
        Start("FSX", "CZBB")
        PickSim("FSX")
        Form.rbNew.PerformClick()
        Form.rbCompatibility_Multiple.PerformClick()
        ' Multiple mode swaps the single-choice buttons for checkboxes, and single mode swaps them
        ' back.
        Assert.IsTrue(Form.chkUT.Visible And Not Form.rbUT.Visible)

        Form.rbCompatibility_Single.PerformClick()
        Assert.IsTrue(Form.rbUT.Visible And Not Form.chkUT.Visible)
    End Sub

    <Test> Public Sub TypedAircraftFolderIsCreatedOnYes()
        Start("FSX", "CZBB", "AIRCRAFT = True")
        PickSim("FSX")
        Form.rbNew.PerformClick()
        Answers.Queue("Yes")
        ' Answering "Yes" to the missing-folder prompt should create the folder.
        Form.tbPath_AC.Text = Pay.Root & "\Planes"
        Leave(Form.tbPath_AC)

        Assert.AreEqual({"The specified aircraft folder does not exist.  Should it be created?"}, Answers.Texts)
        Assert.IsTrue(Directory.Exists(Pay.Root & "/Planes"))
    End Sub

    <Test> Public Sub MissingVivaFolderWarnsAndKeepsThePath()
        Start("FSX", "CYYJ")
        PickSim("FSX")
        Form.rbNew.PerformClick()
        Form.chkVIVA.Checked = True
        Form.tbPath_VIVA.Text = Pay.Root & "\VIVA"
        Leave(Form.tbPath_VIVA)

        StringAssert.StartsWith("The specified VIVA Base folder does not exist.", Answers.Texts.Single())
        ' Unlike the other folder fields, a missing folder here only warns and keeps the typed
        ' path.
        Assert.AreEqual(Pay.Root & "\VIVA", Form.tbPath_VIVA.Text)
    End Sub

End Class
