' Stand-in for the two SOAP web services that talriTec calls, melroNorLib and
' DrasarixSolutionUpdater, and for their download server: one HttpListener on the address that
' talriTec's app.config names. It answers the three operations the program calls, as SOAP 1.1
' document/literal that the generated proxies read, and serves the cab files of a folder:
'   GetAdminConnexionParams  the admin base given on the command line, encrypted with the program's
'                            own clsEncrypt as GetAdminConnectionString decrypts it (Server and
'                            Database once, Login and Password twice);
'   GetDateServeur           the date and time now;
'   CheckNewVersion          the newest .cab of the folder (none: no VersionInfo);
'   GET <prefix>cab/<file>   the file itself.
' Usage: mono WebServices.exe <prefix> <cab folder> <server> <database> <login> <password>
'   e.g. mono WebServices.exe http://127.0.0.1:8097/ cabs 127.0.0.1 melroNorAdmin melroNor secret
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Xml
Imports talriTec

Public Module Program

    Public Sub Main(ByVal args() As String)
        Start(args(0), args(1), args(2), args(3), args(4), args(5))
        Console.WriteLine("Web services stand-in listening on " & args(0))
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub

    ''' <summary>Starts answering on a background thread; Stop the listener to end it.</summary>
    Public Function Start(ByVal Prefix As String, ByVal CabFolder As String, ByVal Server As String, ByVal Database As String, ByVal Login As String, ByVal Password As String) As HttpListener
        Dim enc As New clsEncrypt
        Dim admin As String = Element("Server", enc.EncryptData(Server)) & Element("Database", enc.EncryptData(Database)) &
            Element("Login", enc.EncryptData(enc.EncryptData(Login))) & Element("Password", enc.EncryptData(enc.EncryptData(Password)))
        Dim listener As New HttpListener

        listener.Prefixes.Add(Prefix)
        listener.Start()
        Dim t As New Threading.Thread(
            Sub()
                Do While listener.IsListening
                    Dim ctx As HttpListenerContext
                    Try
                        ctx = listener.GetContext()
                    Catch ex As Exception
                        Exit Do
                    End Try
                    Try
                        Answer(ctx, Prefix, CabFolder, admin)
                    Catch ex As Exception
                        Console.WriteLine(ex.Message)
                        ctx.Response.StatusCode = 500
                    End Try
                    ctx.Response.Close()
                Loop
            End Sub)
        t.IsBackground = True
        t.Start()
        Return listener
    End Function

    Private Sub Answer(ByVal ctx As HttpListenerContext, ByVal Prefix As String, ByVal CabFolder As String, ByVal Admin As String)
        Dim body As String
        Dim action As String = ("" & ctx.Request.Headers("SOAPAction")).Trim(""""c)

        If ctx.Request.HttpMethod = "GET" Then
            Dim file As String = Path.Combine(CabFolder, Path.GetFileName(ctx.Request.Url.AbsolutePath))
            If ctx.Request.Url.AbsolutePath.StartsWith("/cab/") AndAlso IO.File.Exists(file) Then
                Dim bytes() As Byte = IO.File.ReadAllBytes(file)
                ctx.Response.ContentType = "application/octet-stream"
                ctx.Response.OutputStream.Write(bytes, 0, bytes.Length)
            Else
                ctx.Response.StatusCode = 404
            End If
            Return
        End If

        Select Case action
            Case "http://tempuri.org/GetAdminConnexionParams"
                body = Element("GetAdminConnexionParamsResult", Admin, False)
            Case "http://tempuri.org/GetDateServeur"
                body = Element("GetDateServeurResult", XmlConvert.ToString(Now, XmlDateTimeSerializationMode.Local))
            Case "http://tempuri.org/CheckNewVersion"
                body = ""
                Dim cabs() As FileInfo = New DirectoryInfo(CabFolder).GetFiles("*.cab")
                If cabs.Length > 0 Then
                    Array.Sort(cabs, Function(a, b) b.LastWriteTime.CompareTo(a.LastWriteTime))
                    body = Element("CheckNewVersionResult", Element("VersionDate", cabs(0).LastWriteTime.ToString("yyyy-MM-dd")) &
                        Element("CabFileName", cabs(0).Name) & Element("CabPath", Prefix & "cab"), False)
                End If
            Case Else
                ctx.Response.StatusCode = 404
                Return
        End Select

        Dim op As String = action.Substring(action.LastIndexOf("/"c) + 1)
        Dim xml As String = "<?xml version=""1.0"" encoding=""utf-8""?>" &
            "<soap:Envelope xmlns:soap=""http://schemas.xmlsoap.org/soap/envelope/""><soap:Body>" &
            "<" & op & "Response xmlns=""http://tempuri.org/"">" & body & "</" & op & "Response>" &
            "</soap:Body></soap:Envelope>"
        Dim data() As Byte = Encoding.UTF8.GetBytes(xml)
        ctx.Response.ContentType = "text/xml; charset=utf-8"
        ctx.Response.OutputStream.Write(data, 0, data.Length)
    End Sub

    Private Function Element(ByVal Name As String, ByVal Value As String, Optional ByVal Escape As Boolean = True) As String
        Return "<" & Name & ">" & If(Escape, Global.System.Security.SecurityElement.Escape(Value), Value) & "</" & Name & ">"
    End Function

End Module
