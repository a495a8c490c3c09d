' Stand-in for Interop.DSOFile.dll (DSOFile.OleDocumentPropertiesClass, the document properties
' reader): the summary properties read from the document itself. An Office Open XML package
' (.docx, .xlsx, ...) gives them from its core and app parts (System.IO.Packaging); an OLE compound
' document (.doc, .xls, .ppt, ...) from its SummaryInformation and DocumentSummaryInformation
' property sets (read through OpenMcdf). Any other file has none: its properties are empty.
' Read only: Close never writes.
Imports System.IO.Packaging

Public Enum dsoFileOpenOptions
    dsoOptionDefault = 0
End Enum

Public Class OleDocumentPropertiesClass

    Private mProps As SummaryProperties

    Public Sub Open(ByVal sFileName As String, Optional ByVal AReadOnly As Boolean = False, Optional ByVal Options As dsoFileOpenOptions = dsoFileOpenOptions.dsoOptionDefault)
        Dim LPath As String = sFileName.Replace("\", "/")
        Dim LHead(7) As Byte
        Using LFile As IO.Stream = IO.File.OpenRead(LPath)
            LFile.Read(LHead, 0, 8)
        End Using
        mProps = New SummaryProperties
        If LHead(0) = &H50 And LHead(1) = &H4B Then
            ReadPackage(LPath)
        ElseIf BitConverter.ToUInt64(LHead, 0) = &HE11AB1A1E011CFD0UL Then
            ReadCompound(LPath)
        End If
    End Sub

    Public Sub Close(Optional ByVal SaveBeforeClose As Boolean = False)
        mProps = Nothing
    End Sub

    Public ReadOnly Property SummaryProperties() As SummaryProperties
        Get
            Return mProps
        End Get
    End Property

    Private Sub ReadPackage(ByVal APath As String)
        Using LPackage As Package = Package.Open(APath, IO.FileMode.Open, IO.FileAccess.Read)
            With LPackage.PackageProperties
                mProps.Values("Title") = .Title
                mProps.Values("Subject") = .Subject
                mProps.Values("Author") = .Creator
                mProps.Values("Category") = .Category
                mProps.Values("Keywords") = .Keywords
                mProps.Values("Comments") = .Description
            End With
            For Each LRel As PackageRelationship In LPackage.GetRelationshipsByType("http://schemas.openxmlformats.org/officeDocument/2006/relationships/extended-properties")
                Dim LXml As New Xml.XmlDocument
                Using LPart As IO.Stream = LPackage.GetPart(PackUriHelper.ResolvePartUri(New Uri("/", UriKind.Relative), LRel.TargetUri)).GetStream(IO.FileMode.Open, IO.FileAccess.Read)
                    LXml.Load(LPart)
                End Using
                For Each LNode As Xml.XmlNode In LXml.DocumentElement.ChildNodes
                    If LNode.LocalName = "Manager" Or LNode.LocalName = "Company" Then mProps.Values(LNode.LocalName) = LNode.InnerText
                Next
            Next
        End Using
    End Sub

    Private Sub ReadCompound(ByVal APath As String)
        Using LRoot As OpenMcdf.RootStorage = OpenMcdf.RootStorage.OpenRead(APath)
            ReadPropertySet(LRoot, ChrW(5) & "SummaryInformation", New String() {"", "", "Title", "Subject", "Author", "Keywords", "Comments"})
            ' Ids 2, 14 and 15 of the document summary set.
            Dim LDocNames(15) As String
            LDocNames(2) = "Category" : LDocNames(14) = "Manager" : LDocNames(15) = "Company"
            ReadPropertySet(LRoot, ChrW(5) & "DocumentSummaryInformation", LDocNames)
        End Using
    End Sub

    ' The first section of a property set stream: its string properties whose id has a name in
    ' ANames, decoded with the section's code page (property 1).
    Private Sub ReadPropertySet(ByVal ARoot As OpenMcdf.RootStorage, ByVal AStream As String, ByVal ANames() As String)
        Dim LStream As OpenMcdf.CfbStream = Nothing
        If Not ARoot.TryOpenStream(AStream, LStream) Then Exit Sub
        Dim LData(CInt(LStream.Length) - 1) As Byte
        Using LStream
            Dim LRead As Integer = 0
            Do While LRead < LData.Length
                Dim LCount As Integer = LStream.Read(LData, LRead, LData.Length - LRead)
                If LCount = 0 Then Exit Do
                LRead += LCount
            Loop
        End Using
        If LData.Length < 56 Then Exit Sub
        Dim LSection As Integer = BitConverter.ToInt32(LData, 44)
        Dim LNumProps As Integer = BitConverter.ToInt32(LData, LSection + 4)
        Dim LEncoding As Text.Encoding = Text.Encoding.Default
        For LPass As Integer = 0 To 1
            For LIdx As Integer = 0 To LNumProps - 1
                Dim LId As Integer = BitConverter.ToInt32(LData, LSection + 8 + LIdx * 8)
                Dim LAt As Integer = LSection + BitConverter.ToInt32(LData, LSection + 12 + LIdx * 8)
                Dim LType As Integer = BitConverter.ToUInt16(LData, LAt)
                If LPass = 0 Then
                    If LId = 1 And LType = 2 Then
                        Try
                            LEncoding = Text.Encoding.GetEncoding(BitConverter.ToUInt16(LData, LAt + 4))
                        Catch
                        End Try
                    End If
                ElseIf LId < ANames.Length AndAlso Not String.IsNullOrEmpty(ANames(LId)) Then
                    Dim LLen As Integer = BitConverter.ToInt32(LData, LAt + 4)
                    If LType = 30 Then mProps.Values(ANames(LId)) = LEncoding.GetString(LData, LAt + 8, LLen).TrimEnd(ChrW(0))
                    If LType = 31 Then mProps.Values(ANames(LId)) = Text.Encoding.Unicode.GetString(LData, LAt + 8, LLen * 2).TrimEnd(ChrW(0))
                End If
            Next
        Next
    End Sub

End Class

Public Class SummaryProperties

    Friend ReadOnly Values As New Dictionary(Of String, String)

    Private Function Value(ByVal AName As String) As String
        If Values.ContainsKey(AName) AndAlso Not IsNothing(Values(AName)) Then Return Values(AName)
        Return ""
    End Function

    Public ReadOnly Property Title() As String
        Get
            Return Value("Title")
        End Get
    End Property

    Public ReadOnly Property Subject() As String
        Get
            Return Value("Subject")
        End Get
    End Property

    Public ReadOnly Property Author() As String
        Get
            Return Value("Author")
        End Get
    End Property

    Public ReadOnly Property Category() As String
        Get
            Return Value("Category")
        End Get
    End Property

    Public ReadOnly Property Keywords() As String
        Get
            Return Value("Keywords")
        End Get
    End Property

    Public ReadOnly Property Comments() As String
        Get
            Return Value("Comments")
        End Get
    End Property

    Public ReadOnly Property Manager() As String
        Get
            Return Value("Manager")
        End Get
    End Property

    Public ReadOnly Property Company() As String
        Get
            Return Value("Company")
        End Get
    End Property

End Class
