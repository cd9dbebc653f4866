' Stand-in for the web key-value store that Form1.PrefixURL names, which can't be reached here.
' Values are kept in memory. It answers on the port given on its command line, taking requests
' sent to it as a proxy (the full URL in the request line): start the program with
' http_proxy=http://127.0.0.1:PORT. action=update&tag=K&value=V keeps V under K;
' action=get&tag=K answers {"K": "V"}, V being "" for a key never set.
Public Module KeyValueStore
    Private ReadOnly Values As New Dictionary(Of String, String)

    Public Sub Main(args As String())
        Serve(CInt(args(0)))
    End Sub

    Public Sub Serve(Port As Integer)
        Dim listener As New Net.HttpListener
        listener.Prefixes.Add("http://+:" & Port & "/")
        listener.Start()
        Do
            Dim context As Net.HttpListenerContext = listener.GetContext()
            Dim query = Web.HttpUtility.ParseQueryString(context.Request.Url.Query, System.Text.Encoding.UTF8)
            Dim tag As String = query("tag")
            If query("action") = "update" Then Values(tag) = query("value")
            Dim value As String = ""
            Values.TryGetValue(tag, value)
            Dim body As Byte() = System.Text.Encoding.UTF8.GetBytes("{""" & tag & """: """ & value & """}")
            context.Response.ContentType = "application/json; charset=utf-8"
            context.Response.OutputStream.Write(body, 0, body.Length)
            context.Response.Close()
        Loop
    End Sub
End Module
