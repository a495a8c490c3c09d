' Stands in for ADODB.Connection (ADO 2.x, Microsoft.Jet.OLEDB.4.0): a Jet database is a SQLite file at the
' same path; an Excel 8.0 workbook or a text-driver folder is read into a SQLite database in memory.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace ADODB

    <ComVisible(True), ProgId("ADODB.Connection")>
    Public Class Connection

        Public Property Provider As String = "MSDASQL"
        Public Property ConnectionString As String = ""
        Public Property CursorLocation As Integer = 2

        Friend Db As SqliteConnection
        Private mFolder As String               ' text driver: the folder whose files are tables
        Private mHeader As Boolean = True
        Private mImex As Boolean
        Private mScanRows As Integer = 25

        Public ReadOnly Property State As Integer
            Get
                Return If(Db Is Nothing, ObjectStateEnum.adStateClosed, ObjectStateEnum.adStateOpen)
            End Get
        End Property

        ''' <summary>
        ''' UserID, Password and Options are ignored here, whereas ADO hands the user and password
        ''' to the provider. Opening an already open connection also replaces Db instead of raising
        ''' the error ADO gives.
        ''' </summary>
        Public Sub Open(Optional ByVal ConnectionString As String = "", Optional ByVal UserID As String = "", Optional ByVal Password As String = "", Optional ByVal Options As Integer = -1)
            If ConnectionString <> "" Then Me.ConnectionString = ConnectionString
            Dim keys As Dictionary(Of String, String) = ParseKeys(Me.ConnectionString)
            Dim source As String = Nothing, ext As String = ""
            If Not keys.TryGetValue("data source", source) Then
                If Me.ConnectionString.IndexOf("="c) >= 0 Then Throw AdoError(3706, "Provider cannot be found. It may not be properly installed.")
                source = Me.ConnectionString.Trim()
            End If
            If keys.ContainsKey("provider") Then Provider = keys("provider")
            If Not keys.TryGetValue("extended properties", ext) Then ext = ""
            Dim props As Dictionary(Of String, String) = ParseKeys(ext)
            Dim value As String = Nothing
            mHeader = Not (props.TryGetValue("hdr", value) AndAlso value.Trim().ToUpperInvariant() = "NO")
            mImex = props.TryGetValue("imex", value) AndAlso value.Trim() = "1"
            RegisterFunctions()

            If ext.Trim().StartsWith("Excel", StringComparison.OrdinalIgnoreCase) Then
                Dim file As String = LocalPath(source)
                If Not IO.File.Exists(file) Then Throw AdoError(3044, "'" & source & "' is not a valid path.")
                mScanRows = If(props.TryGetValue("maxscanrows", value), CInt(value), 8)
                OpenMemory()
                JetFiles.LoadWorkbook(Db, file, mHeader, mImex, mScanRows)
            ElseIf ext.Trim().StartsWith("text", StringComparison.OrdinalIgnoreCase) Then
                mFolder = LocalPath(source)
                If mFolder = "" Then mFolder = "."
                If Not Directory.Exists(mFolder) Then Throw AdoError(3044, "'" & source & "' is not a valid path.")
                mScanRows = If(props.TryGetValue("maxscanrows", value), CInt(value), 25)
                OpenMemory()
            Else
                Dim file As String = LocalPath(source)
                If Not IO.File.Exists(file) Then Throw AdoError(3024, "Could not find file '" & source & "'.")
                Db = New SqliteConnection("Data Source=" & file)
                Db.Open()
            End If
        End Sub

        Private Sub OpenMemory()
            Db = New SqliteConnection("Data Source=:memory:")
            Db.Open()
        End Sub

        ''' <summary>
        ''' A statement that does not start with select or transform returns Nothing here, while
        ''' ADO's Execute returns a closed Recordset. Options is ignored.
        ''' </summary>
        Public Function Execute(ByVal CommandText As String, Optional ByRef RecordsAffected As Object = Nothing, Optional ByVal Options As Integer = -1) As Object
            If Regex.IsMatch(CommandText, "^\s*(select|transform)\b", RegexOptions.IgnoreCase) Then
                Dim rs As New Recordset
                rs.Open(CommandText, Me, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
                Return rs
            End If
            Dim sql As String = Prepare(CommandText)
            If sql.Trim() = "" Then Return Nothing
            Using cmd As SqliteCommand = Db.CreateCommand()
                cmd.CommandText = sql
                RecordsAffected = cmd.ExecuteNonQuery()
            End Using
            Return Nothing
        End Function

        ''' <summary>
        ''' BeginTrans here is a Sub, so it returns no nesting level, unlike ADO's BeginTrans
        ''' function.
        ''' </summary>
        Public Sub BeginTrans()
            Execute("BEGIN")
        End Sub

        Public Sub CommitTrans()
            Execute("COMMIT")
        End Sub

        Public Sub RollbackTrans()
            Execute("ROLLBACK")
        End Sub

        Public Sub Close()
            If Db Is Nothing Then Throw AdoError(3704, "Operation is not allowed when the object is closed.")
            Db.Dispose()
            Db = Nothing
        End Sub

        ''' <summary>The statement in SQLite's terms; a text file named as a table is read in first.</summary>
        Friend Function Prepare(ByVal ASql As String) As String
            If Db Is Nothing Then Throw AdoError(3704, "Operation is not allowed when the object is closed.")
            If mFolder IsNot Nothing Then
                For Each m As Match In Regex.Matches(ASql, "\[([^\]]+)\]|\bfrom\s+([^\s,;()\[\]]+)", RegexOptions.IgnoreCase)
                    Dim name As String = If(m.Groups(1).Success, m.Groups(1).Value, m.Groups(2).Value)
                    Dim file As String = Path.Combine(mFolder, name.Replace("#"c, "."c))
                    If IO.File.Exists(file) AndAlso Not JetFiles.HasTable(Db, name) Then
                        JetFiles.LoadText(Db, name, file, mHeader, mScanRows)
                    End If
                Next
            End If
            Return Translate(ASql)
        End Function

        ''' <summary>Jet's key=value list; a value may be quoted, e.g. Extended Properties="Excel 8.0;HDR=NO;".</summary>
        Friend Shared Function ParseKeys(ByVal AText As String) As Dictionary(Of String, String)
            Dim keys As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            For Each m As Match In Regex.Matches(If(AText, ""), "\s*([^=;]+?)\s*=\s*(""[^""]*""|'[^']*'|[^;]*)")
                Dim v As String = m.Groups(2).Value.Trim()
                If v.Length >= 2 AndAlso (v(0) = """"c OrElse v(0) = "'"c) Then v = v.Substring(1, v.Length - 2)
                keys(m.Groups(1).Value.Trim()) = v
            Next
            Return keys
        End Function

        ''' <summary>A Windows path as this machine names it: / for \, and an existing entry matched without regard to case.</summary>
        Friend Shared Function LocalPath(ByVal APath As String) As String
            Dim p As String = APath.Trim()
            If Path.DirectorySeparatorChar <> "\"c Then p = p.Replace("\"c, Path.DirectorySeparatorChar)
            If p = "" OrElse File.Exists(p) OrElse Directory.Exists(p) Then Return p
            Dim dir As String = Path.GetDirectoryName(p.TrimEnd(Path.DirectorySeparatorChar))
            If dir = "" Then dir = "."
            If Directory.Exists(dir) Then
                For Each entry As String In Directory.GetFileSystemEntries(dir)
                    If String.Equals(Path.GetFileName(entry), Path.GetFileName(p.TrimEnd(Path.DirectorySeparatorChar)), StringComparison.OrdinalIgnoreCase) Then Return entry
                Next
            End If
            Return p
        End Function

    End Class

End Namespace
