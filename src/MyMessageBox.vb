' Builds and shows a modal message dialog by hand in place of the standard message box, with an
' optional system icon, a word-wrapped message label and a row of result buttons. The
' four-argument Show scales its font from the active form's DPI and creates every control with
' that one font. It then sizes the client area from the label and icon and anchors the buttons to
' the bottom-right corner before calling ShowDialog. Buttons from NewButton close the form through
' their own DialogResult, while the OK and Cancel buttons set the form's result in click handlers.
' The three-argument overload forwards with OK as the button set.
Imports System.Drawing
Imports System.Windows.Forms

Public NotInheritable Class MyMessageBox
    ''' <summary>
    ''' The private constructor keeps the class from being instantiated, so it is reached only
    ''' through its shared methods.
    ''' </summary>
    Private Sub New()
    End Sub

    ' --- 4引数 ---
    Public Shared Function Show(message As String,
                                Optional title As String = "メッセージ",
                                Optional buttons As MessageBoxButtons = MessageBoxButtons.OK,
                                Optional icon As MessageBoxIcon = MessageBoxIcon.None) As DialogResult

        ' --- 自動スケール（軽め） ---
        Dim baseDpi As Single
        If Form.ActiveForm IsNot Nothing Then
            ' The active form's graphics supply its horizontal DPI, and Using disposes them
            ' straight after.
            Using g = Form.ActiveForm.CreateGraphics()
                baseDpi = g.DpiX
            End Using
        Else
            baseDpi = 96.0F
        End If

        ' The font grows by 20% of the DPI's excess over 96: at 144 DPI, scale = 1 + 48/96 × 0.2 =
        ' 1.1, giving an 11-point font; with no active form it stays at 10.
        Dim scale As Single = 1.0F + (baseDpi - 96.0F) / 96.0F * 0.2F
        Dim fontSize As Single = 10.0F * scale


        ' --- フォーム作成 ---
        ' The label and every button share msgFont, which is disposed after the form.
        Using msgFont As New Font("Meiryo UI", fontSize), frm As New Form()

            frm.Text = title
            frm.StartPosition = FormStartPosition.CenterScreen
            frm.FormBorderStyle = FormBorderStyle.FixedDialog
            frm.MaximizeBox = False
            frm.MinimizeBox = False
            frm.ShowInTaskbar = False

            ' アイコン
            Dim pic As New PictureBox()
            pic.SizeMode = PictureBoxSizeMode.AutoSize
            pic.Location = New Point(20, 20)

            ' Any other icon value, None included, leaves no image, and that decides both where
            ' the label goes and whether the picture box is added.
            Select Case icon
                Case MessageBoxIcon.Information : pic.Image = SystemIcons.Information.ToBitmap()
                Case MessageBoxIcon.Warning : pic.Image = SystemIcons.Warning.ToBitmap()
                Case MessageBoxIcon.Error : pic.Image = SystemIcons.Error.ToBitmap()
                Case MessageBoxIcon.Question : pic.Image = SystemIcons.Question.ToBitmap()
                Case Else : pic.Image = Nothing
            End Select

            ' メッセージ
            Dim lbl As New Label With {
            .Text = message,
            .Font = msgFont,
            .AutoSize = True,
            .MaximumSize = New Size(500, 0)
        }

            ' アイコンがある場合はその右に、ない場合は左端に配置
            If pic.Image IsNot Nothing Then
                ' The label starts 20 px to the right of the icon, level with its top.
                lbl.Location = New Point(pic.Right + 20, 20)
            Else
                lbl.Location = New Point(20, 20)
            End If


            ' ボタン
            Dim btnOK As New Button With {
            .Text = "OK",
            .Font = msgFont,
            .AutoSize = True
        }
            AddHandler btnOK.Click, Sub() frm.DialogResult = DialogResult.OK

            Dim btnCancel As New Button With {
            .Text = "キャンセル",
            .Font = msgFont,
            .AutoSize = True
        }
            AddHandler btnCancel.Click, Sub() frm.DialogResult = DialogResult.Cancel

            ' コントロール追加
            frm.Controls.Add(lbl)
            If pic.Image IsNot Nothing Then
                frm.Controls.Add(pic)
            End If

            ' クライアントサイズ（アイコンがない場合は余白を調整）
            Dim w As Integer = lbl.Width + 40
            If pic.Image IsNot Nothing Then 'アイコンを表示する場合はその幅を加味
                ' For example, a 32 px icon and a 300 px label give w = 32 + 300 + 60 = 392,
                ' against 340 for the label alone.
                w = pic.Width + lbl.Width + 60
            End If

            ' The height is the taller of label and icon plus 100 px, which leaves room for the
            ' button row and its margins.
            Dim h = Math.Max(lbl.Height, If(pic.Image IsNot Nothing, pic.Height, 0)) + 100

            Dim btnSpacing = 10
            Dim rightOffset = 20
            Dim bottomOffset = 20

            Select Case buttons
                Case MessageBoxButtons.OK
                    frm.Controls.Add(btnOK)
                    ' OK sits 20 px in from the right and bottom edges of the client area.
                    btnOK.Location = New Point(w - btnOK.Width - rightOffset, h - btnOK.Height - bottomOffset)

                    frm.AcceptButton = btnOK

                Case MessageBoxButtons.OKCancel
                    frm.Controls.Add(btnOK)
                    frm.Controls.Add(btnCancel)

                    btnCancel.Location = New Point(w - btnCancel.Width - rightOffset, h - btnCancel.Height - bottomOffset)
                    ' OK goes 10 px to the left of Cancel, on the same top edge.
                    btnOK.Location = New Point(btnCancel.Left - btnOK.Width - btnSpacing, btnCancel.Top)

                    frm.AcceptButton = btnOK
                    frm.CancelButton = btnCancel

                Case MessageBoxButtons.YesNo, MessageBoxButtons.YesNoCancel,
                     MessageBoxButtons.RetryCancel, MessageBoxButtons.AbortRetryIgnore
                    ' The buttons from left to right; each closes the form with its own result.
                    Dim row As Button()
                    Select Case buttons
                        Case MessageBoxButtons.YesNo
                            row = {NewButton("はい", DialogResult.Yes, msgFont), NewButton("いいえ", DialogResult.No, msgFont)}
                        Case MessageBoxButtons.YesNoCancel
                            row = {NewButton("はい", DialogResult.Yes, msgFont), NewButton("いいえ", DialogResult.No, msgFont), btnCancel}
                            ' Setting CancelButton makes Escape press Cancel.
                            frm.CancelButton = btnCancel
                        Case MessageBoxButtons.RetryCancel
                            row = {NewButton("再試行", DialogResult.Retry, msgFont), btnCancel}
                            frm.CancelButton = btnCancel
                        Case Else
                            row = {NewButton("中止", DialogResult.Abort, msgFont), NewButton("再試行", DialogResult.Retry, msgFont),
                                   NewButton("無視", DialogResult.Ignore, msgFont)}
                    End Select
                    frm.Controls.AddRange(row)

                    ' Placed from the right edge leftwards, as the OKCancel pair is, on a form widened
                    ' where the row is wider than the message.
                    w = Math.Max(w, row.Sum(Function(b) b.Width + btnSpacing) - btnSpacing + 40)
                    Dim x = w - rightOffset
                    For i = row.Length - 1 To 0 Step -1
                        ' Trace with two 80 px buttons on w = 392: x starts at 372, the right
                        ' button lands at 292, x becomes 282, and the left button lands at 202.
                        row(i).Location = New Point(x - row(i).Width, h - row(i).Height - bottomOffset)
                        x = row(i).Left - btnSpacing
                    Next

                    ' The leftmost button becomes the Enter default.
                    frm.AcceptButton = row(0)
            End Select

            frm.ClientSize = New Size(w, h)

            ' ShowDialog blocks until a button sets a result or the user closes the form.
            Dim result = frm.ShowDialog()
            ' The icon bitmap is a copy made for this box; disposing the form leaves it.
            If pic.Image IsNot Nothing Then pic.Image.Dispose()
            ' Returning inside Using still disposes both the form and the font.
            Return result
        End Using
    End Function

    ' 結果つきボタン（押すとその結果でフォームを閉じる）
    Private Shared Function NewButton(text As String, result As DialogResult, font As Font) As Button
        ' A button with a DialogResult closes a modal form with that result on click, so it needs
        ' no handler.
        Return New Button With {.Text = text, .Font = font, .AutoSize = True, .DialogResult = result}
    End Function

    ' --- 呼び出し用オーバーロード（3引数） ---
    Public Shared Function Show(message As String,
                                title As String,
                                icon As MessageBoxIcon) As DialogResult

        Return Show(message, title, MessageBoxButtons.OK, icon)

    End Function
End Class
