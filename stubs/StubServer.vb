' STUB SERVER (stubs/): a working replacement for the program's website, a plain stand-in for
' the statistics service, and a billing stand-in for the donation server, on localhost only.
' Usage: StubServer.exe <port> <releases folder>
' - GET /version: the highest version among the releases folder's sub-folders (one per version).
' - GET /download: that version's download page.
' - GET /md5?version=V: the MD5 of the exe in releases/V; 404 for a version it does not hold.
' - GET /collect?...: a usage or error hit, printed to the console.
' - GET /donor?email=E: "Y" for an e-mail registered by a test with POST /donor?email=E, else "N".
' - GET /donate: the donation page stand-in.
Module StubServer

    Private Releases As String
    Private ReadOnly Donors As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)

    Sub Main(ByVal args As String())
        Releases = args(1)
        Dim Listener As New Net.HttpListener
        Listener.Prefixes.Add("http://localhost:" & args(0) & "/")
        Listener.Start()
        Console.WriteLine("stub server listening on http://localhost:" & args(0) & "/")
        Do
            Dim Context As Net.HttpListenerContext = Listener.GetContext()
            Dim Answer As String = ""
            Try
                Answer = Serve(Context.Request)
                If Answer Is Nothing Then Context.Response.StatusCode = 404
            Catch ex As Exception
                Context.Response.StatusCode = 500
                Answer = ex.Message
            End Try
            Dim Data As Byte() = Text.Encoding.UTF8.GetBytes(If(Answer, "not found"))
            Context.Response.OutputStream.Write(Data, 0, Data.Length)
            Context.Response.Close()
        Loop
    End Sub

    Private Function Serve(ByVal Request As Net.HttpListenerRequest) As String
        Select Case Request.Url.AbsolutePath
            Case "/version"
                Return Latest().ToString
            Case "/download"
                Return "<html><body><h1>My Network Speed " & Latest().ToString & "</h1><p>Download: " & String.Join(", ", IO.Directory.GetFiles(IO.Path.Combine(Releases, Latest().ToString), "*.exe").Select(AddressOf IO.Path.GetFileName)) & "</p></body></html>"
            Case "/md5"
                Dim Folder As String = IO.Path.Combine(Releases, Request.QueryString("version"))
                If Not IO.Directory.Exists(Folder) Then Return Nothing
                Using MD5 As Security.Cryptography.MD5 = Security.Cryptography.MD5.Create(), FS As IO.FileStream = IO.File.OpenRead(IO.Directory.GetFiles(Folder, "*.exe")(0))
                    Return BitConverter.ToString(MD5.ComputeHash(FS)).Replace("-", "")
                End Using
            Case "/collect"
                Console.WriteLine("HIT " & Request.QueryString("t") & " " & Request.Url.Query)
                Return "OK"
            Case "/donor"
                If Request.HttpMethod = "POST" Then Donors.Add(Request.QueryString("email"))
                Return If(Donors.Contains(Request.QueryString("email")), "Y", "N")
            Case "/donate"
                Return "<html><body>Donation page stand-in: no payment is taken here.</body></html>"
        End Select
        Return Nothing
    End Function

    Private Function Latest() As Version
        Return IO.Directory.GetDirectories(Releases).Select(Function(D) New Version(IO.Path.GetFileName(D))).Max()
    End Function
End Module
