' Configures a USB-serial unit that changes the speed shown on the speedometer to account for a
' different tire diameter. The form lets the user pick a vehicle model and a tire diameter, and it
' finds candidate COM ports through SetupAPI. AutoOpeningComPort sends a status request to every
' matching port and keeps the first valid reply, storing the firmware number, the stored-settings
' status and the port name in form fields. The write path (SendAllParametersToDevice) and the read
' path (the connect menu) open the port first when it is not connected, then exchange frames
' through TransmitAndReceiveComPort. Frames are 7 bytes: outbound frames start with 0x5A and
' replies with 0xA5, and byte 6 is a checksum that makes all seven bytes sum to zero modulo 256.
' gChangedValueFlag tracks edits that have not been written so that closing the form can warn.
Imports System.Management
Imports System.Runtime.InteropServices
Imports System.Text

Public Class Form1
#Region "Global Var."
    Const INTERNALVERSION As Integer = 1
    Const COM_SUZUKI1 As String = "1"
    ''' <summary>
    ''' Each row pairs a model name shown in cbCarType with a pack number held as a string; row
    ''' order must match gTireDiameter, because both arrays are indexed by cbCarType.SelectedIndex.
    ''' </summary>
    ReadOnly gCarType As String(,) = {{"ジムニー JB64W", COM_SUZUKI1}, {"ジムニー シエラ JB74W", COM_SUZUKI1},
    {"ジムニー ノマド JC74W", COM_SUZUKI1}}
    ''' <summary>
    ''' Stock tire diameter for each model, indexed in parallel with gCarType; it is the denominator
    ''' of the ratio written to the unit and the value shown when the stock option is selected.
    ''' </summary>
    ReadOnly gTireDiameter As Integer() = {690, 693, 693}
    Dim giNowReceivedFlag As Integer = 0
    ''' <summary>
    ''' Holds 1 until Form1_Load has finished restoring the controls, then is set to 0.
    ''' </summary>
    Dim giNowFormLoadingFlag As Integer = 1
    Dim gbInternalVersion = 1
    ''' <summary>
    ''' Built from bytes 2 and 3 of the status reply in AutoOpeningComPort, high byte first.
    ''' </summary>
    Public gHWFirmwareNo As Integer = 0
    ''' <summary>
    ''' Text form of gHWFirmwareNo shown in the version dialog; stays "NA" until a reply has been
    ''' received.
    ''' </summary>
    Dim gFirmwareStr As String = "NA"
    ''' <summary>
    ''' Name of the port that answered, for example "COM3"; set back to "NA" when no port replies.
    ''' </summary>
    Dim gComPort As String = "NA"
    ''' <summary>
    ''' Byte 4 of the status reply: 0 lets the connect handler go on to read, and 1 to 3 select
    ''' specific messages there; it is set to 0 after a successful write.
    ''' </summary>
    Dim gEEPError As Byte = 0
    ''' <summary>
    ''' Byte 5 of the status reply from AutoOpeningComPort.
    ''' </summary>
    Dim gCarPowerStat As Byte = 0
    Dim gPortList As String()
    Dim gFileName As String = Nothing
    Dim gFileInfo As DialogResult
    Dim gNeedCheckChangingValueFlag As Boolean = True
    ''' <summary>
    ''' Set by every control handler and cleared at the end of Form1_Load and after a successful
    ''' write; Form1_Closing asks for confirmation while it is True.
    ''' </summary>
    Public gChangedValueFlag As Boolean = False
    Dim gChangedValueLastFlag As Boolean = False
    Dim gLastcmbOnOutputOrderMinus As Integer = 0
    Dim gLastcmbOnOutputOrderPlus As Integer = 0
    Public gOSVersion As Integer = 0
    Public gUSBResetMode As Byte = 0
    Public numGearPosMV As NumericUpDown()
    Public chkGearPos As CheckBox()

