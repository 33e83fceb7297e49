<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form はコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.SerialPort1 = New ZylSoft.Serial.SerialPort(Me.components)
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.ファイルFToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.設定を開くOToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.上書き保存SToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.名前をつけて保存AToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.終了XToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.編集EToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.切り取りToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.コピーCToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.貼り付けPToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.通信CToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.接続RToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.書込WToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ヘルプHToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.バージョン情報ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cbCarType = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.numDiameter = New System.Windows.Forms.NumericUpDown()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.rbDiameterOEM = New System.Windows.Forms.RadioButton()
        Me.rbDiameterChanging = New System.Windows.Forms.RadioButton()
        Me.MenuStrip1.SuspendLayout()
        CType(Me.numDiameter, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.Filter = "設定ファイル|*.qcf"
        Me.SaveFileDialog1.Title = "名前をつけて保存"
        '
        'SerialPort1
        '
        Me.SerialPort1.AutoReceive = False
        Me.SerialPort1.AutoReconnect = False
        Me.SerialPort1.AutoReconnectCheckInterval = 500
        Me.SerialPort1.BaudRate = CType(19200UI, ZylSoft.Serial.SerialBaudRate)
        Me.SerialPort1.CloseWhenLineStatusIsZero = False
        Me.SerialPort1.CustomBaudRate = 0UI
        Me.SerialPort1.CustomPortName = "port1"
        Me.SerialPort1.DataWidth = CType(8, ZylSoft.Serial.SerialDataWidth)
        Me.SerialPort1.Delay = 100
        Me.SerialPort1.DiscardNulls = False
        Me.SerialPort1.DsrSensitivity = False
        Me.SerialPort1.EnableDtrOnOpen = False
        Me.SerialPort1.EnableRtsOnOpen = False
        Me.SerialPort1.EofChar = 26UI
        Me.SerialPort1.ErrorChar = 0UI
        Me.SerialPort1.EvtChar = 26UI
        Me.SerialPort1.HardwareFlowControl = ZylSoft.Serial.SerialHardwareFlowControl.None
        Me.SerialPort1.IdleInterval = 0
        Me.SerialPort1.InputBuffer = 1000
        Me.SerialPort1.Interval = 100
        Me.SerialPort1.LogDateTime = False
        Me.SerialPort1.LogFile = ""
        Me.SerialPort1.LogInput = False
        Me.SerialPort1.MaxLineLength = 0
        Me.SerialPort1.MinCheckDisconnectedInterval = 100
        Me.SerialPort1.NeedSynchronization = False
        Me.SerialPort1.NewLine = Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.SerialPort1.OutputBuffer = 1000
        Me.SerialPort1.PacketSize = CType(0UI, UInteger)
        Me.SerialPort1.ParityBits = ZylSoft.Serial.SerialParityBits.None
        Me.SerialPort1.ParityCheck = False
        Me.SerialPort1.Port = CType(0, ZylSoft.Serial.SerialCommPort)
        Me.SerialPort1.Priority = System.Threading.ThreadPriority.Normal
        Me.SerialPort1.ReadIntervalTimeout = 0UI
        Me.SerialPort1.ReadTotalTimeoutConstant = 0UI
        Me.SerialPort1.ReadTotalTimeoutMultiplier = 0UI
        Me.SerialPort1.ReplaceParityErrors = False
        Me.SerialPort1.SkipSetupFailed = True
        Me.SerialPort1.SoftwareFlowControl = ZylSoft.Serial.SerialSoftwareFlowControl.None
        Me.SerialPort1.StopBits = CType(0, ZylSoft.Serial.SerialStopBits)
        Me.SerialPort1.TxContinueOnXoff = True
        Me.SerialPort1.WriteTotalTimeoutConstant = 1000
        Me.SerialPort1.WriteTotalTimeoutMultiplier = 100
        Me.SerialPort1.XoffChar = 19UI
        Me.SerialPort1.XoffLim = CType(1US, UShort)
        Me.SerialPort1.XonChar = 17UI
        Me.SerialPort1.XonLim = CType(0US, UShort)
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Font = New System.Drawing.Font("Meiryo UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.MenuStrip1.GripMargin = New System.Windows.Forms.Padding(2, 2, 0, 2)
        Me.MenuStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ファイルFToolStripMenuItem, Me.編集EToolStripMenuItem, Me.通信CToolStripMenuItem, Me.ヘルプHToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Padding = New System.Windows.Forms.Padding(10, 3, 0, 3)
        Me.MenuStrip1.Size = New System.Drawing.Size(568, 33)
        Me.MenuStrip1.TabIndex = 1
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'ファイルFToolStripMenuItem
        '
        Me.ファイルFToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.設定を開くOToolStripMenuItem, Me.上書き保存SToolStripMenuItem, Me.名前をつけて保存AToolStripMenuItem, Me.ToolStripMenuItem1, Me.終了XToolStripMenuItem})
        Me.ファイルFToolStripMenuItem.Name = "ファイルFToolStripMenuItem"
        Me.ファイルFToolStripMenuItem.Size = New System.Drawing.Size(103, 27)
        Me.ファイルFToolStripMenuItem.Text = "ファイル(&F)"
        '
        '設定を開くOToolStripMenuItem
        '
        Me.設定を開くOToolStripMenuItem.Enabled = False
        Me.設定を開くOToolStripMenuItem.Name = "設定を開くOToolStripMenuItem"
        Me.設定を開くOToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.設定を開くOToolStripMenuItem.Size = New System.Drawing.Size(289, 34)
        Me.設定を開くOToolStripMenuItem.Text = "開く(&O)..."
        '
        '上書き保存SToolStripMenuItem
        '
        Me.上書き保存SToolStripMenuItem.Enabled = False
        Me.上書き保存SToolStripMenuItem.Name = "上書き保存SToolStripMenuItem"
        Me.上書き保存SToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.上書き保存SToolStripMenuItem.Size = New System.Drawing.Size(289, 34)
        Me.上書き保存SToolStripMenuItem.Text = "上書き保存(&S)"
        '
        '名前をつけて保存AToolStripMenuItem
        '
        Me.名前をつけて保存AToolStripMenuItem.Enabled = False
        Me.名前をつけて保存AToolStripMenuItem.Name = "名前をつけて保存AToolStripMenuItem"
        Me.名前をつけて保存AToolStripMenuItem.Size = New System.Drawing.Size(289, 34)
        Me.名前をつけて保存AToolStripMenuItem.Text = "名前をつけて保存(&A)..."
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(286, 6)
        '
        '終了XToolStripMenuItem
        '
        Me.終了XToolStripMenuItem.Name = "終了XToolStripMenuItem"
        Me.終了XToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.F4), System.Windows.Forms.Keys)
        Me.終了XToolStripMenuItem.Size = New System.Drawing.Size(289, 34)
        Me.終了XToolStripMenuItem.Text = "終了(X)"
        '
        '編集EToolStripMenuItem
        '
        Me.編集EToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.切り取りToolStripMenuItem, Me.コピーCToolStripMenuItem, Me.貼り付けPToolStripMenuItem})
        Me.編集EToolStripMenuItem.Name = "編集EToolStripMenuItem"
        Me.編集EToolStripMenuItem.Size = New System.Drawing.Size(89, 27)
        Me.編集EToolStripMenuItem.Text = "編集(&E)"
        '
        '切り取りToolStripMenuItem
        '
        Me.切り取りToolStripMenuItem.Enabled = False
        Me.切り取りToolStripMenuItem.Name = "切り取りToolStripMenuItem"
        Me.切り取りToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys)
        Me.切り取りToolStripMenuItem.Size = New System.Drawing.Size(266, 34)
        Me.切り取りToolStripMenuItem.Text = "切り取り(&X)"
        '
        'コピーCToolStripMenuItem
        '
        Me.コピーCToolStripMenuItem.Enabled = False
        Me.コピーCToolStripMenuItem.Name = "コピーCToolStripMenuItem"
        Me.コピーCToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.コピーCToolStripMenuItem.Size = New System.Drawing.Size(266, 34)
        Me.コピーCToolStripMenuItem.Text = "コピー(&C)"
        '
        '貼り付けPToolStripMenuItem
        '
        Me.貼り付けPToolStripMenuItem.Enabled = False
        Me.貼り付けPToolStripMenuItem.Name = "貼り付けPToolStripMenuItem"
        Me.貼り付けPToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.貼り付けPToolStripMenuItem.Size = New System.Drawing.Size(266, 34)
        Me.貼り付けPToolStripMenuItem.Text = "貼り付け(&P)"
        '
        '通信CToolStripMenuItem
        '
        Me.通信CToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.接続RToolStripMenuItem, Me.書込WToolStripMenuItem})
        Me.通信CToolStripMenuItem.Name = "通信CToolStripMenuItem"
        Me.通信CToolStripMenuItem.Size = New System.Drawing.Size(90, 27)
        Me.通信CToolStripMenuItem.Text = "通信(&C)"
        '
        '接続RToolStripMenuItem
        '
        Me.接続RToolStripMenuItem.Name = "接続RToolStripMenuItem"
        Me.接続RToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.R), System.Windows.Forms.Keys)
        Me.接続RToolStripMenuItem.Size = New System.Drawing.Size(283, 34)
        Me.接続RToolStripMenuItem.Text = "内部確認(&R)"
        '
        '書込WToolStripMenuItem
        '
        Me.書込WToolStripMenuItem.Name = "書込WToolStripMenuItem"
        Me.書込WToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.W), System.Windows.Forms.Keys)
        Me.書込WToolStripMenuItem.Size = New System.Drawing.Size(283, 34)
        Me.書込WToolStripMenuItem.Text = "書き込み(&W)"
        '
        'ヘルプHToolStripMenuItem
        '
        Me.ヘルプHToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.バージョン情報ToolStripMenuItem})
        Me.ヘルプHToolStripMenuItem.Name = "ヘルプHToolStripMenuItem"
        Me.ヘルプHToolStripMenuItem.Size = New System.Drawing.Size(99, 27)
        Me.ヘルプHToolStripMenuItem.Text = "ヘルプ(&H)"
        '
        'バージョン情報ToolStripMenuItem
        '
        Me.バージョン情報ToolStripMenuItem.Name = "バージョン情報ToolStripMenuItem"
        Me.バージョン情報ToolStripMenuItem.Size = New System.Drawing.Size(241, 34)
        Me.バージョン情報ToolStripMenuItem.Text = "バージョン情報(&A)"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.Filter = "設定ファイル|*.qcf"
        Me.OpenFileDialog1.Title = "設定を開く"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Meiryo UI", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 58)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(52, 25)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "車種"
        '
        'cbCarType
        '
        Me.cbCarType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbCarType.Font = New System.Drawing.Font("Meiryo UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cbCarType.FormattingEnabled = True
        Me.cbCarType.Location = New System.Drawing.Point(74, 53)
        Me.cbCarType.Name = "cbCarType"
        Me.cbCarType.Size = New System.Drawing.Size(471, 36)
        Me.cbCarType.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Meiryo UI", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.Location = New System.Drawing.Point(12, 162)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(228, 25)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "駆動輪のタイヤ外径(mm)"
        '
        'numDiameter
        '
        Me.numDiameter.Font = New System.Drawing.Font("Meiryo UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.numDiameter.Location = New System.Drawing.Point(252, 158)
        Me.numDiameter.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.numDiameter.Minimum = New Decimal(New Integer() {500, 0, 0, 0})
        Me.numDiameter.Name = "numDiameter"
        Me.numDiameter.Size = New System.Drawing.Size(120, 35)
        Me.numDiameter.TabIndex = 4
        Me.numDiameter.Value = New Decimal(New Integer() {690, 0, 0, 0})
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Meiryo UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.Location = New System.Drawing.Point(12, 208)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(500, 23)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "外径はタイヤメーカーのカタログ・インターネットサイトに記載されています"
        '
        'Button1
        '
        Me.Button1.Font = New System.Drawing.Font("Meiryo UI", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button1.Location = New System.Drawing.Point(399, 262)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(146, 42)
        Me.Button1.TabIndex = 5
        Me.Button1.Text = "書き込み"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'rbDiameterOEM
        '
        Me.rbDiameterOEM.AutoSize = True
        Me.rbDiameterOEM.Font = New System.Drawing.Font("Meiryo UI", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.rbDiameterOEM.Location = New System.Drawing.Point(210, 110)
        Me.rbDiameterOEM.Name = "rbDiameterOEM"
        Me.rbDiameterOEM.Size = New System.Drawing.Size(216, 29)
        Me.rbDiameterOEM.TabIndex = 3
        Me.rbDiameterOEM.Text = "純正外径サイズに戻す"
        Me.rbDiameterOEM.UseVisualStyleBackColor = True
        '
        'rbDiameterChanging
        '
        Me.rbDiameterChanging.AutoSize = True
        Me.rbDiameterChanging.Checked = True
        Me.rbDiameterChanging.Font = New System.Drawing.Font("Meiryo UI", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.rbDiameterChanging.Location = New System.Drawing.Point(17, 110)
        Me.rbDiameterChanging.Name = "rbDiameterChanging"
        Me.rbDiameterChanging.Size = New System.Drawing.Size(164, 29)
        Me.rbDiameterChanging.TabIndex = 2
        Me.rbDiameterChanging.TabStop = True
        Me.rbDiameterChanging.Text = "外径を変更する"
        Me.rbDiameterChanging.UseVisualStyleBackColor = True
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(144.0!, 144.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(568, 327)
        Me.Controls.Add(Me.rbDiameterChanging)
        Me.Controls.Add(Me.rbDiameterOEM)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.numDiameter)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cbCarType)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Font = New System.Drawing.Font("Meiryo UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
        Me.MaximizeBox = False
        Me.MinimumSize = New System.Drawing.Size(590, 383)
        Me.Name = "Form1"
        Me.Text = "EVVEREN Connector"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        CType(Me.numDiameter, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents SaveFileDialog1 As SaveFileDialog
    Friend WithEvents SerialPort1 As ZylSoft.Serial.SerialPort
    Friend WithEvents MenuStrip1 As MenuStrip
    Friend WithEvents ファイルFToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents 設定を開くOToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents 上書き保存SToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents 名前をつけて保存AToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As ToolStripSeparator
    Friend WithEvents 終了XToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents 編集EToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents 切り取りToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents コピーCToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents 貼り付けPToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents 通信CToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents 接続RToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents 書込WToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ヘルプHToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents バージョン情報ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Label1 As Label
    Friend WithEvents cbCarType As ComboBox
    Friend WithEvents Label2 As Label
    Friend WithEvents numDiameter As NumericUpDown
    Friend WithEvents Label3 As Label
    Friend WithEvents Button1 As Button
    Friend WithEvents rbDiameterOEM As RadioButton
    Friend WithEvents rbDiameterChanging As RadioButton
End Class
