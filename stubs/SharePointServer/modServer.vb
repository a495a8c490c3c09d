' Stand-in for the SharePoint (WSS 2.0 / SPS 2003) web server: answers FrontPage RPC
' (POST <site>/_vti_bin/_vti_aut/author.dll: "server version", "put document") and the meetings web
' service (POST <site>/_vti_bin/meetings.asmx: CreateWorkspace) over the SharePoint stand-in's store.
' Start: SharePointServer.exe [--portal]; DOCKIT_SP_STORE names the store folder, DOCKIT_SP_PORT the
' port of the virtual server a first start creates (default 8088).
Imports System.Text
Imports System.Web
Imports Microsoft.SharePoint

Module modServer

    Private Const ServerVersion As String = "6.0.2.6568"
    Private ReadOnly Gate As New Object

    Public Sub Main(ByVal Args() As String)
        Dim Port As Integer = Val(Environment.GetEnvironmentVariable("DOCKIT_SP_PORT"))
        If Port = 0 Then Port = 8088

        Store.CreateFarm(Port)
        If Args.Contains("--portal", StringComparer.OrdinalIgnoreCase) Then Store.CreatePortal()
        RegisterPortal(Store.Farm.Element("portal") IsNot Nothing)

        Dim Listener As New HttpListener
        For Each Vs As XElement In Store.Farm.Elements("virtualServer")
            Listener.Prefixes.Add("http://127.0.0.1:" & New Uri(Vs.@url).Port & "/")
        Next
        Listener.Start()
        Console.WriteLine("SharePoint stand-in serving " & String.Join(", ", Listener.Prefixes) & " from " & Store.Folder)
        While True
            Dim Context As HttpListenerContext = Listener.GetContext()
            Threading.ThreadPool.QueueUserWorkItem(AddressOf Answer, Context)
        End While
    End Sub

    ' The registry key an SPS install writes (HKLM\SOFTWARE\MICROSOFT\SHAREPOINT PORTAL SERVER), kept in
    ' step with the store: there when the farm has a portal, gone when not.
    Private Sub RegisterPortal(ByVal IsPortal As Boolean)
        Const KeyName As String = "SOFTWARE\MICROSOFT\SHAREPOINT PORTAL SERVER"
        Try
            If IsPortal Then
                Using Key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(KeyName)
                    Key.SetValue("InstallPath", Store.Folder)
                End Using
            ElseIf Microsoft.Win32.Registry.LocalMachine.OpenSubKey(KeyName) IsNot Nothing Then
                Microsoft.Win32.Registry.LocalMachine.DeleteSubKeyTree(KeyName)
            End If
        Catch ex As Exception
            Console.WriteLine("Could not write the portal registration: " & ex.Message)
        End Try
    End Sub

    Private Sub Answer(ByVal State As Object)
        Dim Context As HttpListenerContext = State
        Dim Reply As String
        Dim ContentType As String = "text/html"
        Dim Status As Integer = 200
        Try
            Dim Body() As Byte
            Using Buffer As New MemoryStream
                Context.Request.InputStream.CopyTo(Buffer)
                Body = Buffer.ToArray()
            End Using
            Dim Url As String = Context.Request.Url.GetLeftPart(UriPartial.Path)
            Dim VtiBin As Integer = Url.IndexOf("/_vti_bin/", StringComparison.OrdinalIgnoreCase)
            ' Requests are queued to the thread pool but answered one at a time under this lock,
            ' unlike IIS, which serves them concurrently.
            SyncLock Gate
                If VtiBin >= 0 AndAlso Url.EndsWith("/_vti_aut/author.dll", StringComparison.OrdinalIgnoreCase) Then
                    Reply = Author(Url.Substring(0, VtiBin), Body)
                ElseIf VtiBin >= 0 AndAlso Url.EndsWith("/meetings.asmx", StringComparison.OrdinalIgnoreCase) Then
                    ContentType = "text/xml; charset=utf-8"
                    Try
                        Reply = Meetings(Url.Substring(0, VtiBin), Body)
                    Catch ex As Exception
                        Status = 500
                        Reply = Soap("<soap:Fault><faultcode>soap:Server</faultcode><faultstring>" & Esc(ex.Message) & "</faultstring><detail /></soap:Fault>")
                    End Try
                Else
                    ' Any other URL gets a bare page holding the web's title and URL instead of a
                    ' rendered SharePoint page.
                    Dim Web As SPWeb = New SPSite(Url).OpenWeb()
                    Reply = "<html><head><title>" & Esc(Web.Title) & "</title></head><body>" & Esc(Web.Url) & "</body></html>"
                End If
            End SyncLock
        Catch ex As Exception
            Status = 404
            Reply = "<html><body>" & Esc(ex.Message) & "</body></html>"
        End Try
        Dim Bytes() As Byte = Encoding.UTF8.GetBytes(Reply)
        Context.Response.StatusCode = Status
        Context.Response.ContentType = ContentType
        Context.Response.ContentLength64 = Bytes.Length
        ' The client never closes its responses: closing the connection here frees its slot.
        Context.Response.KeepAlive = False
        Context.Response.OutputStream.Write(Bytes, 0, Bytes.Length)
        Context.Response.Close()
    End Sub

    Private Function Esc(ByVal Value As String) As String
        Return System.Security.SecurityElement.Escape(Value)
    End Function

