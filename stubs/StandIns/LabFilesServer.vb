' Stand-in for the CyneLia lab-files web server (not to be had here): serves the files of a
' folder over HTTP on 127.0.0.1, the URL's path taken under the folder. The installer's lab-files
' URL reaches it through the proxy setting (http_proxy, or WebRequest.DefaultWebProxy in a test).
Public Class LabFilesServer
    Implements IDisposable

    Private ReadOnly mFolder As String
    Private ReadOnly mListener As Net.Sockets.TcpListener

    Public ReadOnly Property Port As Integer

    Public Sub New(ByVal Folder As String, Optional ByVal Port As Integer = 0)
        mFolder = IO.Path.GetFullPath(Folder)
        mListener = New Net.Sockets.TcpListener(Net.IPAddress.Loopback, Port)
        mListener.Start()
        Me.Port = CType(mListener.LocalEndpoint, Net.IPEndPoint).Port
        Dim Server As New Threading.Thread(AddressOf Serve) With {.IsBackground = True}
        Server.Start()
    End Sub

    Private Sub Serve()
        Try
            Do
                Using Client As Net.Sockets.TcpClient = mListener.AcceptTcpClient()
                    Answer(Client.GetStream())
                End Using
            Loop
        Catch ex As Exception When TypeOf ex Is Net.Sockets.SocketException OrElse TypeOf ex Is ObjectDisposedException
            ' The listener was stopped.
        End Try
    End Sub

    ''' <summary>Answers one GET request with the file, or 404 when the folder has no such file.</summary>
    Private Sub Answer(ByVal Stream As Net.Sockets.NetworkStream)
        Dim Reader As New IO.StreamReader(Stream)
        Dim Target As String = Reader.ReadLine().Split(" "c)(1)
        Do While Reader.ReadLine() <> ""
        Loop
        Dim UrlPath As String = New Uri(New Uri("http://127.0.0.1/"), Target).AbsolutePath
        Dim FilePath As String = IO.Path.Combine(mFolder, Uri.UnescapeDataString(UrlPath).TrimStart("/"c))
        Dim Body As Byte() = {}
        Dim Status As String = "404 Not Found"
        If IO.File.Exists(FilePath) Then
            Body = IO.File.ReadAllBytes(FilePath)
            Status = "200 OK"
        End If
        Dim Head As Byte() = Text.Encoding.ASCII.GetBytes("HTTP/1.1 " & Status & vbCrLf & "Content-Length: " & Body.Length & vbCrLf &
                                                         "Connection: close" & vbCrLf & vbCrLf)
        Stream.Write(Head, 0, Head.Length)
        Stream.Write(Body, 0, Body.Length)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        mListener.Stop()
    End Sub

End Class
