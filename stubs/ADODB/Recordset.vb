' Stands in for ADODB.Recordset, Fields and Field (ADO 2.x): the rows of a query are read at once; a
' one-table query can add, change and delete rows, which are written back by the table's rowid.
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace ADODB

    <ComVisible(True), ProgId("ADODB.Recordset")>
    Public Class Recordset
        Implements msdatasrc.DataSource

        Public Property CursorType As Integer = CursorTypeEnum.adOpenForwardOnly
        Public Property LockType As Integer = LockTypeEnum.adLockReadOnly
        Public Property CursorLocation As Integer = 2
        Public Property ActiveConnection As Object
        Public Property Source As Object = ""

        Private ReadOnly mFields As Fields
        Private mOpen As Boolean
        Private mCommand As Command
        Private mTable As String                 ' the one table a plain query reads, for writing back
        Friend Names() As String
        Friend Types() As Integer
        Friend Sizes() As Integer
        Private mRows As New List(Of Object())
        Private mRowIds As New List(Of Long)
        Private mPos As Integer
        Private mEdit() As Object                ' the row being changed or added, until Update
        Private mIsNew As Boolean

        Public Sub New()
            mFields = New Fields(Me)
        End Sub

        ''' <summary>
        ''' Options is ignored, so Source is always run as SQL text (or the Command's text). ADO
        ''' instead uses Options to tell a table name or a stored procedure from a command text.
        ''' </summary>
        Public Sub Open(Optional ByVal Source As Object = Nothing, Optional ByVal ActiveConnection As Object = Nothing, Optional ByVal CursorType As Integer = -1, Optional ByVal LockType As Integer = -1, Optional ByVal Options As Integer = -1)
            If mOpen Then Throw AdoError(3705, "Operation is not allowed when the object is open.")
            mCommand = TryCast(Source, Command)
            If mCommand IsNot Nothing Then
                Me.ActiveConnection = mCommand.ActiveConnection
                Me.Source = mCommand.CommandText
            ElseIf Source IsNot Nothing AndAlso Not TypeOf Source Is Reflection.Missing Then
                Me.Source = CStr(Source)
            End If
            If ActiveConnection IsNot Nothing AndAlso Not TypeOf ActiveConnection Is Reflection.Missing Then Me.ActiveConnection = ActiveConnection
            If CursorType <> -1 Then Me.CursorType = CursorType
            If LockType <> -1 Then Me.LockType = LockType
            If Not TypeOf Me.ActiveConnection Is Connection Then Throw AdoError(3709, "The connection cannot be used to perform this operation. It is either closed or invalid in this context.")
            Load()
            mOpen = True
        End Sub

        Private Sub Load()
            Dim cn As Connection = CType(ActiveConnection, Connection)
            Dim sql As String = cn.Prepare(CStr(Source))
            Dim m As Match = Regex.Match(sql, "^\s*select\s+(?!distinct\b)(.*?)\s+from\s+(\[[^\]]+\]|[^\s,;()\[\]]+)\s*((where|order)\b.*)?$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            mTable = Nothing
            If m.Success AndAlso Not Regex.IsMatch(m.Groups(3).Value, "\b(join|group|union)\b", RegexOptions.IgnoreCase) AndAlso Not Regex.IsMatch(m.Groups(1).Value, "\b(count|sum|avg|min|max)\s*\(", RegexOptions.IgnoreCase) Then
                mTable = m.Groups(2).Value
                sql = Regex.Replace(sql, "^\s*select\s+", "SELECT " & mTable & ".rowid, ", RegexOptions.IgnoreCase)
            End If
            Dim first As Integer = If(mTable Is Nothing, 0, 1)
            mRows.Clear() : mRowIds.Clear() : mEdit = Nothing : mPos = 0
            Using cmd As SqliteCommand = cn.Db.CreateCommand()
                cmd.CommandText = sql
                If mCommand IsNot Nothing Then
                    For Each p As Parameter In mCommand.Parameters.Items
                        cmd.Parameters.Add(New SqliteParameter With {.Value = ToDb(p.Value, p.Type)})
                    Next
                End If
                Using r As SqliteDataReader = cmd.ExecuteReader()
                    Dim n As Integer = r.FieldCount - first
                    ReDim Names(n - 1), Types(n - 1), Sizes(n - 1)
                    For i As Integer = 0 To n - 1
                        Names(i) = r.GetName(i + first)
                        Dim decl As String = r.GetDataTypeName(i + first)
                        Types(i) = AdoType(decl)
                        Dim sm As Match = Regex.Match(If(decl, ""), "^\s*(text|char|varchar)\s*\(\s*(\d+)\s*\)", RegexOptions.IgnoreCase)
                        Sizes(i) = If(sm.Success, CInt(sm.Groups(2).Value), 0)
                    Next
                    Do While r.Read()
                        Dim row(n - 1) As Object
                        For i As Integer = 0 To n - 1
                            row(i) = FromDb(RawValue(r, i + first), Types(i))
                        Next
                        mRows.Add(row)
                        mRowIds.Add(If(first = 1, Convert.ToInt64(r.GetValue(0)), 0L))
                    Loop
                End Using
            End Using
            ' An expression column takes the type of what it gives, e.g. Count(*) a Long.
            For i As Integer = 0 To Types.Length - 1
                If Types(i) = 0 AndAlso mRows.Count > 0 Then
                    If TypeOf mRows(0)(i) Is Integer Then Types(i) = DataTypeEnum.adInteger
                    If TypeOf mRows(0)(i) Is Double Then Types(i) = DataTypeEnum.adDouble
                End If
            Next
        End Sub

        Private Shared Function RawValue(ByVal r As SqliteDataReader, ByVal i As Integer) As Object
            Try
                Return r.GetValue(i)
            Catch ex As FormatException
                Return r.GetString(i)
            End Try
        End Function

        Public ReadOnly Property State As Integer
            Get
                Return If(mOpen, ObjectStateEnum.adStateOpen, ObjectStateEnum.adStateClosed)
            End Get
        End Property

        Public ReadOnly Property Fields As Fields
            Get
                Return mFields
            End Get
        End Property

        ''' <summary>rs("col") gives the Field; rs("col") = value sets its value.</summary>
        Default Public Property Item(ByVal Index As Object) As Object
            Get
                Return mFields(Index)
            End Get
            Set(ByVal value As Object)
                mFields(Index).Value = value
            End Set
        End Property

        Public ReadOnly Property EOF As Boolean
            Get
                CheckOpen()
                Return mPos >= mRows.Count
            End Get
        End Property

        Public ReadOnly Property BOF As Boolean
            Get
                CheckOpen()
                Return mPos < 0 OrElse mRows.Count = 0
            End Get
        End Property

        ''' <summary>-1 for a forward-only server cursor, as Jet gives it; the row count otherwise.</summary>
        Public ReadOnly Property RecordCount As Integer
            Get
                CheckOpen()
                If CursorType = CursorTypeEnum.adOpenForwardOnly AndAlso CursorLocation <> 3 Then Return -1
                Return mRows.Count
            End Get
        End Property

        Public Sub MoveNext()
            If EOF Then Throw AdoError(3021, "Either BOF or EOF is True, or the current record has been deleted. Requested operation requires a current record.")
            Update()
            mPos += 1
        End Sub

        Public Sub MoveFirst()
            CheckOpen()
            Update()
            mPos = 0
        End Sub

        Public Sub MoveLast()
            CheckOpen()
            Update()
            mPos = Math.Max(mRows.Count - 1, 0)
        End Sub

        Public Sub AddNew()
            CheckWritable()
            Update()
            mRows.Add(New Object(Names.Length - 1) {})
            mRowIds.Add(0)
            mPos = mRows.Count - 1
            mEdit = New Object(Names.Length - 1) {}
            For i As Integer = 0 To mEdit.Length - 1
                mEdit(i) = DBNull.Value
                mRows(mPos)(i) = DBNull.Value
            Next
            mIsNew = True
        End Sub

        ''' <summary>Writes the changed or added row to its table.</summary>
        Public Sub Update()
            CheckOpen()
            If mEdit Is Nothing Then Return
            Dim cn As Connection = CType(ActiveConnection, Connection)
            Dim cols As New List(Of String), marks As New List(Of String)
            Using cmd As SqliteCommand = cn.Db.CreateCommand()
                For i As Integer = 0 To Names.Length - 1
                    If mIsNew AndAlso IsDBNull(mEdit(i)) Then Continue For
                    If Not mIsNew AndAlso Object.Equals(mEdit(i), mRows(mPos)(i)) Then Continue For
                    If Sizes(i) > 0 AndAlso Not IsDBNull(mEdit(i)) AndAlso CStr(mEdit(i)).Length > Sizes(i) Then
                        mEdit = Nothing
                        Throw AdoError(3163, "The field is too small to accept the amount of data you attempted to add. Try inserting or pasting less data.")
                    End If
                    cols.Add("[" & Names(i) & "]")
                    marks.Add(If(mIsNew, "?", "[" & Names(i) & "]=?"))
                    cmd.Parameters.Add(New SqliteParameter With {.Value = ToDb(mEdit(i), Types(i))})
                Next
                If mIsNew Then
                    cmd.CommandText = "INSERT INTO " & mTable & If(cols.Count = 0, " DEFAULT VALUES", " (" & String.Join(",", cols.ToArray()) & ") VALUES (" & String.Join(",", marks.ToArray()) & ")") & "; SELECT last_insert_rowid()"
                    mRowIds(mPos) = Convert.ToInt64(cmd.ExecuteScalar())
                ElseIf cols.Count > 0 Then
                    cmd.CommandText = "UPDATE " & mTable & " SET " & String.Join(",", marks.ToArray()) & " WHERE rowid=" & mRowIds(mPos)
                    cmd.ExecuteNonQuery()
                End If
            End Using
            For i As Integer = 0 To Names.Length - 1
                mRows(mPos)(i) = FromDb(ToDb(mEdit(i), Types(i)), Types(i))
            Next
            mEdit = Nothing
            mIsNew = False
        End Sub

        Public ReadOnly Property EditMode As Integer
            Get
                Return If(mEdit Is Nothing, EditModeEnum.adEditNone, If(mIsNew, EditModeEnum.adEditAdd, EditModeEnum.adEditInProgress))
            End Get
        End Property

        ''' <summary>Drops the changed or added row without writing it.</summary>
        Public Sub CancelUpdate()
            CheckOpen()
            ' After a cancelled AddNew the position stays at the removed row's index, which is one
            ' past the last row, so EOF is True. ADO instead makes the record that was current
            ' before AddNew current again.
            If mIsNew Then mRows.RemoveAt(mPos) : mRowIds.RemoveAt(mPos)
            mEdit = Nothing : mIsNew = False
        End Sub

        ''' <summary>
        ''' AffectRecords is ignored, so only the current row is deleted. That row leaves the list
        ''' at once, and the position then holds the following row, or EOF. ADO instead keeps the
        ''' deleted record current until a move. So a Delete followed by MoveNext reaches the next
        ''' row in ADO but skips it here.
        ''' </summary>
        Public Sub Delete(Optional ByVal AffectRecords As Integer = 1)
            CheckWritable()
            If EOF OrElse BOF Then Throw AdoError(3021, "Either BOF or EOF is True, or the current record has been deleted. Requested operation requires a current record.")
            If Not mIsNew Then CType(ActiveConnection, Connection).Execute("DELETE FROM " & mTable & " WHERE rowid=" & mRowIds(mPos))
            mRows.RemoveAt(mPos) : mRowIds.RemoveAt(mPos)
            mEdit = Nothing : mIsNew = False
        End Sub

        Public Sub Requery(Optional ByVal Options As Integer = -1)
            CheckOpen()
            Update()
            Load()
        End Sub

        Public Sub Close()
            CheckOpen()
            mOpen = False
            ' A pending change or added row is dropped silently here. ADO raises an error when
            ' Close is called during an edit and expects Update or CancelUpdate first.
            mEdit = Nothing
            mRows.Clear() : mRowIds.Clear()
        End Sub

        Private Sub CheckOpen()
            If Not mOpen Then Throw AdoError(3704, "Operation is not allowed when the object is closed.")
        End Sub

        Private Sub CheckWritable()
            CheckOpen()
            If mTable Is Nothing OrElse LockType = LockTypeEnum.adLockReadOnly Then Throw AdoError(3251, "Current Recordset does not support updating. This may be a limitation of the provider, or of the selected locktype.")
        End Sub

        Friend Function GetValue(ByVal AIndex As Integer) As Object
            If EOF OrElse BOF Then Throw AdoError(3021, "Either BOF or EOF is True, or the current record has been deleted. Requested operation requires a current record.")
            Return If(mEdit IsNot Nothing, mEdit(AIndex), mRows(mPos)(AIndex))
        End Function

        Friend Sub SetValue(ByVal AIndex As Integer, ByVal AValue As Object)
            CheckWritable()
            If EOF OrElse BOF Then Throw AdoError(3021, "Either BOF or EOF is True, or the current record has been deleted. Requested operation requires a current record.")
            If mEdit Is Nothing Then mEdit = CType(mRows(mPos).Clone(), Object())
            mEdit(AIndex) = If(AValue, DBNull.Value)
        End Sub

    End Class

    Public Class Fields
        Implements IEnumerable

        Private ReadOnly mOwner As Recordset

        Friend Sub New(ByVal AOwner As Recordset)
            mOwner = AOwner
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return If(mOwner.Names Is Nothing, 0, mOwner.Names.Length)
            End Get
        End Property

        ''' <summary>A field by its position or its name (without regard to case).</summary>
        Default Public ReadOnly Property Item(ByVal Index As Object) As Field
            Get
                Dim i As Integer = -1
                If TypeOf Index Is String Then
                    If mOwner.Names IsNot Nothing Then i = Array.FindIndex(mOwner.Names, Function(n) String.Equals(n, CStr(Index), StringComparison.OrdinalIgnoreCase))
                Else
                    i = CInt(Index)
                End If
                If i < 0 OrElse i >= Count Then Throw AdoError(3265, "Item cannot be found in the collection corresponding to the requested name or ordinal.")
                Return New Field(mOwner, i)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Dim all As New List(Of Field)
            For i As Integer = 0 To Count - 1
                all.Add(New Field(mOwner, i))
            Next
            Return all.GetEnumerator()
        End Function

    End Class

    Public Class Field

        Private ReadOnly mOwner As Recordset
        Private ReadOnly mIndex As Integer

        Friend Sub New(ByVal AOwner As Recordset, ByVal AIndex As Integer)
            mOwner = AOwner
            mIndex = AIndex
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return mOwner.Names(mIndex)
            End Get
        End Property

        ''' <summary>The ADO type code (DataTypeEnum); an expression column counts as text.</summary>
        Public ReadOnly Property Type As Integer
            Get
                Return If(mOwner.Types(mIndex) = 0, DataTypeEnum.adVarWChar, mOwner.Types(mIndex))
            End Get
        End Property

        Public Property Value As Object
            Get
                Return mOwner.GetValue(mIndex)
            End Get
            Set(ByVal AValue As Object)
                mOwner.SetValue(mIndex, AValue)
            End Set
        End Property

    End Class

End Namespace
