' Stands in for the Jet 4.0 engine (Microsoft.Jet.OLEDB.4.0) on SQLite: the Jet SQL the code writes is
' translated only where SQLite can't read it, and values go in and out with Jet's types.
Imports System.Globalization
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace ADODB

    Friend Module JetSql

        Friend Const IsoDate As String = "yyyy-MM-dd HH:mm:ss"
        Private mRegistered As Boolean

        ''' <summary>An error that VB's Err.Number reads as the ADO number, e.g. 3021.</summary>
        Friend Function AdoError(ByVal ANumber As Integer, ByVal AText As String) As Exception
            Return New COMException(AText, &H800A0000 Or ANumber)
        End Function

        ''' <summary>The Jet functions SQLite lacks, for every connection opened afterwards.</summary>
        Friend Sub RegisterFunctions()
            If mRegistered Then Return
            SqliteFunction.RegisterFunction(GetType(JetLCase))
            SqliteFunction.RegisterFunction(GetType(JetUCase))
            SqliteFunction.RegisterFunction(GetType(JetLen))
            SqliteFunction.RegisterFunction(GetType(JetNow))
            SqliteFunction.RegisterFunction(GetType(JetDateValue))
            mRegistered = True
        End Sub

        ''' <summary>
        ''' Jet SQL to SQLite: "double-quoted" strings, #m/d/yyyy# dates, True/False (-1/0), "Delete * from",
        ''' the memo type (kept as text), several columns in one ALTER TABLE ADD, ALTER COLUMN (SQLite
        ''' columns take any type, so it does nothing), and text put into date columns (made a date as Jet does).
        ''' </summary>
        Friend Function Translate(ByVal ASql As String) As String
            Dim sb As New StringBuilder
            Dim isDdl As Boolean = Regex.IsMatch(ASql, "^\s*(create|alter)\s+table\b", RegexOptions.IgnoreCase)
            Dim i As Integer = 0, j As Integer
            Do While i < ASql.Length
                Dim c As Char = ASql(i)
                Select Case c
                    Case "'"c, "["c
                        j = ClosingIndex(ASql, i, If(c = "["c, "]"c, "'"c))
                        sb.Append(ASql, i, j - i + 1)
                        i = j + 1
                    Case """"c
                        j = ClosingIndex(ASql, i, """"c)
                        sb.Append("'").Append(ASql.Substring(i + 1, Math.Max(j - i - 1, 0)).Replace("""""", """").Replace("'", "''")).Append("'")
                        i = j + 1
                    Case "#"c
                        j = ASql.IndexOf("#"c, i + 1)
                        Dim d As Date
                        If j > i AndAlso Date.TryParse(ASql.Substring(i + 1, j - i - 1), CultureInfo.InvariantCulture, DateTimeStyles.None, d) Then
                            sb.Append("'").Append(d.ToString(IsoDate, CultureInfo.InvariantCulture)).Append("'")
                            i = j + 1
                        Else
                            sb.Append(c) : i += 1
                        End If
                    Case Else
                        If Char.IsLetter(c) OrElse c = "_"c Then
                            j = i
                            Do While j < ASql.Length AndAlso (Char.IsLetterOrDigit(ASql(j)) OrElse ASql(j) = "_"c OrElse ASql(j) = "$"c)
                                j += 1
                            Loop
                            Dim word As String = ASql.Substring(i, j - i)
                            Select Case word.ToUpperInvariant()
                                Case "TRUE" : word = "-1"
                                Case "FALSE" : word = "0"
                                Case "MEMO" : If isDdl Then word = "LONGTEXT"
                            End Select
                            sb.Append(word)
                            i = j
                        Else
                            sb.Append(c) : i += 1
                        End If
                End Select
            Loop
            Dim sql As String = sb.ToString()

            sql = Regex.Replace(sql, "^\s*delete\s+\*\s+from\b", "DELETE FROM", RegexOptions.IgnoreCase)
            If Not isDdl Then Return sql

            Dim m As Match = Regex.Match(sql, "^\s*alter\s+table\s+(\[[^\]]+\]|\S+)\s+(add|alter)\s+(column\s+)?(.*)$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            If m.Success Then
                If m.Groups(2).Value.ToLowerInvariant() = "alter" Then Return ""
                Dim parts As New List(Of String)
                For Each col As String In SplitTop(m.Groups(4).Value)
                    parts.Add("ALTER TABLE " & m.Groups(1).Value & " ADD COLUMN " & col)
                Next
                Return String.Join("; ", parts.ToArray())
            End If

            m = Regex.Match(sql, "^\s*create\s+table\s+(\[[^\]]+\]|[^\s(]+)\s*\((.*)\)\s*$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            If m.Success Then
                Dim dates As New List(Of String)
                For Each col As String In SplitTop(m.Groups(2).Value)
                    Dim cm As Match = Regex.Match(col, "^\s*(\[[^\]]+\]|\S+)\s+(date|datetime|time)\b", RegexOptions.IgnoreCase)
                    If cm.Success Then dates.Add(cm.Groups(1).Value)
                Next
                If dates.Count > 0 Then
                    ' Jet turns text put into a date column into a date; the triggers do the same.
                    Dim tbl As String = m.Groups(1).Value.Trim("["c, "]"c)
                    Dim sets As New List(Of String)
                    For Each d As String In dates
                        sets.Add(d & "=jetdate(" & d & ")")
                    Next
                    Dim body As String = " ON [" & tbl & "] BEGIN UPDATE [" & tbl & "] SET " & String.Join(", ", sets.ToArray()) & " WHERE rowid=NEW.rowid; END"
                    sql = sql & "; CREATE TRIGGER [" & tbl & "_jetdate_ins] AFTER INSERT" & body & "; CREATE TRIGGER [" & tbl & "_jetdate_upd] AFTER UPDATE OF " & String.Join(", ", dates.ToArray()) & body
                End If
            End If
            Return sql
        End Function

        Private Function ClosingIndex(ByVal ASql As String, ByVal AStart As Integer, ByVal AClose As Char) As Integer
            Dim j As Integer = AStart + 1
            Do While j < ASql.Length
                If ASql(j) = AClose Then
                    If AClose <> "]"c AndAlso j + 1 < ASql.Length AndAlso ASql(j + 1) = AClose Then
                        j += 2
                        Continue Do
                    End If
                    Return j
                End If
                j += 1
            Loop
            Return ASql.Length - 1
        End Function

        ''' <summary>Splits a column list at the commas outside brackets and parentheses.</summary>
        Private Function SplitTop(ByVal AList As String) As List(Of String)
            Dim parts As New List(Of String)
            Dim depth As Integer = 0, start As Integer = 0
            For k As Integer = 0 To AList.Length - 1
                Select Case AList(k)
                    Case "("c, "["c : depth += 1
                    Case ")"c, "]"c : depth -= 1
                    Case ","c : If depth = 0 Then parts.Add(AList.Substring(start, k - start).Trim()) : start = k + 1
                End Select
            Next
            parts.Add(AList.Substring(start).Trim())
            Return parts
        End Function

        ''' <summary>The ADO type code (DataTypeEnum) of a column from its Jet type name; 0 for an expression.</summary>
        Friend Function AdoType(ByVal ADeclared As String) As Integer
            Dim t As String = If(ADeclared, "").ToUpperInvariant()
            If t.IndexOf("("c) >= 0 Then t = t.Substring(0, t.IndexOf("("c))
            Select Case t.Trim()
                Case "" : Return 0
                Case "MEMO", "LONGTEXT", "NOTE", "NTEXT", "LONGCHAR" : Return DataTypeEnum.adLongVarWChar
                Case "YESNO", "BIT", "LOGICAL", "BOOLEAN", "BOOL" : Return DataTypeEnum.adBoolean
                Case "DATE", "DATETIME", "TIME", "TIMESTAMP" : Return DataTypeEnum.adDate
                Case "INTEGER", "INT", "LONG", "COUNTER", "AUTOINCREMENT", "INTEGER4" : Return DataTypeEnum.adInteger
                Case "SHORT", "SMALLINT", "INTEGER2" : Return DataTypeEnum.adSmallInt
                Case "BYTE", "TINYINT" : Return DataTypeEnum.adUnsignedTinyInt
                Case "NUMBER", "DOUBLE", "FLOAT", "FLOAT8" : Return DataTypeEnum.adDouble
                Case "SINGLE", "REAL", "FLOAT4" : Return DataTypeEnum.adSingle
                Case "CURRENCY", "MONEY" : Return DataTypeEnum.adCurrency
                Case Else : Return DataTypeEnum.adVarWChar
            End Select
        End Function

        ''' <summary>A stored value as Jet gives it for the column's type.</summary>
        Friend Function FromDb(ByVal AValue As Object, ByVal AType As Integer) As Object
            If AValue Is Nothing OrElse IsDBNull(AValue) Then Return DBNull.Value
            Try
                Select Case AType
                    Case DataTypeEnum.adVarWChar, DataTypeEnum.adLongVarWChar : Return CStr(AValue)
                    Case DataTypeEnum.adBoolean : Return CBool(AValue)
                    Case DataTypeEnum.adDate
                        If TypeOf AValue Is Date Then Return AValue
                        Dim d As Date
                        If Date.TryParse(CStr(AValue), CultureInfo.InvariantCulture, DateTimeStyles.None, d) Then Return d
                        Return AValue
                    Case DataTypeEnum.adInteger : Return CInt(AValue)
                    Case DataTypeEnum.adSmallInt : Return CShort(AValue)
                    Case DataTypeEnum.adUnsignedTinyInt : Return CByte(AValue)
                    Case DataTypeEnum.adDouble : Return CDbl(AValue)
                    Case DataTypeEnum.adSingle : Return CSng(AValue)
                    Case DataTypeEnum.adCurrency : Return CDec(AValue)
                End Select
                If TypeOf AValue Is Long AndAlso CLng(AValue) >= Integer.MinValue AndAlso CLng(AValue) <= Integer.MaxValue Then Return CInt(AValue)
            Catch ex As Exception
            End Try
            Return AValue
        End Function

        ''' <summary>A value to store: dates as ISO text, Yes/No as -1/0.</summary>
        Friend Function ToDb(ByVal AValue As Object, ByVal AType As Integer) As Object
            If AValue Is Nothing OrElse IsDBNull(AValue) Then Return DBNull.Value
            If AType = DataTypeEnum.adDate AndAlso (TypeOf AValue Is Date OrElse IsDate(AValue)) Then Return CDate(AValue).ToString(IsoDate, CultureInfo.InvariantCulture)
            If AType = DataTypeEnum.adBoolean OrElse TypeOf AValue Is Boolean Then Return If(CBool(AValue), -1, 0)
            If TypeOf AValue Is Date Then Return CStr(AValue)
            Return AValue
        End Function

    End Module

    <SqliteFunction(Name:="lcase", Arguments:=1, FuncType:=FunctionType.Scalar)>
    Friend Class JetLCase
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            If IsDBNull(args(0)) Then Return DBNull.Value
            Return CStr(args(0)).ToLower()
        End Function
    End Class

    <SqliteFunction(Name:="ucase", Arguments:=1, FuncType:=FunctionType.Scalar)>
    Friend Class JetUCase
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            If IsDBNull(args(0)) Then Return DBNull.Value
            Return CStr(args(0)).ToUpper()
        End Function
    End Class

    <SqliteFunction(Name:="len", Arguments:=1, FuncType:=FunctionType.Scalar)>
    Friend Class JetLen
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            If IsDBNull(args(0)) Then Return DBNull.Value
            Return CStr(args(0)).Length
        End Function
    End Class

    <SqliteFunction(Name:="now", Arguments:=0, FuncType:=FunctionType.Scalar)>
    Friend Class JetNow
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            ' Now returns ISO date text here, whereas Jet's Now() returns a Date value.
            Return Date.Now.ToString(IsoDate, CultureInfo.InvariantCulture)
        End Function
    End Class

    ''' <summary>Text in a date column becomes ISO date text, read in the local format as Jet reads it.</summary>
    <SqliteFunction(Name:="jetdate", Arguments:=1, FuncType:=FunctionType.Scalar)>
    Friend Class JetDateValue
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            Dim d As Date
            If TypeOf args(0) Is String AndAlso Not Regex.IsMatch(CStr(args(0)), "^\d{4}-\d\d-\d\d \d\d:\d\d:\d\d$") AndAlso Date.TryParse(CStr(args(0)), d) Then
                Return d.ToString(IsoDate, CultureInfo.InvariantCulture)
            End If
            Return args(0)
        End Function
    End Class

End Namespace
