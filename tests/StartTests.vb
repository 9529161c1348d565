''' <summary>
''' Checks what happens at startup: the form title, labels and options taken from Config.dat, the
''' message when Config.dat cannot be read, and removal of temporary files on exit. The last two run
''' this assembly as a child process in a given mode and check its output or the files it leaves.
''' </summary>
Public Class StartTests
    Inherits InstallerTest

    <Test> Public Sub ShowsTheAddonFromConfigDat()
        ' COMPATIBLE_WITH lists the offered add-ons separated by "|". Van+ makes rbVanPlus
        ' visible.
        Start("FSX", "CZBB", "SCENERY_1 = Cars | obj_Cars*.bgl", "SCENERY_2 = People | obj_People.bgl", "CUSTOM_AI_1 = GA", "COMPATIBLE_WITH = Van+|EVI")

        Assert.AreEqual("CZBB Installer - Version 1.00", Form.Text)
        Assert.AreEqual("CZBB 1.0", Form.lblAirport.Text)
        Assert.AreEqual({"Cars", "People"}, {Form.chkOptionalScenery_1.Text, Form.chkOptionalScenery_2.Text})
        Assert.IsTrue(Form.rbVanPlus.Visible)
        Assert.IsEmpty(Answers.Texts)
    End Sub

    <Test> Public Sub WithoutConfigDatSaysSoAndEnds()
        ' Built directly rather than through Start, since the child process does the startup here.
        Pay = New Payload("FSX", "CZBB", {})
        File.Delete(Pay.Item("Config.dat"))

        StringAssert.Contains("Unable to read file ""Config.dat"" or file is invalid.", RunChild("start"))
    End Sub

    <Test> Public Sub DeletesTheTemporaryFilesOnExit()
        Pay = New Payload("FSX", "CZBB", {})
        Pay.Add("Installer.exe")
        ' Installer.exe is listed in Contents.txt yet must survive the cleanup.
        Pay.Lines("Contents.txt", {"FSX\CZBB\scenery", "EULA.txt", "Installer.exe", "Contents.txt"})

        RunChild("deltemp")

        Assert.IsFalse(Directory.Exists(Pay.Item("FSX")))
        Assert.IsFalse(File.Exists(Pay.Item("EULA.txt")))
        Assert.IsFalse(File.Exists(Pay.Item("Contents.txt")))
        Assert.IsTrue(File.Exists(Pay.Item("Installer.exe")))
    End Sub

    ''' <summary>Runs this assembly as the child process in the payload folder; returns its output.</summary>
    Private Function RunChild(ByVal sMode As String) As String
        ' Runs under mono with the mode and payload folder as arguments, each path quoted in case
        ' it has spaces.
        Dim p = Process.Start(New ProcessStartInfo("mono", """" & Assembly.GetExecutingAssembly().Location & """ " & sMode & " """ & Pay.Dir & """") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        ' Output is read asynchronously before waiting, so a full output pipe cannot block the
        ' child.
        Dim sOut = p.StandardOutput.ReadToEndAsync()
        ' After 60 seconds the child is killed, and the assertion then reports the hang.
        If Not p.WaitForExit(60000) Then p.Kill()
        Assert.IsTrue(p.HasExited, "the installer did not end")
        Return sOut.Result
    End Function

End Class
