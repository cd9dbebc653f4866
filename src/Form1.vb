''' <summary>
''' Transfers a file between machines through a remote key-value web service: the sender
''' base64-encodes the chosen file, cuts the text into 256-character pieces and stores each under a
''' key prefixed with the receiver name, and the receiver reads the pieces back and writes the
''' decoded bytes. The three background workers do all network calls off the UI thread:
''' UpdateChecker reads the pending-file details, FileSender uploads and FileReceiver downloads. The
''' "_hasupdate" key works as a handshake: sending sets it to "0", which the checker reads as a file
''' waiting, and receiving sets it to "1" after the file is written. Worker results reach the UI
''' through the form's properties, set in DoWork and read in RunWorkerCompleted.
''' </summary>
Public Class Form1

    Private _CurrentFileName As String = ""
    Public ReadOnly Property PrefixURL As String = "http://tinywebdb.appinventor.space/api?user=demo_user&secret=YOUR_SECRET&action="
    Public Property CurrentFileName As String
        Get
            Return _CurrentFileName
        End Get
        Set(value As String)
            _CurrentFileName = value
            ' The setter also shows the path in the label, so assign through the property rather
            ' than the backing field.
            CurrentFile.Text = value
        End Set
    End Property
    Public ReadOnly Property MachineID As String
        Get
            ' Read from worker threads, so the label read is marshalled to the UI thread with
            ' Invoke, since controls may only be touched there.
            If InvokeRequired Then Return Invoke(New Func(Of String)(Function() ReceiverName.Text))
            Return ReceiverName.Text
        End Get
    End Property
    Public Property NewFileDescription As String
    Public Property NewFileName As String
    Public Property HasUpdate As Boolean

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Public Sub UpdateKeyValue(Key As String, Value As String)
        ' Both key and value are percent-encoded so characters such as '&', '=' and '+' are not
        ' taken as query syntax.
        Dim url As String = PrefixURL & "update&tag=" & Uri.EscapeDataString(Key) & "&value=" & Uri.EscapeDataString(Value)
        MakeWebRequest(url, "GET")
    End Sub

    Public Function GetKeyValue(Key As String) As String
        Dim url As String = PrefixURL & "get&tag=" & Uri.EscapeDataString(Key)
        Dim result As String = MakeWebRequest(url, "GET")
        Try
            ' Strips the outer characters, splits once on the first ':' (colons inside the value
            ' are kept), trims and drops the surrounding quotes; e.g. {"k": "abc"} becomes "k":
            ' "abc", then "abc", then abc. Any other shape fails here and is rethrown with the raw
            ' response as the message.
            Return Trim(Split(result.Remove(result.Length - 1).Remove(0, 1), ":", 2)(1)).Remove(0, 1).Remove(Trim(Split(result.Remove(result.Length - 1).Remove(0, 1), ":", 2)(1)).Remove(0, 1).Length - 1)
        Catch ex As Exception
            Throw New IO.InvalidDataException(result, ex)
        End Try
    End Function

    Public Function MakeWebRequest(url As String, method As String) As String
        Dim request As Net.WebRequest = Net.WebRequest.Create(url)
        request.Method = method
        ' Both the reader and the response are disposed even though Return leaves the block; the
        ' body is always decoded as UTF-8.
        Using response As Net.WebResponse = request.GetResponse(), reader As New IO.StreamReader(response.GetResponseStream(), System.Text.Encoding.UTF8)
            Return reader.ReadToEnd()
        End Using
    End Function

    Public Function ToBase64(FileName As String) As String
        Return Convert.ToBase64String(My.Computer.FileSystem.ReadAllBytes(FileName))
    End Function

    Public Sub FromBase64(base64 As String, FileName As String)
        My.Computer.FileSystem.WriteAllBytes(FileName, Convert.FromBase64String(base64), False)
    End Sub

    Public Sub SaveData(Data As String, FileName As String)
        My.Computer.FileSystem.WriteAllText(FileName, Data, False)
    End Sub

    Public Function SplitData(Data As String, Length As Integer) As List(Of String)
        Dim list As New List(Of String)
        ' Example: 600 characters with Length 256 give i = 0, 256, 512 and pieces of 256, 256 and
        ' 88; empty data gives an empty list.
        For i = 0 To Data.Length - 1 Step Length
            list.Add(Data.Substring(i, Math.Min(Length, Data.Length - i)))
        Next
        Return list
    End Function

    Public Sub UpdateSubmitLayout()
        ' Sending is allowed only when an existing file is chosen and the description is not
        ' blank.
        If Not Trim(CurrentFileName) = "" AndAlso My.Computer.FileSystem.FileExists(CurrentFileName) AndAlso Not Trim(Description.Text) = "" Then
            SendNow.Enabled = True
        Else
            SendNow.Enabled = False
        End If
    End Sub

    Private Sub Description_TextChanged(sender As Object, e As EventArgs) Handles Description.TextChanged
        UpdateSubmitLayout()
    End Sub

    Private Sub FileBrowse_Click(sender As Object, e As EventArgs) Handles FileBrowse.Click
        If Opener.ShowDialog() = DialogResult.OK Then
            CurrentFileName = Opener.FileName
            UpdateSubmitLayout()
        End If
    End Sub

    Private Sub FileSender_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles FileSender.DoWork
        Dim base64 As String = ToBase64(CurrentFileName)
        SaveData(base64, "D:\base64sending.txt")
        Dim list As List(Of String) = SplitData(base64, 256)
        ' Keys are written in this order: flag, description, piece count, file name, then the
        ' pieces numbered from 0.
        UpdateKeyValue(MachineID & "_hasupdate", "0")
        UpdateKeyValue(MachineID & "_info", e.Argument)
        UpdateKeyValue(MachineID & "_uplen", list.Count)
        Dim s As String = CurrentFileName
        ' When the path holds no separator, LastIndexOf returns -1 and the whole string is kept as
        ' the name.
        Dim i As Integer = s.LastIndexOf(IO.Path.DirectorySeparatorChar)
        s = s.Substring(i + 1)
        UpdateKeyValue(MachineID & "_fn", s)
        For i = 0 To list.Count - 1
            ' With 4 pieces this reports 0, 25, 50 and 75, then 100 once the loop ends.
            FileSender.ReportProgress(CInt(i * 100 / list.Count))
            UpdateKeyValue(MachineID & "_" & i, list(i))
        Next
        FileSender.ReportProgress(100)
        Call MsgBox("发送成功！", vbOKOnly + vbInformation)
    End Sub

    Private Sub FileReceiver_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles FileReceiver.DoWork
        ' Val yields 0 for a non-numeric count, so the loop is then skipped.
        Dim len As Integer = Val(GetKeyValue(MachineID & "_uplen"))
        Dim SB As New Text.StringBuilder
        For i = 0 To len - 1
            ' The download fills 0 to 49 percent; later steps report 70, 90 and 100. With 4
            ' pieces: 0, 12, 25, 38.
            FileReceiver.ReportProgress(CInt(i * 50 / len))
            SB.Append(GetKeyValue(MachineID & "_" & i))
        Next
        ' Base64 never contains spaces, so any space in the joined text is read back as the '+' it
        ' stood for.
        SB.Replace(" ", "+")
        Dim base64 As String = SB.ToString
        SaveData(base64, "D:\base64decoding.txt")
        FileReceiver.ReportProgress(70)
        FromBase64(base64, e.Argument)
        FileReceiver.ReportProgress(90)
        ' Marks the file as taken, so the next check reports nothing pending.
        UpdateKeyValue(MachineID & "_hasupdate", "1")
        FileReceiver.ReportProgress(100)
        Call MsgBox("接收成功！", vbOKOnly + vbInformation)
    End Sub

    Private Sub SendNow_Click(sender As Object, e As EventArgs) Handles SendNow.Click
        StatusText.Text = "请稍等..."
        ' The description goes in as the argument so the worker needs no control access; the
        ' button comes back through UpdateSubmitLayout on failure or after the file or description
        ' changes.
        FileSender.RunWorkerAsync(Description.Text)
        SendNow.Enabled = False
    End Sub

    Private Sub FileSender_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles FileSender.ProgressChanged
        ProgressStatus.Value = e.ProgressPercentage
        If e.ProgressPercentage >= 100 Then
            StatusText.Text = "就绪"
        Else
            StatusText.Text = "请稍等... (" & e.ProgressPercentage & " %)"
        End If
    End Sub

    Private Sub FileSender_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles FileSender.RunWorkerCompleted
        ' On success nothing is re-enabled here.
        If e.Error IsNot Nothing Then
            StatusText.Text = "发送失败：" & e.Error.Message
            UpdateSubmitLayout()
        End If
    End Sub

    Private Sub RefreshInfo_Click(sender As Object, e As EventArgs) Handles RefreshInfo.Click
        RefreshInfo.Enabled = False
        ' The check gives no progress reports, so a marquee is shown until it completes.
        ProgressStatus.Style = ProgressBarStyle.Marquee
        StatusText.Text = "检查更新..."
        UpdateChecker.RunWorkerAsync()
    End Sub

    Private Sub ReceiveFile_Click(sender As Object, e As EventArgs) Handles ReceiveFile.Click
        If Saver.ShowDialog() = DialogResult.OK Then
            StatusText.Text = "请稍等..."
            FileReceiver.RunWorkerAsync(Saver.FileName)
            ReceiveFile.Enabled = False
        End If
    End Sub

    Private Sub FileReceiver_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles FileReceiver.ProgressChanged
        ProgressStatus.Value = e.ProgressPercentage
        If e.ProgressPercentage >= 100 Then
            StatusText.Text = "就绪"
        Else
            StatusText.Text = "请稍等... (" & e.ProgressPercentage & " %)"
        End If
    End Sub

    Private Sub FileReceiver_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles FileReceiver.RunWorkerCompleted
        If e.Error IsNot Nothing Then
            StatusText.Text = "接收失败：" & e.Error.Message
            ReceiveFile.Enabled = True
        End If
    End Sub

    Private Sub UpdateChecker_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles UpdateChecker.DoWork
        ' A failed request throws and leaves the properties holding the previous check's values.
        If GetKeyValue(MachineID & "_hasupdate") = "0" Then
            'has update
            NewFileDescription = "新文件：" & GetKeyValue(MachineID & "_info")
            NewFileName = GetKeyValue(MachineID & "_fn")
            HasUpdate = True
        Else
            ' NewFileName is not cleared, so the save dialog keeps the last offered name.
            NewFileDescription = ""
            HasUpdate = False
        End If
    End Sub

    Private Sub UpdateChecker_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles UpdateChecker.RunWorkerCompleted
        ' Runs on the UI thread after DoWork, so the properties it set can be applied to controls
        ' here.
        CurrentFileReceiving.Text = NewFileDescription
        Saver.FileName = NewFileName
        ReceiveFile.Enabled = HasUpdate
        StatusText.Text = If(e.Error Is Nothing, "就绪", "检查更新失败：" & e.Error.Message)
        ProgressStatus.Style = ProgressBarStyle.Blocks
        RefreshInfo.Enabled = True
    End Sub
End Class
