' Uploads a file and its column metadata to a SharePoint site by posting FrontPage RPC requests to
' the site's author.dll endpoint. Assigning the shared SiteURL first asks the server for its
' version, and that version is stamped into every later "put document" call. Each FPRPCDocument
' instance holds one destination path, its dates, comment, content stream and a
' MetadataValueCollection. Upload sends the request header and the content in one POST and turns
' any server message into an exception. MetadataValueCollection converts SharePoint fields into
' FPRPC column names and type codes, and each entry is stored as a read-only MetadataValue.
Imports System.IO
Imports System.Text
Imports Microsoft.SharePoint
Imports Microsoft.SharePoint.Administration
Imports Microsoft.SharePoint.WebControls
Imports System.Web.HttpUtility

''' <summary>
''' One document to upload. The site URL, the server version and the credential are Shared, so every
''' instance in the process uses the same site and login.
''' </summary>
Friend Class FPRPCDocument

#Region " Variable declaration section "

    Private Shared m_SiteURL As String
    Friend Shared m_SiteVersion As String
    Friend Shared Credential As System.Net.ICredentials
    Private m_FileURL As String
    ''' <summary>
    ''' These default to the moment the instance is created; they are sent as vti_timecreated and
    ''' vti_timelastmodified unless the caller sets them.
    ''' </summary>
    Friend CreatedDate As Date = Now
    Friend ModifiedDate As Date = Now
    Friend Comments As String
    ''' <summary>
    ''' Each entry becomes an extra name;type|value item inside meta_info in the upload request.
    ''' </summary>
    Friend MetadataValues As New MetadataValueCollection
    Friend Content As Stream

#End Region

#Region " Property declaration section "

    Friend Shared Property SiteURL() As String
        Get
            Return m_SiteURL
        End Get
        Set(ByVal Value As String)
            ' The field must be stored before GetVersion runs, because GetVersion builds its
            ' request URL from m_SiteURL. The shared Credential in place at this moment is the one
            ' used for the version query.
            m_SiteURL = Value

            Dim Version As String = GetVersion()
            ' Builds a dotted four-part version from the server's reply. A key missing from the
            ' reply gives an empty segment, so a reply with no keys at all yields "...".
            m_SiteVersion = GetValue(Version, "major ver") & "." & GetValue(Version, "minor ver") & "." & GetValue(Version, "phase ver") & "." & GetValue(Version, "ver incr")
        End Set
    End Property

    Public ReadOnly Property URL() As String
        Get
            Return m_SiteURL & "/" & m_FileURL
        End Get
    End Property

#End Region

#Region " Constructor "

    Friend Sub New(ByVal FileURL As String)
        MyBase.New()
        m_FileURL = FileURL
        ' A new instance sets the shared Credential to the default credentials only when none
        ' has been assigned; the shared value affects all instances.
        If Credential Is Nothing Then Credential = System.Net.CredentialCache.DefaultCredentials
    End Sub

#End Region

#Region " Protected functions "

    Friend Function Upload(ByVal BlnIsArea As Boolean) As Boolean
        Dim Response As String

        ' First pass sends no content, with only the overwrite option and the created date in both
        ' date fields. Its returned message is not checked, so only the second pass decides
        ' success.
        UploadDocument(m_SiteURL, m_FileURL, CreatedDate, CreatedDate, Comments, Nothing, Credential)

        ' Second pass sends the real dates, the content and the createdir and migrationsemantics
        ' options. A non-empty result is the HTML-wrapped error text built by UploadDocument.
        Response = UploadDocument(m_SiteURL, m_FileURL, CreatedDate, ModifiedDate, Comments, Content, Credential)
        If Response <> "" Then
            Throw (New Exception(Response))
        Else
            Return True
        End If
    End Function

#End Region

#Region " Private functions "

    Private Function FormatDateForSystemFields(ByVal DateValue As Date) As String
        ' The empty first entry lets Month (1 to 12) index the array directly.
        Dim Months() As String = {"", "Jan", "Feb", "Mar", "Apr", "May", "Jun", "Jul", "Aug", "Sep", "Oct", "Nov", "Dec"}

        ' Gives a fixed English format independent of culture. For example, day 5, month 3, hour
        ' 14, minute 7, second 9 give "05 Mar <year> 14:07:09 -0000", with the hour in 24-hour
        ' form.
        Return DateValue.ToString("dd") & " " & Months(DateValue.Month) & " " & DateValue.ToString("yyyy") & " " & DateValue.ToString("HH") & ":" & DateValue.ToString("mm") & ":" & DateValue.ToString("ss") & " -0000"
    End Function

    'Upload document using the FPRPC protocol
    Private Function UploadDocument(ByVal DestinationSiteURL As String, ByVal DestinationFileURL As String, ByVal CreatedDate As DateTime, ByVal ModifiedDate As DateTime, ByVal Comments As String, ByVal DocumentContent As Stream, ByVal Credential As System.Net.ICredentials) As String
        Dim Request As Net.HttpWebRequest
        Dim RequestStream As Stream
        Dim Response As Net.HttpWebResponse
        Dim ResponseStream As Stream

        Dim PostData As String
        Dim PostDataBytes() As Byte
        Dim PostDataSize As Long
        Dim PostDataOffset As Integer

        Dim reponse As String

        Dim SourceBuffer() As Byte
        Dim SourceSize As Integer
        Dim objStreamReader As StreamReader
        Dim responseStr As String

        ' PostData starts as Nothing, which VB's & treats as an empty string. The method name
        ' carries the server version learned when SiteURL was assigned.
        PostData = PostData & "method=" & ToURLEncoded("put document") & ":" & m_SiteVersion
        PostData = PostData & "&service_name=/"
        ' With no content stream only "overwrite" is sent; with content the request may also
        ' create folders and keep the supplied dates.
        PostData = PostData & "&put_option=overwrite" & IIf(DocumentContent Is Nothing, "", ",createdir,migrationsemantics")
        PostData = PostData & "&comment=" & ToURLEncoded(Comments)
        PostData = PostData & "&keep_checked_out=false"
        PostData = PostData & "&document="
        PostData = PostData & "[document_name=" & ToURLEncoded(DestinationFileURL)
        PostData = PostData & ";meta_info=["
        ' System dates use the TR type prefix. All values go through ToURLEncoded, so FPRPC
        ' delimiters inside them cannot break the bracketed structure.
        PostData = PostData & "vti_timecreated;TR|" & ToURLEncoded(FormatDateForSystemFields(CreatedDate))
        PostData = PostData & ";vti_timelastmodified;TR|" & ToURLEncoded(FormatDateForSystemFields(ModifiedDate))

        Dim MetadataValue As DocKITImportLib.MetadataValue
        For Each MetadataValue In MetadataValues
            PostData = PostData & ";" & ToURLEncoded(MetadataValue.ColumnName) & ";" & MetadataValue.FPRPCColumnType & "|" & ToURLEncoded(MetadataValue.ColumnValue)
        Next

        PostData = PostData & "]"
        PostData = PostData & "]"
        ' The line feed ends the form-encoded header; the raw document bytes are written straight
        ' after it in the same body.
        PostData = PostData & vbLf

        ' ASCII is used because URL-encoding leaves only ASCII characters in the encoded parts.
        PostDataBytes = System.Text.Encoding.ASCII.GetBytes(PostData)
        PostDataSize = PostDataBytes.Length

        'Now post the data
        Request = Net.WebRequest.Create(DestinationSiteURL & "/_vti_bin/_vti_aut/author.dll")
        Request.Credentials = Credential
        Request.Proxy.Credentials = Credential

        ' The client waits for the server's 100-Continue before sending the body, so a rejected
        ' request does not transfer the whole file.
        Request.ServicePoint.Expect100Continue = True

        ' Set request method and content type.
        Request.Method = "POST"
        Request.KeepAlive = True
        Request.ContentType = "application/x-www-form-urlencoded"
        Request.Headers.Add("X-Vermeer-Content-Type", "application/x-www-form-urlencoded")

        Try
            RequestStream = Request.GetRequestStream()

            'Write the fprpc information into the stream
            PostDataOffset = 0
            ' Writes the header in 4096-byte pieces. For 10000 bytes the writes are 4096, 4096 and
            ' then the last 1808.
            While PostDataSize > 0
                If PostDataSize > 4096 Then
                    RequestStream.Write(PostDataBytes, PostDataOffset, 4096)
                    PostDataSize = PostDataSize - 4096
                    PostDataOffset = PostDataOffset + 4096
                Else
                    RequestStream.Write(PostDataBytes, PostDataOffset, Convert.ToInt32(PostDataSize))
                    Exit While
                End If
            End While

            If DocumentContent IsNot Nothing Then
                ' In VB the bound 4096 gives 4097 bytes. Only the SourceSize bytes actually read
                ' are written on each pass, so a short final read sends no stale bytes.
                SourceBuffer = New Byte(4096) {}
                SourceSize = DocumentContent.Read(SourceBuffer, 0, SourceBuffer.Length)
                While SourceSize > 0
                    RequestStream.Write(SourceBuffer, 0, SourceSize)
                    Array.Clear(SourceBuffer, 0, SourceBuffer.Length)
                    SourceSize = DocumentContent.Read(SourceBuffer, 0, SourceBuffer.Length)
                End While
            End If

            ' Close the request stream.
            RequestStream.Close()

            ' Get the response.
            Response = Request.GetResponse()

            ResponseStream = Response.GetResponseStream()
            objStreamReader = New StreamReader(ResponseStream)
            responseStr = objStreamReader.ReadToEnd()
            Response.Close()

            ' The server reports failure through a "msg=" entry; when none is found the empty
            ' string is returned and means success.
            reponse = GetValue(responseStr, "msg")
            If reponse = "" Then
                Return reponse
            Else
                ' The message is wrapped as an HTML paragraph so a caller can show it as is;
                ' Upload throws it as the exception text.
                Return " <P Class='Error'>The following error occurred while uploading the file: <Br/>" & reponse & "</P>"
            End If
        Catch ex As Exception
            ' Network and HTTP errors are also returned as text, not rethrown, so Upload reports
            ' them the same way as server messages.
            Return " <P Class='Error'>The following error occurred while uploading the file: <Br/>" & ex.Message & "</P>"
        Finally
            If RequestStream IsNot Nothing Then RequestStream.Close()
            If objStreamReader IsNot Nothing Then objStreamReader.Close()
            If Response IsNot Nothing Then Response.Close()
        End Try
    End Function

    ''' <summary>
    ''' Asks the server for its version with a fixed client version in the method string. It returns
    ''' the raw reply body, or the exception message on failure, and the SiteURL setter parses
    ''' either one with GetValue.
    ''' </summary>
    Private Shared Function GetVersion() As String
        Dim Request As Net.HttpWebRequest
        Dim RequestStream As Stream
        Dim Response As Net.HttpWebResponse
        Dim ResponseStream As Stream

        Dim PostData As String
        Dim PostDataBytes() As Byte
        Dim PostDataSize As Long
        Dim PostDataOffset As Integer

        PostData = PostData & "method=" & ToURLEncoded("server version") & ":6.0.2.6568"
        PostData = PostData & "&service_name=/"
        PostData = PostData & vbLf

        PostDataBytes = System.Text.Encoding.ASCII.GetBytes(PostData)
        PostDataSize = PostDataBytes.Length

        ' The URL portion that points to the server where the Web files
        ' will be collected.
        Request = Net.WebRequest.Create(m_SiteURL & "/_vti_bin/_vti_aut/author.dll")
        ' Set default credentials.
        Request.Credentials = Credential
        Request.Proxy.Credentials = Credential

        Request.ServicePoint.Expect100Continue = True

        ' Set request method and content type.
        Request.Method = "POST"
        Request.KeepAlive = True
        Request.ContentType = "application/x-www-form-urlencoded"
        Request.Headers.Add("X-Vermeer-Content-Type", "application/x-www-form-urlencoded")

        Try
            RequestStream = Request.GetRequestStream()

            'Write the fprpc information into the stream
            PostDataOffset = 0
            While PostDataSize > 0
                If PostDataSize > 4096 Then
                    RequestStream.Write(PostDataBytes, PostDataOffset, 4096)
                    PostDataSize = PostDataSize - 4096
                    PostDataOffset = PostDataOffset + 4096
                Else
                    RequestStream.Write(PostDataBytes, PostDataOffset, Convert.ToInt32(PostDataSize))
                    Exit While
                End If
            End While

            ' Close the request stream.
            RequestStream.Close()

            ' Get the response.
            Response = Request.GetResponse()

            ResponseStream = Response.GetResponseStream()
            Dim objStreamReader As StreamReader
            objStreamReader = New StreamReader(ResponseStream)
            Dim responseStr As String
            responseStr = objStreamReader.ReadToEnd()
            Response.Close()

            Return responseStr
        Catch ex As Exception
            Return ex.Message
        Finally
            If RequestStream IsNot Nothing Then RequestStream.Close()
            If Response IsNot Nothing Then Response.Close()
        End Try
    End Function

    ''' <summary>
    ''' Finds "Property=" and returns the trimmed text from after the "=" up to the next "&lt;". For
    ''' example, "msg=Bad path&lt;br&gt;" with Property "msg" gives "Bad path"; if the key is absent
    ''' the result is "".
    ''' </summary>
    Private Shared Function GetValue(ByVal response As String, ByVal [Property] As String) As String
        Dim valueLength As Integer
        Dim valueFoundString As String
        Dim beginValue As Integer
        Dim endValue As Integer

        valueFoundString = [Property] & "="

        beginValue = response.IndexOf(valueFoundString)
        If beginValue = -1 Then
            Return ("")
        End If

        ' Skips the key and its "=" to reach the first character of the value.
        endValue = beginValue + [Property].Length + 1

        valueLength = response.IndexOf("<", beginValue)
        Return response.Substring(endValue, valueLength - endValue).Trim()
    End Function

    Private Shared Function ToURLEncoded(ByVal Value As String) As String
        Dim i As Integer
        ' FPRPC delimiter characters that must be backslash-escaped before URL encoding.
        Dim Chars As String = "\;=[]~&{}"

        If Value = "" Then
            Return ""
        End If

        ' The backslash is the first character in the list, so it is escaped before the other
        ' characters add their own backslashes, and those added backslashes are not escaped twice.
        For i = 1 To Len(Chars)
            Value = Value.Replace(Mid(Chars, i, 1), "\" & Mid(Chars, i, 1))
        Next

        ' For example, "a;b" becomes "a\;b" and then "a%5c%3bb".
        Return UrlEncode(Value)
    End Function

#End Region

End Class

#Region " Metadata value collection "

''' <summary>
''' Typed list of MetadataValue entries built from SharePoint fields, read by UploadDocument in
''' insertion order.
''' </summary>
Friend Class MetadataValueCollection
    Inherits CollectionBase

#Region " Properties "

    ''' <summary>
    ''' Casts the stored object back to MetadataValue; an index out of range fails in the inner
    ''' list.
    ''' </summary>
    Friend Default ReadOnly Property Item(ByVal Index As Integer) As DocKITImportLib.MetadataValue
        Get
            Return CType(InnerList.Item(Index), DocKITImportLib.MetadataValue)
        End Get
    End Property

#End Region

#Region " Functions "

    Public Sub Add(ByVal SPField As SPField, ByVal ColumnValue As Object)
        Dim FieldType As String

        Select Case SPField.Type
            Case SPFieldType.Boolean : FieldType = "B"
            Case SPFieldType.Integer, SPFieldType.Lookup, SPFieldType.Number, SPFieldType.Currency : FieldType = "I"
            Case SPFieldType.DateTime
                FieldType = "S"
                ' The value is only reformatted, with a literal "Z" appended; it is not converted
                ' to another time zone.
                ColumnValue = CDate(ColumnValue).ToString("yyyy'-'MM'-'dd'T'HH':'mm':'ss'Z'")
            Case Else : FieldType = "S"
        End Select

        'the website resides on Sharepoint 2003 server
        FieldType = FieldType & "W"

        ' Some internal names are mapped to the vti_ property names used for them; the comparison
        ' ignores case.
        Dim ColumnName As String = SPField.InternalName
        'following are used to Meet the exceptions of sharepoint fields those internal names are not equal to the intended metadata names in the selected template.
        If LCase(ColumnName) = "title" Then
            ColumnName = "vti_title"
        ElseIf LCase(ColumnName) = "description" Then
            ColumnName = "vti_description"
        ElseIf LCase(ColumnName) = "keywords" Then
            ColumnName = "vti_keywords"
        ElseIf LCase(ColumnName) = "imagecreatedate" Then
            ColumnName = "vti_imgdate"
        End If

        ' Decodes _xHHHH_ escapes in internal names. For example "My_x0020_Field" takes the hex
        ' "0020", turns it into a space, drops the seven-character escape and gives "My Field".
        Dim UnicodeIndex As Integer = ColumnName.IndexOf("_x")
        Dim UnicodeValue As String
        While UnicodeIndex >= 0
            UnicodeValue = "&H" & ColumnName.Substring(UnicodeIndex + 2, 4)
            ColumnName = ColumnName.Substring(0, UnicodeIndex) & ChrW(CInt(UnicodeValue)) & ColumnName.Substring(UnicodeIndex + 7)

            ' The search restarts just after the decoded character, so later escapes in the same
            ' name are also replaced.
            UnicodeIndex = ColumnName.IndexOf("_x", UnicodeIndex + 1)
        End While

        Dim MetadataValue As New DocKITImportLib.MetadataValue(ColumnName, FieldType, CStr(ColumnValue))
        InnerList.Add(MetadataValue)
    End Sub

#End Region

End Class

''' <summary>
''' Immutable triple of column name, FPRPC type code and value text, set once in the constructor.
''' </summary>
Friend Class MetadataValue

#Region " Variable declaration section "

    'Here the Column Name format should be in the fprpc format
    Private m_ColumnName As String
    'Here FPRPC column type refers to the column type in the fprpc which can take value I, F, S, B, or T. It can be concatenated with a "W"
    Private m_FPRPCColumnType As String
    Private m_ColumnValue As String

#End Region

#Region " Constructor "

    Friend Sub New(ByVal ColumnName As String, ByVal FPRPCColumnType As String, ByVal ColumnValue As String)
        m_ColumnName = ColumnName
        m_FPRPCColumnType = FPRPCColumnType
        m_ColumnValue = ColumnValue
    End Sub

#End Region

#Region " Property declaration section "

    Friend ReadOnly Property ColumnName() As String
        Get
            Return m_ColumnName
        End Get
    End Property

    Friend ReadOnly Property FPRPCColumnType() As String
        Get
            Return m_FPRPCColumnType
        End Get
    End Property

    Friend ReadOnly Property ColumnValue() As String
        Get
            Return m_ColumnValue
        End Get
    End Property

#End Region


End Class

#End Region