#End Region

    ''' <summary>SetupDiGetClassDevsで取得するハンドルを受け取るための構造体</summary>
    <StructLayout(LayoutKind.Sequential)>
    Private Structure SP_DEVINFO_DATA
        ''' <summary>
        ''' Must hold the structure's marshalled size before the first SetupDiEnumDeviceInfo call,
        ''' which GetComPortsByKeyword does.
        ''' </summary>
        Public cbSize As Integer
        Public ClassGuid As Guid
        Public DevInst As Integer
        Public Reserved As IntPtr
    End Structure

    ''' <summary>使用するAPI（パラメータを含む）</summary>
    <DllImport("setupapi.dll", SetLastError:=True, CharSet:=CharSet.Auto, CallingConvention:=CallingConvention.Winapi)>
    Private Shared Function SetupDiGetClassDevs(ByRef ClassGuid As Guid,
                                            ByVal Enumerator As String,
                                            ByVal hwndParent As IntPtr,
                                            ByVal Flags As Int32) As IntPtr
    End Function

    <DllImport("setupapi.dll", SetLastError:=True, CharSet:=CharSet.Auto, CallingConvention:=CallingConvention.Winapi)>
    Private Shared Function SetupDiEnumDeviceInfo(ByVal DeviceInfoSet As IntPtr,
                                                  ByVal MemberIndex As Integer,
                                                  ByRef DeviceInfoData As SP_DEVINFO_DATA) As Boolean
    End Function

    <DllImport("setupapi.dll", SetLastError:=True, CharSet:=CharSet.Auto, CallingConvention:=CallingConvention.Winapi)>
    Private Shared Function SetupDiGetDeviceRegistryProperty(
    ByVal DeviceInfoSet As IntPtr,
    ByRef DeviceInfoData As SP_DEVINFO_DATA,
    ByVal PropertyVal As UInt32,
    ByVal PropertyRegDataType As IntPtr,
    ByVal PropertyBuffer As StringBuilder,
    ByVal PropertyBufferSize As Integer,
    ByRef RequiredSize As Integer) As Boolean
    End Function

    <DllImport("setupapi.dll", SetLastError:=True)>
    Private Shared Function SetupDiDestroyDeviceInfoList(ByVal DeviceInfoSet As IntPtr) As Boolean
    End Function

    ' 定数
    Private Const DIGCF_PRESENT As Int32 = &H2 ' 現在接続されているデバイスのみを検索
    Private Const DIGCF_DEVICEINTERFACE As Int32 = &H10 ' デバイスインターフェイスを検索
    ''' <summary>
    ''' Property code for the device friendly name, the text whose "(COMn)" suffix is parsed into a
    ''' port name.
    ''' </summary>
    Private Const SPDRP_FRIENDLYNAME As UInt32 = 12UI

    ''' <summary>ポート一覧を取得</summary>
    Private Function GetComPortsByKeyword(ByVal keyword As String) As String()
        ' The result stays empty when the device list cannot be obtained, so callers only need to
        ' test for an empty array.
        Dim result As New List(Of String)

        ' GUID（Windows CE用といわれているもの）
        ' http://msdn.microsoft.com/en-us/library/cc197952(VS.85).aspx
        Dim cguid As New Guid("{4D36E978-E325-11CE-BFC1-08002BE10318}")

        ' 現在接続されている全てのポートを探してハンドルを取得する
        Dim hDevInfoSet As IntPtr = SetupDiGetClassDevs(cguid, Nothing, IntPtr.Zero, DIGCF_PRESENT)

        ' 取得に失敗していたら、空の結果を返す
        If hDevInfoSet = IntPtr.Zero Then Return result.ToArray()

        ' Finally releases the device list handle from SetupDiGetClassDevs even if enumeration
        ' throws.
        Try
            ' 使用する構造体の初期化
            Dim ifData As New SP_DEVINFO_DATA()
            ' SetupAPI checks cbSize against the structure size, so it is taken from the
            ' marshalled layout rather than written as a fixed number.
            ifData.cbSize = Marshal.SizeOf(ifData)

            ' ポートを順番に探し、条件に一致したらフレンドリ名をキーにして結果に格納
            Dim idx As Integer = 0

            ' Enumeration walks indexes 0, 1, 2 and so on, and stops at the first index that
            ' returns no device; ifData is reused and overwritten on each pass.
            While SetupDiEnumDeviceInfo(hDevInfoSet, idx, ifData)
                idx += 1

                ' The buffer's capacity of 256 characters is passed as its size; a longer friendly
                ' name makes the call return False and that device is skipped.
                Dim sb As New StringBuilder(256)
                Dim reqSize As Integer = 0

                If SetupDiGetDeviceRegistryProperty(
                    hDevInfoSet,
                    ifData,
                    SPDRP_FRIENDLYNAME,
                    IntPtr.Zero,
                    sb,
                    sb.Capacity,
                    reqSize) Then

                    Dim friendlyName As String = sb.ToString()

                    ' キーワード一致判定（大小区別なし）
                    If friendlyName.IndexOf(keyword, StringComparison.OrdinalIgnoreCase) >= 0 Then

                        ' "(COM3)" の形式から COM ポート名を抽出
                        Dim comPart As Integer = friendlyName.LastIndexOf("(COM", StringComparison.OrdinalIgnoreCase)

                        ' LastIndexOf takes the final "(COM", so parentheses earlier in the name
                        ' do not affect the result.
                        If comPart >= 0 Then
                            ' Example: a name ending in "(COM12)" gives comPart at the "(",
                            ' Substring(comPart + 1) gives "COM12)", and TrimEnd removes the ")"
                            ' to leave "COM12".
                            Dim portName As String = friendlyName.Substring(comPart + 1).TrimEnd(")"c)
                            result.Add(portName)
                        End If
                    End If
                End If
            End While
        Finally
            SetupDiDestroyDeviceInfoList(hDevInfoSet)
        End Try

        Return result.ToArray()
    End Function

    ''' <summary>
    ''' Restores the previous session's model and diameter choice from My.Settings and then clears
    ''' gChangedValueFlag, because assigning these controls raises the same change handlers that
    ''' user edits raise.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' UIのサイズを調整
        ' @Windows_XP　125% の場合　⇒サイズ変更されるのでLoadメソッドでOS確認が必要
        ' @Windows_XP　150% の場合　⇒UIがおかしくなる（程度の差あり）
        ' @Windows_7　 125% の場合　⇒問題なし（想定サイズになる）
        ' Teamviewer環境下で発生するかもしれない
        ' WindowsXP だったら@YES=全体のサイズアップ
        If Environment.OSVersion.Version.Major = 5 Then ' 5 = XP
            Me.Width = Me.Width + 10
            Me.Height = Me.Height + 20
        End If

        ' ZylSerial用のアンロックキー
        ZylSoft.Serial.SerialPort.UnlockKey = "YOUR_ZYLSERIAL_UNLOCK_KEY"

        ' 設定の引き継ぎ(終了時にBD_Connectorを再インストールした際に自動で持ってきてほしい設定だけ)
        My.Settings.Upgrade()

        ' 車種一覧をコンボボックスに入力
        For i As Integer = 0 To (gCarType.Length / 2 - 1)
            ' Rows are added in array order, so a combo box index maps directly to a row of
            ' gCarType and gTireDiameter.
            cbCarType.Items.Add(gCarType(i, 0))
        Next i

        ' 前回選択した車種を復元
        Try
            ' Assigning SelectedIndex raises cbCarType_SelectedIndexChanged, which resets
            ' numDiameter to the stock value; a saved index out of range throws and falls back to
            ' index 1.
            cbCarType.SelectedIndex = My.Settings.lastCarType
        Catch ex As Exception
            cbCarType.SelectedIndex = 1
        End Try

        ' タイヤ外径設定を復元
        Console.WriteLine(My.Settings.diameterSelect)
        ' diameterSelect 0 restores a user-entered diameter from changedDiameter; any other value
        ' shows the model's stock diameter with the input disabled, for example 693 for index 1.
        If My.Settings.diameterSelect = 0 Then
            rbDiameterChanging.Checked = True
            rbDiameterOEM.Checked = False
            numDiameter.Enabled = True
            numDiameter.Value = My.Settings.changedDiameter
        Else
            rbDiameterChanging.Checked = False
            rbDiameterOEM.Checked = True
            numDiameter.Enabled = False
            numDiameter.Value = gTireDiameter(cbCarType.SelectedIndex)
        End If

        ' Load完了したのでフラグをクリア
        giNowFormLoadingFlag = 0

        ' OS情報を取得
        Dim objCol As ManagementObjectCollection
        Dim objMOS As ManagementClass
        objMOS = New ManagementClass("Win32_OperatingSystem")
        objCol = objMOS.GetInstances()

        For Each objOS As ManagementObject In objCol
            ' OSの名前を取得
            Dim osName As String = objOS("Caption").ToString()
            ' OSのバージョンを取得
            Dim osVersion As String = objOS("Version").ToString()
        Next

        ' Changedフラグクリア
        gChangedValueFlag = False
    End Sub

    ' BD-CONNECT UnitのCOMポートオートオープン（=はじめに見つかったCOMポートをオープンする）
    ' return=-1   " No Valid COM port found "
    ' return=-2   " Found no Device "
    ' return=1    " OK! "
    Public Function AutoOpeningComPort(ByVal isMessageNeed As Boolean) As Integer
        ' Status request with command byte 0; TransmitComPort overwrites byte 6 with the checksum.
        ' For example, 0x5A sums to 90, -90 And &HFF gives 0xA6, and 0x5A + 0xA6 = 0x100, whose
        ' low byte is zero.
        Dim SndByte As Byte() = {&H5A, &H0, &H0, &H0, &H0, &H0, &H0}
        Dim RcvByte As Byte() = New Byte(100) {}
        Dim PortList As String()
        Dim SndLen, RcvLen As Integer
        Dim RcvFlag As Boolean = False
        Dim ComPortStr As String = ""

        ' Only ports whose friendly name contains this keyword are probed.
        PortList = GetComPortsByKeyword("USB-SERIAL CH340")

        If PortList Is Nothing OrElse PortList.Length = 0 Then
            If isMessageNeed Then
                ' 見つからなければ警告してAbort
                MyMessageBox.Show("通信ポートが見つかりません。USBケーブルを接続(または抜き差し)してください",
                                  "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            SerialPort1.Close()
            Return -1
        End If

        ' 3回トライ（Firmware書き込み直後は通信できない場合を考慮）
        For j = 0 To 2
            ' The first pass opens each candidate and sends the request without waiting, so every
            ' port gets the request before any reply is read; a port that fails to open ends this
            ' pass for the ports after it.
            For Each ComPortStr In PortList
                If ComPortStr IsNot Nothing Then
                    ' 見つかったCOMポートオープン
                    SerialPort1.Port = ZylSoft.Serial.SerialPort.StringToSerialCommPort(ComPortStr)
                    Try
                        SerialPort1.Open()
                    Catch ex As System.Exception
                        ' COM_FILEの可能性あり（抜け対策）
                        Exit For
                    End Try

                    ' Receive Buffer Clear
                    SerialPort1.ClearInputBuffer()

                    ' Send Buffer Clear
                    SerialPort1.ClearOutputBuffer()

                    ' 少し待つおまじない
                    Threading.Thread.Sleep(10)

                    ' 通信Request
                    SndLen = TransmitComPort(SndByte)
                End If
            Next

            ' 全COMポートにRequest送信したら返答を待つ
            Threading.Thread.Sleep(200)

            ' すべてのCOMポートに順番に問い合わせ
            For Each ComPortStr In PortList
                ' The second pass points SerialPort1 back at each port in the same order and reads
                ' its reply through ReceiveComPort's short timeout.
                If ComPortStr IsNot Nothing Then
                    SerialPort1.Port = ZylSoft.Serial.SerialPort.StringToSerialCommPort(ComPortStr)
                    Try
                        ' レスポンスがないか確認
                        RcvLen = ReceiveComPort(RcvByte)
                        If RcvLen > 0 Then
                            RcvFlag = True
                            ' Reply layout: bytes 2 and 3 form the firmware number high byte first
                            ' (0x01, 0x02 gives 258), byte 4 is the stored-settings status, and
                            ' byte 5 goes to gCarPowerStat.
                            gHWFirmwareNo = (RcvByte(2) * 256) + RcvByte(3)
                            gFirmwareStr = gHWFirmwareNo.ToString
                            gEEPError = RcvByte(4)
                            gCarPowerStat = RcvByte(5)
                            ' Exit For leaves ComPortStr on the answering port, and that value is
                            ' later stored in gComPort.
                            Exit For
                        Else
                            ' A port with no valid reply is closed before the next port is tried.
                            SerialPort1.Close()
                        End If
                    Catch ex As System.Exception
                        ' An exception while reading returns -1 at once and skips any remaining
                        ' rounds.
                        Return -1
                    End Try
                End If
            Next
            ' Up to three rounds of send, wait and read run; the first valid reply ends all of
            ' them.
            If RcvFlag Then
                Exit For
            End If
        Next

        If RcvFlag = False Then ' 見つからなければ警告してAbort
            If isMessageNeed Then
                ' RcvLen holds the code of the last read attempt, which is one of the negative
                ' values from ReceiveComPort.
                MyMessageBox.Show("通信できません。USBケーブルを接続(または抜き差し)してください (コード:" + RcvLen.ToString + ")",
                                  "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            gComPort = "NA"
            Return -2
        Else
            gComPort = ComPortStr
            ' COMPORTのオートオープン成功
            Return 1
        End If

    End Function

    Private Sub Form1_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Leave
        ' Closes the port on the Leave event; the write and read paths reopen it through
        ' AutoOpeningComPort when IsConnected is False.
        SerialPort1.Close()
    End Sub

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
    End Sub

    Private Sub バージョン情報ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles バージョン情報ToolStripMenuItem.Click
        ' The dialog shows values from the last probe; gComPort returns to "NA" when probing
        ' fails, while gFirmwareStr keeps its last value.
        Dim fwc = New frmVersionInfo

        fwc.lblFirmwareNo.Text = gFirmwareStr
        fwc.lblComPort.Text = gComPort

        fwc.ShowDialog()

        ' A form shown with ShowDialog is hidden rather than disposed when it closes, so it is
        ' disposed here.
        fwc.Dispose()
    End Sub

    Private Sub 終了XToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 終了XToolStripMenuItem.Click
        SerialPort1.Close()
        Me.Close()
    End Sub

    Private Sub Form1_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        ' シリアルポートを閉じる
        SerialPort1.Dispose()
    End Sub

    Private Sub Form1_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        If gChangedValueFlag = True Then
            If MyMessageBox.Show("変更が装置に書き込まれていません。このまま終了しますか?", "未書込",
                          MessageBoxButtons.OKCancel, MessageBoxIcon.Information) =
                Windows.Forms.DialogResult.Cancel Then
                ' Cancelling keeps the form open while there are edits that have not been written.
                e.Cancel = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the 1-based number of the attempt that got a valid reply, or the code from the last
    ''' failed attempt: -1 no data, -2 exception while sending or reading, -3 not 7 bytes, -5 first
    ''' byte not 0xA5, -4 bad checksum.
    ''' </summary>
    Public Function TransmitAndReceiveComPort(ByVal bTransmitCommand As Byte(),
                                             ByRef bReceiveCommand As Byte(),
                                             ByVal tryCount As Integer) As Integer
        Dim err, SumCheck As Integer
        Dim i, retryCounter As Integer
        Dim RcvByteBuf As Byte() = New Byte(100) {}

        retryCounter = 0
        SumCheck = 0
        For i = 0 To 5
            SumCheck = SumCheck - bTransmitCommand(i)
        Next i
        ' The checksum is written into the caller's array, so the frame passed in is changed.
        bTransmitCommand(6) = CType(SumCheck And &HFF, Byte)

        ' At least one attempt is always made.
        If tryCount < 1 Then tryCount = 1

        Cursor.Current = Cursors.WaitCursor

        For k As Integer = 1 To tryCount
            ' After a failed attempt the loop pauses 40 ms before sending again.
            If err < 0 Then
                System.Threading.Thread.Sleep(40)
            End If
            err = 0

            Try
                ' 不要な受信分をクリア
                SerialPort1.ClearInputBuffer()
                SerialPort1.ClearOutputBuffer()
                ' The frame is sent only after both buffers are emptied, so bytes left over from
                ' an earlier exchange cannot be read as this reply.
                SerialPort1.SendByteArray(bTransmitCommand, 7)

                ' Asks for exactly 7 bytes with a timeout value of 200.
                RcvByteBuf = SerialPort1.ReadBytes(7, 200)
            Catch ex As System.Exception
                err = -2
                Continue For
            End Try
            If RcvByteBuf IsNot Nothing Then
                If RcvByteBuf.Length <> 7 Then
                    err = -3
                    Continue For
                End If
            Else
                err = -1
                Continue For
            End If

            If RcvByteBuf(0) <> &HA5 Then
                err = -5
                Continue For
            Else
                SumCheck = 0
                For i = 0 To 6
                    SumCheck = SumCheck + RcvByteBuf(i)
                Next i

                ' A valid reply's seven bytes sum to a multiple of 256, the same rule used for
                ' outgoing frames.
                If CType(SumCheck And &HFF, Byte) <> 0 Then
                    err = -4
                    Continue For
                End If

                ' bReceiveCommand must have at least 7 elements; the callers in this form pass
                ' 101-element buffers.
                For j = 0 To 6
                    bReceiveCommand(j) = RcvByteBuf(j)
                Next j
                ' retryCounter records which attempt succeeded and also serves as the success
                ' signal after the loop.
                retryCounter = k
                Exit For
            End If
        Next k

        Cursor.Current = Cursors.Default

        If retryCounter > 0 Then
            Return retryCounter
        Else
            Return err
        End If
    End Function

    ''' <summary>
    ''' Performs a single read with a short timeout and no send, used after AutoOpeningComPort has
    ''' already sent to every port; returns 1, or -1, -3, -5 or -4 as in TransmitAndReceiveComPort,
    ''' and exceptions from the read reach the caller.
    ''' </summary>
    Public Function ReceiveComPort(ByRef bReceiveCommand As Byte()) As Integer
        Dim err, SumCheck As Integer
        Dim i As Integer
        Dim RcvByteBuf As Byte() = New Byte(100) {}
        err = 0
        SumCheck = 0

        RcvByteBuf = SerialPort1.ReadBytes(7, 10)
        If RcvByteBuf IsNot Nothing Then
            If RcvByteBuf.Length <> 7 Then
                err = -3
                Return err
            End If
        Else
            err = -1
            Return err
        End If

        If RcvByteBuf(0) <> &HA5 Then
            err = -5
            Return err
        Else
            SumCheck = 0
            For i = 0 To 6
                SumCheck = SumCheck + RcvByteBuf(i)
            Next i

            If CType(SumCheck And &HFF, Byte) <> 0 Then
                err = -4
                Return err
            End If

            For j = 0 To 6
                bReceiveCommand(j) = RcvByteBuf(j)
            Next j
        End If

        Cursor.Current = Cursors.Default
        Return 1
    End Function

    ''' <summary>
    ''' Writes the checksum in place and sends 7 bytes without waiting for a reply; returns 0 on
    ''' success or -2 if sending throws.
    ''' </summary>
    Public Function TransmitComPort(ByVal bTransmitCommand As Byte()) As Integer
        Dim i, err, SumCheck As Integer

        SumCheck = 0
        For i = 0 To 5
            SumCheck = SumCheck - bTransmitCommand(i)
        Next i
        bTransmitCommand(6) = CType(SumCheck And &HFF, Byte)

        err = 0

        Try
            SerialPort1.SendByteArray(bTransmitCommand, 7)
        Catch ex As System.Exception
            err = -2
        End Try

        Return err
    End Function

    ''' <summary>
    ''' Writes the model's pack number and the diameter ratio in one command 0x02 frame; returns 1
    ''' on success, -1 if no port opened, -2 with no valid reply, and -3 if the unit rejected the
    ''' values.
    ''' </summary>
    Public Function SendAllParametersToDevice() As Integer
        Dim SndByte As Byte() = {&H5A, &H2, &H0, &H0, &H0, &H0, &H0}
        Dim RcvByte As Byte() = New Byte(100) {}

        If SerialPort1.IsConnected() = False Then
            ' 通信開始、COMPORTのオートオープン成功
            If AutoOpeningComPort(True) < 0 Then
                Return -1
            End If
        End If

        Dim packNumber As Integer = CType(gCarType(cbCarType.SelectedIndex, 1), Integer)
        ' The ratio is scaled by 1024: entering 720 for a 690 stock tire gives 720 / 690 * 1024 =
        ' 1068.52, which rounds to 1069 (0x042D), while the stock value itself gives exactly 1024
        ' (0x0400).
        Dim tireDiameterRatio As Integer = CType((numDiameter.Value / gTireDiameter(cbCarType.SelectedIndex)) * 1024, Integer)

        SndByte(1) = &H2
        ' Both values are sent high byte first: 1069 becomes 0x04 and 0x2D, and pack number 1
        ' becomes 0x00 and 0x01.
        SndByte(2) = CByte((packNumber >> 8) And &HFF)
        SndByte(3) = CByte(packNumber And &HFF)
        SndByte(4) = CByte((tireDiameterRatio >> 8) And &HFF)
        SndByte(5) = CByte(tireDiameterRatio And &HFF)

        ' Calc Checksum
        Dim SumCheck As Integer = 0
        For i As Integer = 0 To 5
            SumCheck = SumCheck - SndByte(i)
        Next i
        SndByte(6) = CByte(SumCheck And &HFF)

        ' Up to five attempts are made, and any positive attempt number counts as success.
        If TransmitAndReceiveComPort(SndByte, RcvByte, 5) < 0 Then
            MyMessageBox.Show("装置から返信がありません。再度書き込んでください", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            SerialPort1.Close()
            Return -2
        End If

        ' Bit 0x80 of the reply's command byte flags a rejection, and byte 2 carries the reason
        ' shown to the user.
        If (RcvByte(1) And &H80) = &H80 Then

            If RcvByte(2) = &H1 Then
                MyMessageBox.Show("送信データに異常がありました。再度書き込んでください",
                                  "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ElseIf RcvByte(2) = &H2 Then
                MyMessageBox.Show("設定車種の通信セットは、この本体ファームウェアに非対応です。有償バージョンアップが必要です",
                                  "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ElseIf RcvByte(2) = &H3 Then
                MyMessageBox.Show("設定タイヤ外径が大きすぎるか小さすぎます。値を見直して再度書き込んでください",
                                  "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ElseIf RcvByte(2) = &H4 Then
                MyMessageBox.Show("車両がIGN ONまたは始動状態のため拒否されました。キーOFFまたはACCで再度書き込んでください",
                                  "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                MyMessageBox.Show("本プログラムに規定されていないエラーです。発売元に相談ください。エラーコード:" + RcvByte(2).ToString,
                                  "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            Return -3
        End If

        MyMessageBox.Show("設定を書き込みました", "完了", MessageBoxButtons.OK, MessageBoxIcon.Information)

        ' A successful write leaves valid stored settings, so the status is cleared for the
        ' connect handler.
        gEEPError = 0
        SerialPort1.Close()
        ' Clearing the flag lets the form close without the prompt about unwritten changes.
        gChangedValueFlag = False
        Return 1
    End Function

    Public Function ReadParametersFromDevice(ByVal cmd) As Integer
    End Function

#Region "Form Control"
    ''' <summary>
    ''' Saves the selection and replaces numDiameter with the new model's stock diameter, in either
    ''' diameter mode.
    ''' </summary>
    Private Sub cbCarType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbCarType.SelectedIndexChanged
        My.Settings.lastCarType = cbCarType.SelectedIndex
        numDiameter.Value = gTireDiameter(cbCarType.SelectedIndex)
        gChangedValueFlag = True
    End Sub

    Private Sub rbDiameterChanging_CheckedChanged(sender As Object, e As EventArgs) Handles rbDiameterChanging.CheckedChanged
        ' Custom mode: saves the mode as 0 and restores the last saved custom diameter into the
        ' enabled input.
        My.Settings.diameterSelect = 0
        numDiameter.Enabled = True
        numDiameter.Value = My.Settings.changedDiameter
        gChangedValueFlag = True
    End Sub

    Private Sub rbDiameterOEM_CheckedChanged(sender As Object, e As EventArgs) Handles rbDiameterOEM.CheckedChanged
        ' Stock mode: saves the mode as 1 and shows the selected model's stock diameter with the
        ' input disabled.
        My.Settings.diameterSelect = 1
        numDiameter.Enabled = False
        numDiameter.Value = gTireDiameter(cbCarType.SelectedIndex)
        gChangedValueFlag = True
    End Sub

    ''' <summary>
    ''' In custom mode the entered diameter is saved to settings before the write, so it is restored
    ''' at the next start even if the write fails.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If rbDiameterChanging.Checked Then
            My.Settings.changedDiameter = CType(numDiameter.Value, Integer)
        End If
        SendAllParametersToDevice()
    End Sub


    ''' <summary>
    ''' Performs the same steps as Button1_Click.
    ''' </summary>
    Private Sub 書込WToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 書込WToolStripMenuItem.Click
        If rbDiameterChanging.Checked Then
            My.Settings.changedDiameter = CType(numDiameter.Value, Integer)
        End If
        SendAllParametersToDevice()
    End Sub

    Private Sub 接続RToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 接続RToolStripMenuItem.Click
        ' Command 0x01 asks the unit for its stored pack number and diameter ratio.
        Dim SndByte As Byte() = {&H5A, &H1, &H0, &H0, &H0, &H0, &H0}
        Dim RcvByte As Byte() = New Byte(100) {}

        ' 通信できるか確認
        If SerialPort1.IsConnected() = False Then
            ' 通信開始、COMPORTのオートオープン成功
            If AutoOpeningComPort(True) < 0 Then
                Return
            End If
        End If

        ' gEEPError comes from the status reply of the last AutoOpeningComPort, or is 0 after a
        ' successful write; any nonzero value stops the handler before the read.
        If gEEPError = 1 Then
            MyMessageBox.Show("初期状態です。設定を書き込んでください", "情報", MessageBoxButtons.OK, MessageBoxIcon.Information)
        ElseIf gEEPError = 2 Then
            MyMessageBox.Show("本体内部の車種別通信パック情報が異常です。再度設定を書き込んでください", "エラー", MessageBoxButtons.OK,
                              MessageBoxIcon.Error)
        ElseIf gEEPError = 3 Then
            MyMessageBox.Show("本体内部のタイヤ外径情報が異常です。再度設定を書き込んでください", "エラー", MessageBoxButtons.OK,
                              MessageBoxIcon.Error)
        ElseIf gEEPError > 3 Then
            MyMessageBox.Show("何らかの異常です。再度設定を書き込んでください。エラーコード:" + gEEPError.ToString, "エラー",
                              MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
        If gEEPError > 0 Then
            Return
        End If

        ' パラメータを読む
        If (TransmitAndReceiveComPort(SndByte, RcvByte, 5) < 0) Then
            MyMessageBox.Show("装置から返信がありません。再度読み込んでください", "エラー", MessageBoxButtons.OK,
                              MessageBoxIcon.Error)
            SerialPort1.Close()
            Return
        End If

        ' Both values are read high byte first, in the same order that SendAllParametersToDevice
        ' writes them.
        Dim packNumber As Integer = (CInt(RcvByte(2)) << 8) + RcvByte(3)
        Dim tireDiameterRatio As Integer = (CInt(RcvByte(4)) << 8) + RcvByte(5)
        ' A zero in either field is treated as not configured; otherwise the ratio is shown as a
        ' multiplier, for example 1069 / 1024 displays 1.04.
        If packNumber = 0 Or tireDiameterRatio = 0 Then
            MyMessageBox.Show("設定が書き込まれていないか、値が異常です", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        Else
            MyMessageBox.Show(
                "現在、ECUが認識する車速の " + (tireDiameterRatio / 1024).ToString("0.00") + " 倍の値をスピードメーターに出力しています" + vbNewLine +
                "(通信パック:" + packNumber.ToString + ")", "内部値確認",
                MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    Private Sub numDiameter_ValueChanged(sender As Object, e As EventArgs) Handles numDiameter.ValueChanged
        ' Any change, including one made by code, marks the values as not written.
        gChangedValueFlag = True
    End Sub

#End Region

End Class
