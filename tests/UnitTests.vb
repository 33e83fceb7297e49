Imports Unit

''' <summary>Write, read back and version information, over a pty pair.</summary>
Public Class UnitTests

    ''' <summary>
    ''' The unit's state lives in module fields, which outlast each test instance. xUnit builds a
    ''' new instance for every test, so this resets them before each one.
    ''' </summary>
    Sub New()
        Device.FirmwareNo = 300
        Device.Status = 1
        Device.IgnitionOn = False
        Device.Pack = 0
        Device.Ratio = 0
    End Sub

    <Fact>
    Sub WriteSendsPackAndRatioAndReadBackShowsThem()
        Using link As New UnitLink(), form = OpenForm1(changedDiameter:=690)
            link.Serve()
            form.numDiameter.Value = 720
            Assert.Equal({"設定を書き込みました"}, Answering("OK", AddressOf form.Button1.PerformClick))
            Assert.Equal(New Byte() {&H5A, 2, 0, 1, 4, &H2D, &H72}, link.Requests.Last())
            Assert.False(form.gChangedValueFlag)
            Assert.Equal(720, Global.BeldeLio.My.Settings.changedDiameter)

            Dim shown = Answering("OK", AddressOf form.接続RToolStripMenuItem.PerformClick)
            ' 1069/1024 ≈ 1.044, so the read-back shows 1.04.
            Assert.Contains(" 1.04 倍", shown.Single())
            Assert.Contains("(通信パック:1)", shown.Single())

            form.rbDiameterOEM.Checked = True
            Answering("OK", AddressOf form.書込WToolStripMenuItem.PerformClick)
            ' Bytes 4 and 5 are the ratio. 0x0400 = 1024 is a factor of 1.00 for the OEM diameter.
            ' The stored changed diameter stays 720.
            Assert.Equal(New Byte() {4, 0}, link.Requests.Last().Skip(4).Take(2))
            Assert.Equal(720, Global.BeldeLio.My.Settings.changedDiameter)
            Assert.Empty(Answering("OK", AddressOf form.Close))
        End Using
    End Sub

    <Theory>
    <InlineData(1, "送信データに異常がありました。再度書き込んでください")>
    <InlineData(2, "設定車種の通信セットは、この本体ファームウェアに非対応です。有償バージョンアップが必要です")>
    <InlineData(3, "設定タイヤ外径が大きすぎるか小さすぎます。値を見直して再度書き込んでください")>
    <InlineData(9, "本プログラムに規定されていないエラーです。発売元に相談ください。エラーコード:9")>
    Sub WriteRejectedByTheUnitShowsItsReason(reason As Integer, message As String)
        Using link As New UnitLink(), form = OpenForm1()
            link.Serve(Function(request) If(request(1) = 2, Device.Frame(&H82, reason), Device.Answer(request)))
            Dim result As Integer
            Assert.Equal({message}, Answering("OK", Sub() result = form.SendAllParametersToDevice()))
            Assert.Equal(-3, result)
        End Using
    End Sub

    <Fact>
    Sub WriteWithIgnitionOnIsRefusedByTheStandInUnit()
        Device.IgnitionOn = True
        Using link As New UnitLink(), form = OpenForm1()
            link.Serve()
            form.cbCarType.SelectedIndex = 1
            Dim result As Integer
            Assert.Equal({"車両がIGN ONまたは始動状態のため拒否されました。キーOFFまたはACCで再度書き込んでください"},
                         Answering("OK", Sub() result = form.SendAllParametersToDevice()))
            Assert.Equal(-3, result)
            Assert.True(form.gChangedValueFlag)
        End Using
    End Sub

    <Fact>
    Sub WriteWithoutReplyOrUnitShowsWhy()
        Dim result As Integer
        Using link As New UnitLink(), form = OpenForm1()
            ' Nothing makes Serve write no reply, so the write waits and fails with -2. Six is the
            ' total number of requests the form sends before it gives up.
            link.Serve(Function(request) If(request(1) = 2, Nothing, Device.Answer(request)))
            Assert.Equal({"装置から返信がありません。再度書き込んでください"}, Answering("OK", Sub() result = form.SendAllParametersToDevice()))
            Assert.Equal(-2, result)
            Assert.Equal(6, link.Requests.Count)
        End Using
        ' With the device present, the COM3 entry opens but nothing serves the unit's end, so the
        ' probe gets no reply (-2). Without it, no entry names COM3 and the port is not found
        ' (-1).
        For Each withDevice In {True, False}
            Using link As New UnitLink(withDevice), form = OpenForm1()
                Dim shown = Answering("OK", Sub() result = form.AutoOpeningComPort(True))
                Assert.StartsWith(If(withDevice, "通信できません。", "通信ポートが見つかりません。"), shown.Single())
                Assert.Equal(If(withDevice, -2, -1), result)
            End Using
        Next
    End Sub

    ''' <summary>
    ''' The first reply has the right header, but its checksum byte 0 leaves the sum at 0xD8. The
    ''' second starts with 5A, a request's header, instead of A5. The third has only four bytes, so
    ''' the seven-byte read times out. Each case is sent three times, and the buffer stays all zero.
    ''' </summary>
    <Theory>
    <InlineData(New Byte() {&HA5, 1, 0, 1, 4, &H2D, 0}, -4)>
    <InlineData(New Byte() {&H5A, 1, 0, 1, 4, &H2D, &H43}, -5)>
    <InlineData(New Byte() {&HA5, 1, 0, 1}, -3)>
    Sub BadReplyFramesAreTriedAgainAndFail(reply As Byte(), expected As Integer)
        Using link As New UnitLink(), form = OpenForm1()
            link.Serve(Function(request) If(request(1) = 1, reply, Device.Answer(request)))
            Assert.Equal(1, form.AutoOpeningComPort(False))
            Dim received(6) As Byte
            Assert.Equal(expected, form.TransmitAndReceiveComPort(New Byte() {&H5A, 1, 0, 0, 0, 0, 0}, received, 3))
            Assert.Equal(3, link.Requests.Where(Function(request) request(1) = 1).Count())
            Assert.Equal(New Byte(6) {}, received)
        End Using
    End Sub

    <Theory>
    <InlineData(1, "初期状態です。設定を書き込んでください")>
    <InlineData(2, "本体内部の車種別通信パック情報が異常です。再度設定を書き込んでください")>
    <InlineData(3, "本体内部のタイヤ外径情報が異常です。再度設定を書き込んでください")>
    <InlineData(4, "何らかの異常です。再度設定を書き込んでください。エラーコード:4")>
    <InlineData(0, "設定が書き込まれていないか、値が異常です")>
    Sub ReadBackStopsOnStoredStatusOrEmptyValues(status As Integer, message As String)
        ' Ratio is non-zero, but Pack stays 0. With status 0 the form reads the values (a second
        ' request) and stops on the empty pack. Every other status stops after the probe alone,
        ' and 4, having no message of its own, shows its code.
        Device.Status = status
        Device.Ratio = 1024
        Using link As New UnitLink(), form = OpenForm1()
            link.Serve()
            Assert.Equal({message}, Answering("OK", AddressOf form.接続RToolStripMenuItem.PerformClick))
            Assert.Equal(If(status = 0, 2, 1), link.Requests.Count)
        End Using
    End Sub

    <Fact>
    Sub VersionInformationShowsFirmwareAndPortAfterAProbe()
        Device.FirmwareNo = 258
        Using link As New UnitLink(), form = OpenForm1()
            link.Serve()
            ' The labels in the dialog's control order: port, firmware, captions, version, captions.
            Dim before = Answering("OK", AddressOf form.バージョン情報ToolStripMenuItem.PerformClick).Single()
            Assert.StartsWith("NA NA ", before)
            Assert.Contains(" " & Application.ProductVersion & " ", before)
            form.AutoOpeningComPort(False)
            Assert.StartsWith("COM3 258 ", Answering("OK", AddressOf form.バージョン情報ToolStripMenuItem.PerformClick).Single())
        End Using
    End Sub
End Class
