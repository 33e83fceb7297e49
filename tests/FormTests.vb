''' <summary>The start, choosing model and diameter, and exit.</summary>
Public Class FormTests

    ''' <summary>
    ''' With diameterSelect 0 the stored changed diameter (720) is shown and can be edited. With 1
    ''' the field is locked and shows the OEM diameter of model index 2 (693). Restoring the stored
    ''' choices at start must not count as a change.
    ''' </summary>
    <Theory>
    <InlineData(0, 720)>
    <InlineData(1, 693)>
    Sub StartRestoresTheStoredChoices(diameterSelect As Integer, shown As Integer)
        Using form = OpenForm1(lastCarType:=2, diameterSelect:=diameterSelect, changedDiameter:=720)
            Assert.Equal({"ジムニー JB64W", "ジムニー シエラ JB74W", "ジムニー ノマド JC74W"}, form.cbCarType.Items.Cast(Of String)())
            Assert.Equal(2, form.cbCarType.SelectedIndex)
            Assert.Equal(diameterSelect = 1, form.rbDiameterOEM.Checked)
            Assert.Equal(diameterSelect = 0, form.numDiameter.Enabled)
            Assert.Equal(shown, form.numDiameter.Value)
            Assert.False(form.gChangedValueFlag)
        End Using
    End Sub

    <Fact>
    Sub ModelAndDiameterChoicesShowAndAreStored()
        ' The stored 750 must not be shown while OEM is chosen, but must come back when changing
        ' is chosen again.
        Using form = OpenForm1(changedDiameter:=750)
            form.rbDiameterOEM.Checked = True
            ' Each pair is a model index and the OEM diameter expected for it: 0 gives 690, and 1
            ' and 2 both give 693. Each choice is written into My.Settings straight away, which is
            ' why the last index (2) is the one found there afterwards.
            For Each oem In {(0, 690), (1, 693), (2, 693)}
                form.cbCarType.SelectedIndex = oem.Item1
                Assert.Equal(oem.Item2, form.numDiameter.Value)
            Next
            Assert.False(form.numDiameter.Enabled)
            Assert.Equal(2, Global.BeldeLio.My.Settings.lastCarType)
            Assert.Equal(1, Global.BeldeLio.My.Settings.diameterSelect)
            Assert.True(form.gChangedValueFlag)

            form.rbDiameterChanging.Checked = True
            Assert.True(form.numDiameter.Enabled)
            Assert.Equal(750, form.numDiameter.Value)
            Assert.Equal(0, Global.BeldeLio.My.Settings.diameterSelect)
        End Using
    End Sub

    <Fact>
    Sub ExitAsksOnlyWhileAChangeIsUnwritten()
        Dim form = OpenForm1()
        Assert.Empty(Answering("OK", AddressOf form.Close))
        Assert.True(form.IsDisposed)

        form = OpenForm1()
        form.cbCarType.SelectedIndex = 1
        Assert.Equal({"変更が装置に書き込まれていません。このまま終了しますか?"}, Answering("キャンセル", AddressOf form.Close))
        Assert.True(form.Visible)
        Assert.Single(Answering("OK", Sub() form.終了XToolStripMenuItem.PerformClick()))
        Assert.True(form.IsDisposed)
    End Sub

    <Fact>
    Sub MessageBoxReturnsTheButtonChosen()
        Dim result As DialogResult
        ' いいえ maps to DialogResult.No. Answering can press it because MyMessageBox is a modal form
        ' with labels and buttons.
        Answering("いいえ", Sub() result = MyMessageBox.Show("書き込みますか?", "確認", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question))
        Assert.Equal(DialogResult.No, result)
    End Sub
End Class

''' <summary>The program's own start and exit, in a process of its own.</summary>
Public Class ProgramTests

    <Fact>
    Sub TheProgramOpensForm1AndSavesMySettingsOnExit()
        Dim settings = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
        Dim title As String
        Using form As New Form1()
            title = form.Text
        End Using
        ' UseShellExecute must be False, or the EnvironmentVariables set on this start info are
        ' not passed to the process.
        Dim start As New ProcessStartInfo("mono", GetType(Form1).Assembly.Location) With {.UseShellExecute = False}
        start.EnvironmentVariables("XDG_DATA_HOME") = settings
        Using program = Process.Start(start)
            Dim window = Xdotool($"search --sync --name ""{title}""")
            ' Keys that come before Form1 is ready are lost, so alt+F4 (終了) is pressed until it closes.
            For attempt = 1 To 10
                Xdotool($"windowfocus --sync {window} key alt+F4")
                If program.WaitForExit(1000) Then Exit For
            Next
            Assert.True(program.HasExited)
            Assert.Equal(0, program.ExitCode)
        End Using
        ' Single() fails the test if exit wrote no user.config, or more than one, anywhere under
        ' the folder.
        Dim saved = XDocument.Load(IO.Directory.GetFiles(settings, "user.config", IO.SearchOption.AllDirectories).Single())
        Assert.Equal("0", saved...<setting>.Single(Function(s) s.@name = "lastCarType").<value>.Value)
        IO.Directory.Delete(settings, True)
    End Sub

    Private Function Xdotool(arguments As String) As String
        ' The 20-second timeout ends a search --sync that never finds the window. Its non-zero
        ' exit code then fails the assertion, so the test does not hang. Trimming drops the
        ' trailing newline, so the window id can go into the next command line.
        Dim run As New ProcessStartInfo("timeout", "20 xdotool " & arguments) With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using command = Process.Start(run)
            Dim output = command.StandardOutput.ReadToEnd()
            command.WaitForExit()
            Assert.Equal(0, command.ExitCode)
            Return output.Trim()
        End Using
    End Function
End Class