#Region " FrontPage RPC "

    ' Undoes the client's encoding: URL-decoding, then the backslash escapes.
    Private Function Decode(ByVal Value As String) As String
        Return Text.RegularExpressions.Regex.Replace(HttpUtility.UrlDecode(Value), "\\(.)", "$1")
    End Function

    Private Function Packet(ByVal Method As String, ByVal Body As String) As String
        Return "<html><head><title>vermeer RPC packet</title></head>" & vbLf & "<body>" & vbLf & "<p>method=" & Method & vbLf & Body & "</body>" & vbLf & "</html>" & vbLf
    End Function

    Private Function ErrorPacket(ByVal Method As String, ByVal Message As String) As String
        ' Every failure is reported with the same status code, whatever its cause, unlike a real
        ' FrontPage server.
        Return Packet(Method, "<p>status=" & vbLf & "<ul>" & vbLf & "<li>status=589826" & vbLf & "<li>osstatus=0" & vbLf & "<li>msg=" & Message.Replace("<", "&lt;") & vbLf & "<li>osmsg=" & vbLf & "</ul>" & vbLf)
    End Function

    ' The form part of the body ends at the first line feed; the document's bytes follow it.
    Private Function Author(ByVal SiteUrl As String, ByVal Body() As Byte) As String
        Dim Lf As Integer = Array.IndexOf(Body, CByte(10))
        If Lf < 0 Then Lf = Body.Length
        Dim Form As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        For Each Pair As String In Encoding.ASCII.GetString(Body, 0, Lf).Split("&"c)
            Dim Eq As Integer = Pair.IndexOf("="c)
            If Eq > 0 Then Form(Pair.Substring(0, Eq)) = Pair.Substring(Eq + 1)
        Next
        Dim Content(Math.Max(Body.Length - Lf - 1, 0) - 1) As Byte
        Array.Copy(Body, Math.Min(Lf + 1, Body.Length), Content, 0, Content.Length)

        Dim Method As String = ""
        If Form.ContainsKey("method") Then Method = Decode(Form("method"))
        Dim MethodName As String = Method.Split(":"c)(0)
        ' Only these two methods are answered; other methods that real FrontPage RPC offers, such
        ' as listing or removing documents, get an error packet.
        Select Case MethodName
            Case "server version"
                ' The version is fixed rather than read from an installation.
                Return Packet(Method, "<p>server version=" & vbLf & "<ul>" & vbLf & "<li>major ver=6" & vbLf & "<li>minor ver=0" & vbLf & "<li>phase ver=2" & vbLf & "<li>ver incr=6568" & vbLf & "</ul>" & vbLf & "<p>source control=1" & vbLf)
            Case "put document"
                Try
                    Return PutDocument(SiteUrl, Method, Form, Content)
                Catch ex As Exception
                    Return ErrorPacket(Method, ex.Message)
                End Try
        End Select
        Return ErrorPacket(Method, "The method """ & MethodName & """ is not supported by this server.")
    End Function

    ' document=[document_name=<name>;meta_info=[<name>;<type>|<value>;...]]: writes the file and
    ' makes each meta_info value the value of the item's field of that name.
    Private Function PutDocument(ByVal SiteUrl As String, ByVal Method As String, ByVal Form As Dictionary(Of String, String), ByVal Content() As Byte) As String
        Dim Document As String = Form("document")
        Document = Document.Substring(1, Document.Length - 2)
        Dim MetaStart As Integer = Document.IndexOf(";meta_info=[")
        If MetaStart < 0 Then MetaStart = Document.Length
        Dim DocumentName As String = Decode(Document.Substring("document_name=".Length, MetaStart - "document_name=".Length))
        Dim Options As String = ""
        If Form.ContainsKey("put_option") Then Options = Decode(Form("put_option"))

        Dim Web As SPWeb = New SPSite(SiteUrl).OpenWeb()
        Dim List As XElement = SPFolder.ListOf(Web.ID.ToString, SPFolder.Rel(Web.ID.ToString, DocumentName))
        If Web.GetFile(DocumentName).Exists And Not Options.Contains("overwrite") Then Throw New IOException("The file " & DocumentName & " already exists.")

        Dim Values As New Dictionary(Of String, String)
        Values("Editor") = Web.CurrentUser.ID
        If Not Web.GetFile(DocumentName).Exists Then Values("Author") = Values("Editor")
        Values("Created") = Now.ToString("o")
        Values("Modified") = Values("Created")
        If MetaStart < Document.Length Then
            Dim Parts() As String = Document.Substring(MetaStart + 12, Document.Length - MetaStart - 13).Split(";"c)
            For I As Integer = 0 To Parts.Length - 2 Step 2
                Dim Name As String = Decode(Parts(I))
                Dim Value As String = Decode(Parts(I + 1).Substring(Parts(I + 1).IndexOf("|"c) + 1))
                Select Case Name.ToLower
                    Case "vti_timecreated", "vti_timelastmodified"
                        Dim Time As Date = Date.ParseExact(Value.Replace(" -0000", ""), "dd MMM yyyy HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture)
                        Values(IIf(Name.ToLower = "vti_timecreated", "Created", "Modified")) = Time.ToString("o")
                    Case Else
                        If Name.StartsWith("vti_", StringComparison.OrdinalIgnoreCase) Then Name = Name.Substring(4)
                        If Name.ToLower = "imgdate" Then Name = "ImageCreateDate"
                        ' The field whose internal name (escapes decoded) or title is the name.
                        Dim Field As XElement = Nothing
                        If List IsNot Nothing Then Field = List.Elements("field").FirstOrDefault(Function(F) String.Equals(Xml.XmlConvert.DecodeName(F.@name), Name, StringComparison.OrdinalIgnoreCase) OrElse String.Equals(F.@title, Name, StringComparison.OrdinalIgnoreCase))
                        If Field IsNot Nothing Then Name = Field.@name
                        Values(Name) = Value
                End Select
            Next
        End If
        SPFile.Put(Web.ID.ToString, DocumentName, Content, Values, Options.Contains("createdir"))
        Console.WriteLine("put document " & Web.Url & "/" & DocumentName & " (" & Content.Length & " bytes)")
        Return Packet(Method, "<p>message=successfully put document '" & DocumentName & "' as '" & DocumentName & "'" & vbLf & "<p>document=" & vbLf & "<ul>" & vbLf & "<li>document_name=" & DocumentName & vbLf & "</ul>" & vbLf)
    End Function

#End Region

#Region " Meetings web service "

    Private Function Soap(ByVal Body As String) As String
        Return "<?xml version=""1.0"" encoding=""utf-8""?><soap:Envelope xmlns:soap=""http://schemas.xmlsoap.org/soap/envelope/""><soap:Body>" & Body & "</soap:Body></soap:Envelope>"
    End Function

    ' CreateWorkspace(title, templateName "MPS#n", lcid, timeZoneInformation): a meeting workspace web
    ' named by the title under the site's web.
    Private Function Meetings(ByVal SiteUrl As String, ByVal Body() As Byte) As String
        Dim Ns As XNamespace = "http://schemas.microsoft.com/sharepoint/soap/meetings/"
        Dim Request As XElement = XDocument.Parse(Encoding.UTF8.GetString(Body)).Descendants().First(Function(E) E.Name.LocalName = "Body").Elements().First()
        ' Only CreateWorkspace is handled; other operations of the real meetings service, such as
        ' DeleteWorkspace, end as a SOAP fault.
        If Request.Name <> Ns + "CreateWorkspace" Then Throw New NotSupportedException("The operation " & Request.Name.LocalName & " is not supported by this server.")
        Dim Title As String = Request.Element(Ns + "title").Value
        Dim TemplateName As String = Request.Element(Ns + "templateName").Value
        ' The timeZoneInformation element is never read, so the workspace gets no time zone from
        ' the request.
        Dim Lcid As UInteger = CUInt(Request.Element(Ns + "lcid").Value)
        If Not TemplateName.StartsWith("MPS#") Then Throw New ArgumentException("The template " & TemplateName & " is not a meeting workspace template.")
        Dim Web As SPWeb = New SPSite(SiteUrl).OpenWeb()
        Dim NewWeb As SPWeb = Web.Webs.Add(Title, Title, "", Lcid, New SPWebTemplate(TemplateName, Title, 2, CInt(TemplateName.Substring(4))), False, False)
        Console.WriteLine("CreateWorkspace " & NewWeb.Url)
        Return Soap("<CreateWorkspaceResponse xmlns=""" & Ns.NamespaceName & """><CreateWorkspaceResult><CreateWorkspace Url=""" & Esc(NewWeb.Url) & """ /></CreateWorkspaceResult></CreateWorkspaceResponse>")
    End Function

#End Region

End Module
