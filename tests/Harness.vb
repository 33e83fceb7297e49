Imports System.IO
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Opens Form1 as the program does, after storing the settings it starts from.</summary>
Module Harness
    Function OpenForm1(Optional lastCarType As Integer = 0, Optional diameterSelect As Integer = 0,
                       Optional changedDiameter As Integer = 720) As Form1
        Global.BeldeLio.My.Settings.lastCarType = lastCarType
        Global.BeldeLio.My.Settings.diameterSelect = diameterSelect
        Global.BeldeLio.My.Settings.changedDiameter = changedDiameter
        Global.BeldeLio.My.Settings.Save()
        Dim form As New Form1()
        form.Show()
        Return form
    End Function

    ''' <summary>
    ''' Runs action, pressing the button named answer on every modal dialog it shows. Returns the
    ''' text of each dialog's labels, one string a dialog.
    ''' </summary>
    Function Answering(answer As String, action As Action) As List(Of String)
        Dim shown As New List(Of String)
        Using timer As New Windows.Forms.Timer With {.Interval = 50}
            AddHandler timer.Tick,
                Sub()
                    For Each dialog In Application.OpenForms.Cast(Of Form)().ToList()
                        If dialog.Modal AndAlso dialog.DialogResult = DialogResult.None Then
                            shown.Add(String.Join(" ", dialog.Controls.OfType(Of Label)().Select(Function(l) l.Text)))
                            dialog.Controls.OfType(Of Button)().First(Function(b) b.Text = answer).PerformClick()
                        End If
                    Next
                End Sub
            timer.Start()
            action()
        End Using
        Return shown
    End Function
End Module

''' <summary>
''' A pseudo-terminal pair (socat): the program's end is listed by the setupapi stand-in as
''' "USB-SERIAL CH340 (COM3)" in the folder that SETUPAPI_DEVICE_DIR names, and the unit's end is
''' served by Serve.
''' </summary>
Class UnitLink
    Implements IDisposable

    ReadOnly folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    ReadOnly device As String = Path.Combine(Environment.GetEnvironmentVariable("SETUPAPI_DEVICE_DIR"), "USB-SERIAL CH340 (COM3)")
    ReadOnly socat As Process
    ''' <summary>Every request that reached the unit's end.</summary>
    Public ReadOnly Requests As New List(Of Byte())

    Sub New(Optional withDevice As Boolean = True)
        Directory.CreateDirectory(folder)
        Directory.CreateDirectory(Path.GetDirectoryName(device))
        If Not withDevice Then Return
        socat = Process.Start("socat", $"pty,raw,echo=0,link={folder}/unit pty,raw,echo=0,link={folder}/ch340")
        While Not (File.Exists(folder & "/unit") AndAlso File.Exists(folder & "/ch340"))
            Thread.Sleep(20)
        End While
        Process.Start("ln", $"-s {folder}/ch340 ""{device}""").WaitForExit()
    End Sub

    ''' <summary>Serves the unit's end with answer, or with the stand-in unit's own answers.</summary>
    Sub Serve(Optional answer As Func(Of Byte(), Byte()) = Nothing)
        If answer Is Nothing Then answer = AddressOf Global.Unit.Device.Answer
        Dim serving As New Thread(
            Sub()
                Try
                    Global.Unit.Device.Serve(folder & "/unit",
                        Function(request)
                            SyncLock Requests
                                Requests.Add(CType(request.Clone(), Byte()))
                            End SyncLock
                            Return answer(request)
                        End Function)
                Catch ex As Exception
                    ' The link was closed under the reader.
                End Try
            End Sub) With {.IsBackground = True}
        serving.Start()
    End Sub

    Sub Dispose() Implements IDisposable.Dispose
        If socat IsNot Nothing Then
            socat.Kill()
            socat.WaitForExit()
            File.Delete(device)
        End If
        Directory.Delete(folder, True)
    End Sub
End Class
