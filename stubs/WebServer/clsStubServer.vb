' Requests are handled one at a time on a single background thread, which ends when Stop closes
' the listener and GetContext throws. Konten.xml and the upload folders are read again on each
' SOAP call, so changes made between calls show in the next answer. The operation is the local
' name of the first element in the SOAP Body, and the answer is wrapped as that name plus Response
' around that name plus Result. The account is matched by the obj element's AppName and
' AppPassword, or else by the sUserName and sPassword elements. Any exception while handling a
' request gives status 500 with an empty body.
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Xml.Linq
Imports BELTELIO.SyncService.Objects

''' <summary>
''' Stand-in for the web server: serves Server.xml from its data folder, answers the SOAP calls
''' the back end makes (SOAP 1.1, document/literal) from the accounts in Konten.xml, and keeps
''' what the upload handler receives under Uploads\&lt;job ID&gt;. A job's FileHashs are the
''' hashes of the files uploaded for it so far.
''' </summary>
Public Class clsStubServer
    Private Shared ReadOnly Tns As XNamespace = "http://tempuri.org/"
    Private Shared ReadOnly Soap As XNamespace = "http://schemas.xmlsoap.org/soap/envelope/"
    Private Shared ReadOnly JobFields As String() = {"ID", "Name", "FileMask", "FileHashs", "SubFolder", "OnlyNewFiles", "LocalFolderPath", "IsReadOnly"}

    Private ReadOnly _cListener As New HttpListener()
    Private ReadOnly _sDataFolder As String

    ''' <summary> Every upload handler address asked, query included, in order. </summary>
    Public ReadOnly Property UploadUrls As New List(Of String)

    Public Sub New(ByVal iPort As Integer, ByVal sDataFolder As String)
        _sDataFolder = sDataFolder
        _cListener.Prefixes.Add(String.Format("http://localhost:{0}/", iPort))
    End Sub

    Public Sub Start()
        _cListener.Start()
        Dim tListen As New Threading.Thread(AddressOf Listen) With {.IsBackground = True}
        tListen.Start()
    End Sub

    Public Sub [Stop]()
        _cListener.Close()
    End Sub

    Private Sub Listen()
        While _cListener.IsListening
            Dim ctx As HttpListenerContext
            Try
                ctx = _cListener.GetContext()
            Catch ex As Exception
                Return
            End Try
            Try
                Handle(ctx)
            Catch ex As Exception
                Console.WriteLine(ex)
                ctx.Response.StatusCode = 500
            End Try
            ctx.Response.Close()
        End While
    End Sub

    Private Sub Handle(ByVal ctx As HttpListenerContext)
        Dim sPath As String = ctx.Request.Url.AbsolutePath.ToLowerInvariant()
        Console.WriteLine("{0} {1}", ctx.Request.HttpMethod, ctx.Request.Url.PathAndQuery)
        If sPath.EndsWith("/server.xml") AndAlso File.Exists(Path.Combine(_sDataFolder, "Server.xml")) Then
            Write(ctx, "text/xml", File.ReadAllBytes(Path.Combine(_sDataFolder, "Server.xml")))
        ElseIf sPath.EndsWith("/fileservice.asmx") AndAlso ctx.Request.HttpMethod = "POST" Then
            Dim xRequest As XElement = XDocument.Load(ctx.Request.InputStream).Root.Element(Soap + "Body").Elements().First()
            Dim sOperation As String = xRequest.Name.LocalName
            Dim xResult As New XElement(Tns + (sOperation & "Result"), Answer(sOperation, xRequest))
            Dim xEnvelope As New XElement(Soap + "Envelope", New XElement(Soap + "Body", New XElement(Tns + (sOperation & "Response"), xResult)))
            Write(ctx, "text/xml; charset=utf-8", Encoding.UTF8.GetBytes(xEnvelope.ToString()))
        ElseIf sPath.EndsWith("/uploadhandler.aspx") Then
            SyncLock UploadUrls
                UploadUrls.Add(ctx.Request.Url.PathAndQuery)
            End SyncLock
            If ctx.Request.HttpMethod = "POST" Then
                SaveUpload(ctx.Request)
            End If
        Else
            ctx.Response.StatusCode = 404
        End If
    End Sub

    Private Shared Sub Write(ByVal ctx As HttpListenerContext, ByVal sContentType As String, ByVal arData As Byte())
        ctx.Response.ContentType = sContentType
        ctx.Response.OutputStream.Write(arData, 0, arData.Length)
    End Sub

    ''' <summary>
    ''' The content of the operation's Result element, from Konten.xml and the uploads.
    ''' </summary>
    Private Function Answer(ByVal sOperation As String, ByVal xRequest As XElement) As Object
        Dim xKonten As XElement = XDocument.Load(Path.Combine(_sDataFolder, "Konten.xml")).Root
        Dim xObj As XElement = xRequest.Element(Tns + "obj")
        Dim xKonto As XElement
        If xObj IsNot Nothing Then
            xKonto = FindKonto(xKonten, xObj.Element(Tns + "AppName"), xObj.Element(Tns + "AppPassword"))
        Else
            xKonto = FindKonto(xKonten, xRequest.Element(Tns + "sUserName"), xRequest.Element(Tns + "sPassword"))
        End If
        Select Case sOperation
            Case "CheckUserAuth"
                Return If(xKonto IsNot Nothing, "true", "false")
            Case "GetUserID"
                Return If(xKonto IsNot Nothing, xKonto.@UserId, String.Empty)
            Case "GetUserInfo"
                Dim sKennung As String = xRequest.Element(Tns + "guidServiceKennungId").Value
                Return New XElement(Tns + "UserList",
                    From k In xKonten.Elements("Konto") Where k.@ServicekennungId = sKennung
                    Select New XElement(Tns + "UserInfo",
                        New XElement(Tns + "UserName", k.@UserName), New XElement(Tns + "UserPassword", k.@Password),
                        New XElement(Tns + "UserId", k.@UserId), New XElement(Tns + "RootPath", k.@RootPath)))
            Case "GetSyncJobs"
                If xKonto Is Nothing Then Return Nothing
                Return New XElement(Tns + "Jobs", From j In xKonto.Elements("Job") Select JobElement("SyncJob", j))
            Case "GetSyncJob"
                If xKonto Is Nothing Then Return Nothing
                Dim sJobId As String = xObj.Element(Tns + "JobId").Value
                Return (From j In xKonto.Elements("Job") Where j.@ID = sJobId Select JobElement("Job", j)).FirstOrDefault()
        End Select
        Throw New NotSupportedException(sOperation)
    End Function

    Private Shared Function FindKonto(ByVal xKonten As XElement, ByVal xUserName As XElement, ByVal xPassword As XElement) As XElement
        If xUserName Is Nothing OrElse xPassword Is Nothing Then Return Nothing
        Return (From k In xKonten.Elements("Konto") Where k.@UserName = xUserName.Value AndAlso k.@Password = xPassword.Value).FirstOrDefault()
    End Function

    Private Function JobElement(ByVal sName As String, ByVal xJob As XElement) As XElement
        Dim xRet As New XElement(Tns + sName)
        For Each sField As String In JobFields
            If sField = "FileHashs" Then
                Dim diUploads As New DirectoryInfo(Path.Combine(_sDataFolder, "Uploads", xJob.@ID))
                If diUploads.Exists Then
                    xRet.Add(New XElement(Tns + sField, From fi In diUploads.GetFiles() Select New XElement(Tns + "string", Hashkey.Calculate(fi.FullName))))
                End If
            ElseIf xJob.Attribute(sField) IsNot Nothing Then
                xRet.Add(New XElement(Tns + sField, xJob.Attribute(sField).Value))
            End If
        Next
        Return xRet
    End Function

    ''' <summary>
    ''' Keeps the file of a multipart/form-data post, as WebClient.UploadFile sends it, under the
    ''' job named in the query.
    ''' </summary>
    Private Sub SaveUpload(ByVal cRequest As HttpListenerRequest)
        Dim arBody As Byte()
        Using ms As New MemoryStream()
            cRequest.InputStream.CopyTo(ms)
            arBody = ms.ToArray()
        End Using
        Dim sBoundary As String = "--" & cRequest.ContentType.Split({"boundary="}, StringSplitOptions.None)(1).Trim(""""c)
        Dim iHeaderEnd As Integer = IndexOf(arBody, Encoding.ASCII.GetBytes(vbCrLf & vbCrLf), 0)
        Dim sHeader As String = Encoding.UTF8.GetString(arBody, 0, iHeaderEnd)
        Dim iNameStart As Integer = sHeader.IndexOf("filename=""") + "filename=""".Length
        Dim sFileName As String = Path.GetFileName(sHeader.Substring(iNameStart, sHeader.IndexOf(""""c, iNameStart) - iNameStart))
        Dim iStart As Integer = iHeaderEnd + 4
        Dim iEnd As Integer = IndexOf(arBody, Encoding.ASCII.GetBytes(vbCrLf & sBoundary), iStart)

        Dim sFolder As String = Path.Combine(_sDataFolder, "Uploads", cRequest.QueryString("JobId"))
        Directory.CreateDirectory(sFolder)
        Using fs As New FileStream(Path.Combine(sFolder, sFileName), FileMode.Create)
            fs.Write(arBody, iStart, iEnd - iStart)
        End Using
    End Sub

    Private Shared Function IndexOf(ByVal arData As Byte(), ByVal arFind As Byte(), ByVal iStart As Integer) As Integer
        For i As Integer = iStart To arData.Length - arFind.Length
            Dim j As Integer = 0
            While j < arFind.Length AndAlso arData(i + j) = arFind(j)
                j += 1
            End While
            If j = arFind.Length Then Return i
        Next
        Return -1
    End Function
End Class
