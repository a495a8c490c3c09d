' Stands in for the Jet Excel 8.0 and text (delimited) drivers: a sheet or a file becomes a table, its
' columns named from the header row (HDR=YES) or F1..Fn, each typed as Jet guesses from the first rows.
Imports System.Globalization
Imports System.IO
Imports System.Text
Imports ExcelDataReader
Imports Mono.Data.Sqlite

Namespace ADODB

    Friend Module JetFiles

        ''' <summary>Every sheet of an .xls as a table named like Jet names it, e.g. [Sheet1$].</summary>
        Friend Sub LoadWorkbook(ByVal ADb As SqliteConnection, ByVal AFile As String, ByVal AHeader As Boolean, ByVal AImex As Boolean, ByVal AScanRows As Integer)
            ' ExcelReaderFactory also opens .xlsx workbooks, which Jet's Excel 8.0 driver cannot
            ' read, so this stub accepts files the real driver rejects.
            Using stream As FileStream = File.Open(AFile, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                Using reader As IExcelDataReader = ExcelReaderFactory.CreateReader(stream)
                    Do
                        Dim rows As New List(Of Object())
                        Do While reader.Read()
                            Dim row(reader.FieldCount - 1) As Object
                            For i As Integer = 0 To reader.FieldCount - 1
                                row(i) = reader.GetValue(i)
                            Next
                            rows.Add(row)
                        Loop
                        LoadTable(ADb, reader.Name & "$", rows, AHeader, AImex, AScanRows, False)
                    Loop While reader.NextResult()
                End Using
            End Using
        End Sub

        ''' <summary>A comma-delimited text file as a table named by its file name, e.g. [meta.csv].</summary>
        Friend Sub LoadText(ByVal ADb As SqliteConnection, ByVal AName As String, ByVal AFile As String, ByVal AHeader As Boolean, ByVal AScanRows As Integer)
            ' No schema.ini is read here. Jet's text driver takes a file's delimiter, header and
            ' column types from a schema.ini in the folder when one exists, while this stub always
            ' splits at commas and uses the connection's HDR setting.
            Dim rows As New List(Of Object())
            For Each line As String In File.ReadAllLines(AFile, Encoding.Default)
                If line.Trim() = "" Then Continue For
                Dim cells As New List(Of Object)
                Dim cell As New StringBuilder, quoted As Boolean = False, wasQuoted As Boolean = False
                For k As Integer = 0 To line.Length - 1
                    Dim c As Char = line(k)
                    If quoted Then
                        If c = """"c AndAlso k + 1 < line.Length AndAlso line(k + 1) = """"c Then
                            cell.Append(c) : k += 1
                        ElseIf c = """"c Then
                            quoted = False
                        Else
                            cell.Append(c)
                        End If
                    ElseIf c = """"c Then
                        quoted = True : wasQuoted = True
                    ElseIf c = ","c Then
                        cells.Add(TextCell(cell.ToString(), wasQuoted))
                        cell.Clear() : wasQuoted = False
                    Else
                        cell.Append(c)
                    End If
                Next
                cells.Add(TextCell(cell.ToString(), wasQuoted))
                rows.Add(cells.ToArray())
            Next
            LoadTable(ADb, AName, rows, AHeader, False, AScanRows, True)
        End Sub

        ''' <summary>A quoted cell is always text (kept as Char()); an unquoted one may be a number or a date.</summary>
        Private Function TextCell(ByVal AText As String, ByVal AQuoted As Boolean) As Object
            If AQuoted Then Return AText.ToCharArray()
            If AText = "" Then Return Nothing
            Return AText
        End Function

        Friend Function HasTable(ByVal ADb As SqliteConnection, ByVal AName As String) As Boolean
            Using cmd As SqliteCommand = ADb.CreateCommand()
                cmd.CommandText = "SELECT count(*) FROM sqlite_master WHERE type='table' AND name=?"
                cmd.Parameters.Add(New SqliteParameter With {.Value = AName})
                Return Convert.ToInt32(cmd.ExecuteScalar()) > 0
            End Using
        End Function

        ''' <summary>The kind of one cell: N number, D date, B yes/no, T text; "" when empty.</summary>
        Private Function Kind(ByVal AValue As Object, ByVal AFromText As Boolean) As String
            If AValue Is Nothing OrElse IsDBNull(AValue) Then Return ""
            If TypeOf AValue Is Double OrElse TypeOf AValue Is Integer Then Return "N"
            If TypeOf AValue Is Date Then Return "D"
            If TypeOf AValue Is Boolean Then Return "B"
            If TypeOf AValue Is Char() Then Return "T"
            If AFromText Then
                Dim s As String = CStr(AValue).Trim(), dbl As Double, d As Date
                If Double.TryParse(s, NumberStyles.Float, CultureInfo.CurrentCulture, dbl) Then Return "N"
                If s.IndexOfAny("/-".ToCharArray()) > 0 AndAlso Date.TryParse(s, CultureInfo.CurrentCulture, DateTimeStyles.None, d) Then Return "D"
            End If
            Return "T"
        End Function

        Private Sub LoadTable(ByVal ADb As SqliteConnection, ByVal AName As String, ByVal ARows As List(Of Object()), ByVal AHeader As Boolean, ByVal AImex As Boolean, ByVal AScanRows As Integer, ByVal AFromText As Boolean)
            Dim count As Integer = 0
            For Each row As Object() In ARows
                count = Math.Max(count, row.Length)
            Next
            Dim names(count - 1) As String
            For i As Integer = 0 To count - 1
                names(i) = "F" & (i + 1)
                If AHeader AndAlso ARows.Count > 0 AndAlso i < ARows(0).Length AndAlso ARows(0)(i) IsNot Nothing AndAlso CStr(ARows(0)(i)).Trim() <> "" Then names(i) = CStr(ARows(0)(i)).Trim()
            Next
            If AHeader AndAlso ARows.Count > 0 Then ARows.RemoveAt(0)

            ' Jet types a column by the kinds in its first rows: one kind gives that type; mixed kinds
            ' give text with IMEX=1, else the commonest kind, and cells of another kind read as Null.
            Dim kinds(count - 1) As String, decl(count - 1) As String
            For i As Integer = 0 To count - 1
                Dim tally As New Dictionary(Of String, Integer), longText As Boolean = False, whole As Boolean = True
                For r As Integer = 0 To ARows.Count - 1
                    If AScanRows > 0 AndAlso r >= AScanRows Then Exit For
                    Dim v As Object = If(i < ARows(r).Length, ARows(r)(i), Nothing)
                    Dim k As String = Kind(v, AFromText)
                    If k = "" Then Continue For
                    tally(k) = If(tally.ContainsKey(k), tally(k), 0) + 1
                    If k = "T" AndAlso CStr(v).Length > 255 Then longText = True
                    If k = "N" Then whole = whole AndAlso Math.Abs(Convert.ToDouble(v, CultureInfo.CurrentCulture)) <= Integer.MaxValue AndAlso Convert.ToDouble(v, CultureInfo.CurrentCulture) = Math.Floor(Convert.ToDouble(v, CultureInfo.CurrentCulture))
                Next
                kinds(i) = "T"
                If tally.Count = 1 OrElse (tally.Count > 1 AndAlso Not AImex) Then
                    For Each k As String In New String() {"N", "D", "B", "T"}
                        If tally.ContainsKey(k) AndAlso tally(k) > If(tally.ContainsKey(kinds(i)) AndAlso kinds(i) <> k, tally(kinds(i)), 0) Then kinds(i) = k
                    Next
                End If
                Select Case kinds(i)
                    Case "N" : decl(i) = If(AFromText AndAlso whole, "Long", "Double")
                    Case "D" : decl(i) = "DateTime"
                    Case "B" : decl(i) = "YesNo"
                    Case Else : decl(i) = If(longText, "LONGTEXT", "Text(255)")
                End Select
            Next

            Dim cols As New List(Of String), marks As New List(Of String)
            For i As Integer = 0 To count - 1
                cols.Add("[" & names(i).Replace("]", "") & "] " & decl(i))
                marks.Add("?")
            Next
            Using tx As SqliteTransaction = ADb.BeginTransaction()
                Using cmd As SqliteCommand = ADb.CreateCommand()
                    cmd.CommandText = "CREATE TABLE [" & AName & "] (" & String.Join(", ", cols.ToArray()) & ")"
                    cmd.ExecuteNonQuery()
                    If count = 0 Then tx.Commit() : Return
                    cmd.CommandText = "INSERT INTO [" & AName & "] VALUES (" & String.Join(",", marks.ToArray()) & ")"
                    For Each row As Object() In ARows
                        cmd.Parameters.Clear()
                        For i As Integer = 0 To count - 1
                            Dim v As Object = If(i < row.Length, row(i), Nothing)
                            Dim k As String = Kind(v, AFromText)
                            If k = "" Then
                                v = DBNull.Value
                            ElseIf kinds(i) = "T" Then
                                v = If(TypeOf v Is Boolean, If(CBool(v), "TRUE", "FALSE"), CStr(v))
                            ElseIf k <> kinds(i) Then
                                v = DBNull.Value
                            Else
                                v = ToDb(If(k = "N", CObj(Convert.ToDouble(v, CultureInfo.CurrentCulture)), If(k = "D", CObj(Convert.ToDateTime(v, CultureInfo.CurrentCulture)), v)), AdoType(decl(i)))
                            End If
                            cmd.Parameters.Add(New SqliteParameter With {.Value = v})
                        Next
                        cmd.ExecuteNonQuery()
                    Next
                End Using
                tx.Commit()
            End Using
        End Sub

    End Module

End Namespace
