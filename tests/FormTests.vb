''' <summary>
''' These tests drive QuickDeliver.Form1 windows directly: they press buttons with PerformClick,
''' then pump the message loop until the expected text or enabled state appears. The shared
''' constructor starts KeyValueStore.Serve on a background thread and points the default web proxy
''' at it, so all tests in the class share one in-memory store. WaitUntil is the polling core.
''' AcceptDialog must be armed before a click that opens a modal file dialog, because the click does
''' not return until that dialog closes.
''' </summary>
Public Class FormTests
    ' Runs the store's stand-in on a free loopback port and sends the program's requests to it.
    Shared Sub New()
        ' Binding to port 0 lets the system pick a free loopback port, and the listener is stopped
        ' at once so Serve can take the same number.
        Dim free As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        free.Start()
        Dim port As Integer = CType(free.LocalEndpoint, Net.IPEndPoint).Port
        free.Stop()
        ' IsBackground lets the test process exit even though Serve never returns.
        Dim server As New Threading.Thread(Sub() KeyValueStore.Serve(port)) With {.IsBackground = True}
        server.Start()
        ' Requests that use the default proxy send their full URL to Serve, which reads only the
        ' query string.
        Net.WebRequest.DefaultWebProxy = New Net.WebProxy("http://127.0.0.1:" & port)
    End Sub

    Shared Sub WaitUntil(condition As Func(Of Boolean))
        ' Each wait is capped at sixty seconds, and Assert.True fails the test once that has
        ' passed.
        Dim deadline As Date = Now.AddSeconds(60)
        Do Until condition()
            Assert.True(Now < deadline, "timed out")
            ' DoEvents runs queued UI messages, timer ticks and worker callbacks on this thread
            ' while it polls.
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    ' A dialog or message box that the program has open.
    Shared Function OpenDialog() As Form
        ' Any open form that is not a Form1 counts as the dialog, and Nothing means only Form1
        ' windows are open.
        Return Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) TypeOf f IsNot QuickDeliver.Form1)
    End Function

    ' Each worker ends in a message box: wait for it, close it, and let the worker finish.
    Shared Sub CloseMessageBox(worker As ComponentModel.BackgroundWorker)
        WaitUntil(Function() OpenDialog() IsNot Nothing)
        Dim box As Form = OpenDialog()
        ' Invoke runs Close on the thread that owns the box.
        box.Invoke(New MethodInvoker(AddressOf box.Close))
        WaitUntil(Function() Not worker.IsBusy)
        Application.DoEvents()
    End Sub

    ' Accepts the file dialog that the next click opens, as it stands.
    Shared Sub AcceptDialog()
        ' The timer ticks on the UI thread even inside the modal loop the click starts, and it
        ' stops after pressing the first dialog's AcceptButton it finds.
        Dim accept As New Timer With {.Interval = 100, .Enabled = True}
        AddHandler accept.Tick, Sub()
                                    If OpenDialog() Is Nothing Then Return
                                    accept.Stop()
                                    CType(OpenDialog().AcceptButton, Button).PerformClick()
                                End Sub
    End Sub

    Shared Sub Check(form As QuickDeliver.Form1)
        ' The refresh counts as finished once RefreshInfo is enabled again.
        form.TabControl1.SelectedTab = form.TabPage2
        form.RefreshInfo.PerformClick()
        WaitUntil(Function() form.RefreshInfo.Enabled)
    End Sub

    <Fact>
    Sub StartOpensMainWindow()
        Using form As New QuickDeliver.Form1
            form.Show()
            Assert.Equal("文件传输助手", form.Text)
            Assert.False(form.SendNow.Enabled)
            Assert.False(form.ReceiveFile.Enabled)
        End Using
    End Sub

    <Fact>
    Sub SendCheckAndReceiveAFile()
        ' Workers started from this thread post their completion back here, where WaitUntil pumps
        ' it.
        Threading.SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext)
        Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
        IO.Directory.CreateDirectory(folder)
        Dim sent As String = IO.Path.Combine(folder, "sent.bin")
        Dim bytes(4999) As Byte
        For i = 0 To bytes.Length - 1
            bytes(i) = CByte((i * 7) Mod 256)
        Next
        IO.File.WriteAllBytes(sent, bytes)
        Dim base64 As String = Convert.ToBase64String(bytes)
        Assert.True(base64.Contains("+") AndAlso base64.Contains("/") AndAlso base64.Length > 512)
        Using sender As New QuickDeliver.Form1, receiver As New QuickDeliver.Form1
            sender.Show()
            ' The random folder name keeps this test's key apart from others in the shared store.
            sender.ReceiverName.Text = "test_" & IO.Path.GetFileName(folder)
            receiver.Show()
            receiver.ReceiverName.Text = sender.ReceiverName.Text
            Check(receiver)
            Assert.False(receiver.ReceiveFile.Enabled)

            sender.CurrentFileName = sent
            sender.Description.Text = "测试文件 A&B #1+1"
            sender.SendNow.PerformClick()
            CloseMessageBox(sender.FileSender)

            Check(receiver)
            Assert.Equal("新文件：测试文件 A&B #1+1", receiver.CurrentFileReceiving.Text)
            Assert.True(receiver.ReceiveFile.Enabled)
            Assert.Equal("sent.bin", receiver.Saver.FileName)

            ' Save into another folder.
            receiver.Saver.InitialDirectory = IO.Directory.CreateDirectory(IO.Path.Combine(folder, "received")).FullName
            ' The store can't be reached: the receiver says so and 接收文件 can be pressed again.
            Dim store As Net.IWebProxy = Net.WebRequest.DefaultWebProxy
            ' Loopback port 1 normally refuses connections, so the receive fails.
            Net.WebRequest.DefaultWebProxy = New Net.WebProxy("http://127.0.0.1:1")
            AcceptDialog()
            receiver.ReceiveFile.PerformClick()
            WaitUntil(Function() receiver.StatusText.Text.StartsWith("接收失败："))
            Assert.True(receiver.ReceiveFile.Enabled)
            Net.WebRequest.DefaultWebProxy = store
            AcceptDialog()
            receiver.ReceiveFile.PerformClick()
            CloseMessageBox(receiver.FileReceiver)
            Assert.Equal(bytes, IO.File.ReadAllBytes(IO.Path.Combine(folder, "received", "sent.bin")))

            Check(receiver)
            ' Once the file is received, a refresh finds nothing pending.
            Assert.False(receiver.ReceiveFile.Enabled)

            ' The file is gone when 发送 is pressed: the sender says so.
            sender.Description.Text = "又一个"
            ' The file is deleted after being chosen, so the send fails on reading it.
            IO.File.Delete(sent)
            sender.SendNow.PerformClick()
            WaitUntil(Function() sender.StatusText.Text.StartsWith("发送失败："))
        End Using
    End Sub

    <Fact>
    Sub SendNeedsAFileAndADescription()
        Dim folder As String = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())).FullName
        IO.File.WriteAllText(IO.Path.Combine(folder, "chosen.txt"), "x")
        Using form As New QuickDeliver.Form1
            form.Show()
            form.Opener.InitialDirectory = folder
            form.Opener.FileName = "chosen.txt"
            AcceptDialog()
            ' Opener was preset to chosen.txt, so accepting it sets CurrentFileName without
            ' typing.
            form.FileBrowse.PerformClick()
            Assert.Equal(IO.Path.Combine(folder, "chosen.txt"), form.CurrentFileName)
            ' SendNow needs both a file and a non-empty description.
            Assert.False(form.SendNow.Enabled)
            form.Description.Text = "描述"
            Assert.True(form.SendNow.Enabled)
            form.Description.Text = ""
            Assert.False(form.SendNow.Enabled)
        End Using
    End Sub
End Class
