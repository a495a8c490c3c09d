' Stands in for ADOX.Catalog (Microsoft ADO Ext. for DDL): Create makes an empty database file, and
' Tables lists a database's tables or a workbook's sheets.
Imports System.Runtime.InteropServices
Imports ADODB
Imports Mono.Data.Sqlite

Namespace ADOX

    <ComVisible(True), ProgId("ADOX.Catalog")>
    Public Class Catalog

        Public Property ActiveConnection As Object

        ''' <summary>An empty database at the Data Source path; like Jet, it fails if the file is there.</summary>
        Public Function Create(ByVal ConnectString As String) As Object
            Dim source As String = Nothing
            If Not Connection.ParseKeys(ConnectString).TryGetValue("data source", source) Then Throw New COMException("Data Source missing.", &H80004005)
            Dim file As String = Connection.LocalPath(source)
            If IO.File.Exists(file) Then Throw New COMException("Database already exists.", &H80004005)
            Using db As New SqliteConnection("Data Source=" & file)
                db.Open()
            End Using
            Dim cn As New Connection
            cn.Open(ConnectString)
            ActiveConnection = cn
            Return cn
        End Function

        Public ReadOnly Property Tables As List(Of Table)
            Get
                Dim all As New List(Of Table)
                Using cmd As SqliteCommand = CType(ActiveConnection, Connection).Db.CreateCommand()
                    cmd.CommandText = "SELECT name FROM sqlite_master WHERE type='table' AND name NOT LIKE 'sqlite%' ORDER BY name"
                    Using r As SqliteDataReader = cmd.ExecuteReader()
                        Do While r.Read()
                            Dim name As String = r.GetString(0)
                            ' Jet quotes a sheet name that is not a plain word, e.g. 'My Sheet$'.
                            If name.EndsWith("$") AndAlso Not Text.RegularExpressions.Regex.IsMatch(name, "^\w+\$$") Then name = "'" & name & "'"
                            all.Add(New Table With {.Name = name})
                        Loop
                    End Using
                End Using
                Return all
            End Get
        End Property

    End Class

    Public Class Table
        Public Property Name As String
        Public ReadOnly Property Type As String = "TABLE"
    End Class

End Namespace
