' Stand-in for the download server http://downloads.example, which can't be had here.
' Serves the files of a folder: mono DownloadServer.exe <folder> <port>
' The program reaches it with http_proxy=http://127.0.0.1:<port>, so requests come in proxy form.
Public Module DownloadServer
    Sub Main(ByVal args() As String)
        Dim listener As New System.Net.HttpListener
        listener.Prefixes.Add("http://*:" & args(1) & "/")
        listener.Start()
        Do
            Dim context As System.Net.HttpListenerContext = listener.GetContext()
            Dim path As String = args(0) & Uri.UnescapeDataString(context.Request.Url.AbsolutePath)
            If System.IO.File.Exists(path) Then
                Dim data() As Byte = System.IO.File.ReadAllBytes(path)
                context.Response.ContentLength64 = data.Length
                context.Response.OutputStream.Write(data, 0, data.Length)
            Else
                context.Response.StatusCode = 404
            End If
            context.Response.Close()
        Loop
    End Sub
End Module
