' Stand-in for the junk-call server that the program's Send/Receive talks to; the real server is
' outside code this machine lacks. Start it as: mono JunkServer.exe PORT DATAFOLDER
' It listens on 127.0.0.1:PORT and answers:
'   GET /ucfsubmit.asp?app_key=...&app_user=...&newtelno=...  records the report: prints it and
'       appends its query to reports.txt in DATAFOLDER, then answers 200.
'   GET /<region>.zip  zips <region>.xml from DATAFOLDER as one entry named <region>.xml in lower
'       case and sends it with a Last-Modified of the file's modification time; 404 when there is
'       no such file.
Imports System.IO
Imports System.Net
Imports Ionic.Zip

Public Class Program
    Private ReadOnly listener As New HttpListener
    Private ReadOnly dataFolder As String

    Public Sub New(ByVal port As Integer, ByVal folder As String)
        dataFolder = folder
        listener.Prefixes.Add("http://127.0.0.1:" & port & "/")
    End Sub

    Public Shared Sub Main(ByVal args() As String)
        If args.Length <> 2 Then
            Console.Error.WriteLine("usage: JunkServer PORT DATAFOLDER")
            Environment.Exit(2)
        End If
        Dim server As New Program(CInt(args(0)), args(1))
        server.Start()
        Console.WriteLine("Junk-call server stand-in on 127.0.0.1:" & args(0) & ", data in " & Path.GetFullPath(args(1)))
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub

    Public Sub Start()
        listener.Start()
        Dim serving As New Threading.Thread(AddressOf Serve)
        serving.IsBackground = True
        serving.Start()
    End Sub

    Public Sub [Stop]()
        listener.Close()
    End Sub

    Private Sub Serve()
        While listener.IsListening
            Dim context As HttpListenerContext
            Try
                context = listener.GetContext()
            Catch ex As HttpListenerException
                Exit While
            Catch ex As ObjectDisposedException
                Exit While
            End Try
            Try
                Answer(context)
            Catch ex As Exception
                Console.Error.WriteLine("request failed: " & ex.Message)
                context.Response.Abort()
            End Try
        End While
    End Sub

    Private Sub Answer(ByVal context As HttpListenerContext)
        Dim request As HttpListenerRequest = context.Request
        Dim response As HttpListenerResponse = context.Response
        Dim name As String = request.Url.AbsolutePath.TrimStart("/"c)
        Console.WriteLine(request.HttpMethod & " " & request.Url.PathAndQuery)

        If name.Equals("ucfsubmit.asp", StringComparison.OrdinalIgnoreCase) Then
            File.AppendAllText(Path.Combine(dataFolder, "reports.txt"), Uri.UnescapeDataString(request.Url.Query.TrimStart("?"c)) & Environment.NewLine)
            Send(response, 200, Text.Encoding.ASCII.GetBytes("OK"))
        ElseIf name.EndsWith(".zip", StringComparison.OrdinalIgnoreCase) AndAlso name.IndexOfAny(New Char() {"/"c, "\"c}) < 0 Then
            Dim entryName As String = (Path.GetFileNameWithoutExtension(name) & ".xml").ToLowerInvariant
            Dim source As String = Nothing
            For Each candidate As String In Directory.GetFiles(dataFolder, "*.xml")
                If Path.GetFileName(candidate).ToLowerInvariant = entryName Then source = candidate
            Next
            If source Is Nothing Then
                Send(response, 404, Text.Encoding.ASCII.GetBytes("Not found"))
                Return
            End If
            Dim packed As New MemoryStream
            Using archive As New ZipFile
                archive.AddEntry(entryName, File.ReadAllBytes(source))
                archive.Save(packed)
            End Using
            response.Headers.Add(HttpResponseHeader.LastModified, File.GetLastWriteTimeUtc(source).ToString("R"))
            Send(response, 200, packed.ToArray)
        Else
            Send(response, 404, Text.Encoding.ASCII.GetBytes("Not found"))
        End If
    End Sub

    Private Shared Sub Send(ByVal response As HttpListenerResponse, ByVal status As Integer, ByVal body() As Byte)
        response.StatusCode = status
        response.ContentLength64 = body.Length
        response.OutputStream.Write(body, 0, body.Length)
        response.Close()
    End Sub
End Class
