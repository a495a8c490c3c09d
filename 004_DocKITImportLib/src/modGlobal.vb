' Shared helpers for late-bound ADO data access through COM, error logging to a text file and SQL
' string quoting. OpenConnection opens a Jet OLE DB connection, and OpenRecordSet runs a query on
' such a connection. Both return Nothing on failure: the first after logging through Log_Error,
' the second after showing a message box. Log_Error builds a tab-separated line that LogError
' appends, with a timestamp, to the file named by Str_LogPath. The enums mirror ADO cursor and
' lock values.
Option Strict Off
Imports Microsoft.VisualBasic
Imports System.Reflection
Imports System
Imports System.Data.SqlClient
Imports System.IO
Imports System.Drawing

Module modGlobal

#Region "Variables"
    Const Name As String = "modGlobal"
    ''' <summary>
    ''' Empty until assigned; while it is empty, LogError cannot open a file and every log line is
    ''' silently lost.
    ''' </summary>
    Public Str_LogPath As String = ""

#End Region
    Public Function OpenConnection(ByVal AStr_DBName As String) As Object
        On Error GoTo Err_
        Dim Cn_Cnti As Object
        Cn_Cnti = CreateObject("ADODB.Connection")
        Cn_Cnti.Provider = "Microsoft.Jet.OLEDB.4.0"
        Cn_Cnti.Open(AStr_DBName)
        OpenConnection = Cn_Cnti
        Exit Function
Err_:
        ' Err.Erl is 0 here because no statement in this method has a numeric line label.
        Call Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, AStr_DBName)
        Cn_Cnti = Nothing
        OpenConnection = Nothing
    End Function
    ''' <summary>
    ''' Defaults give a dynamic cursor with pessimistic locking on the server side unless the caller
    ''' passes other values.
    ''' </summary>
    Public Function OpenRecordSet(ByVal AStrQuery As String, ByVal AObjCn As Object, Optional ByVal AECursorType As CursorTypeEnum = CursorTypeEnum.adOpenDynamic, Optional ByVal AELockType As LockTypeEnum = LockTypeEnum.adLockPessimistic, Optional ByVal AblnUseClient As Boolean = False) As Object
        On Error GoTo Err_
        Dim ObjRs As Object

        ObjRs = CreateObject("ADODB.Recordset")
        With ObjRs
            .LockType = AELockType
            If AblnUseClient Then .CursorLocation = 3 'adUseClient
            .CursorType = AECursorType
            ' The connection is attached before Open so the query runs on AObjCn, which must
            ' already be open.
            .ActiveConnection = AObjCn
            .Open(AStrQuery)
        End With
        OpenRecordSet = ObjRs
        Exit Function
Err_:
        MsgBox(Err.Description)
        ObjRs = Nothing
        OpenRecordSet = Nothing
    End Function

    Public Sub Log_Error(ByVal AStr_ModuleName As String, ByVal AStr_MethodName As String, ByVal AStr_LineNo As String, ByVal AStr_ErrNo As String, ByVal AStr_ErrDesc As String, Optional ByVal AStr_Args As String = "")
        ' For example, ("modGlobal", "OpenConnection", "0", "5", "Bad", "db.mdb") gives
        ' "modGlobal.OpenConnection(db.mdb)", then "0", "5" and "Bad", separated by tabs.
        LogError(AStr_ModuleName & "." & AStr_MethodName & "(" & AStr_Args & ")" & vbTab & AStr_LineNo & vbTab & AStr_ErrNo & vbTab & AStr_ErrDesc)
    End Sub

    Public Sub LogError(ByVal AStrText As String)
        ' Failures such as an unset path or a locked file are ignored, so logging never raises an
        ' error into its caller.
        On Error Resume Next
        Dim LsW_log As StreamWriter
        LsW_log = System.IO.File.AppendText(Str_LogPath)
        LsW_log.WriteLine("[" & Now() & "] " & AStrText)
        LsW_log.Close()
        LsW_log = Nothing
    End Sub
    Public Function Quotes(ByVal AStr_Info As String) As String
        ' Embedded single quotes are doubled, so O'Brien becomes 'O''Brien'.
        Quotes = "'" & Replace(AStr_Info, "'", "''") & "'"
    End Function
    Enum CursorTypeEnum
        adOpenForwardOnly = 0
        adOpenKeyset = 1
        adOpenDynamic = 2
        adOpenStatic = 3
    End Enum
    Enum LockTypeEnum
        adLockReadOnly = 1
        adLockPessimistic = 2
        adLockOptimistic = 3
        adLockBatchOptimistic = 4
    End Enum
    ''' <summary>
    ''' Matches the ADO State value reported by an open connection or recordset.
    ''' </summary>
    Public Const adStateOpen As Integer = 1
    Public Const adOpenDynamic As Integer = CursorTypeEnum.adOpenDynamic
    Public Const adLockOptimistic As Integer = LockTypeEnum.adLockOptimistic
End Module
