' Copies site and library permission mappings into a task's security rows, deletes a scheduled
' task's stored rows and the log folders they point to, takes an upper-case extension from a file
' path, and finds a SharePoint list on the site at GStrUrl. The two security copiers read from the
' database at ThisApp.DBPath but write through the connection the caller passes, so the caller
' owns that connection and picks where the rows land. ClearTaskData opens the scheduler database
' itself and runs ClearLogFiles before deleting tblSchRepDetails, because the folder paths are
' read from those rows. Methods with error handlers log through Log_Error and return False or
' Nothing instead of raising.
Imports System.IO
Imports Microsoft
Imports Microsoft.SharePoint
Imports Microsoft.SharePoint.Administration
Imports System.data
Imports Microsoft.office

Partial Module Functions
     
    ''' <summary>
    ''' Copies every row of a site mapping table into tblSchSecurity for AStrTaskName, with S_IsSite
    ''' True. blnSiteCustomPer picks the custom mapping table over the role table. Only the first
    ''' two columns are read, as name and then permissions, so both tables must keep that column
    ''' order. Returns True on success and False after logging.
    ''' </summary>
    Private Function SaveTaskSiteAreaSecurity(ByRef AObjCn As Object, ByVal AStrTaskName As String)
        On Error GoTo Err
        Dim ObjCn1 As Object
        Dim ObjRs As Object
        Dim ObjNewRs As Object
        ObjCn1 = OpenConnection(ThisApp.DBPath, "", False)
        If blnSiteCustomPer = True Then
            ObjRs = OpenRecordSet("Select * from tblCusSiteMapInfo", ObjCn1, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic, False)
        Else
            ObjRs = OpenRecordSet("Select * from tblSiteRoleInfo", ObjCn1, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic, False)
        End If

        ' The condition 1=2 matches no rows, so this opens an empty recordset that is used only to
        ' add new rows with the table's columns.
        ObjNewRs = OpenRecordSet("Select * from tblSchSecurity Where 1=2", AObjCn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic, False)

        Do While Not ObjRs.Eof
            ObjNewRs.AddNew()
            ObjNewRs("Sch_TaskName").value = AStrTaskName
            ObjNewRs("S_Name").value = ObjRs(0).value
            ObjNewRs("S_Permissions").value = ObjRs(1).value
            ObjNewRs("S_IsSite").value = True
            ObjNewRs.Update()
            ObjRs.MoveNext()
        Loop
        ObjNewRs.Close()
        ObjNewRs = Nothing
        ObjRs.Close()
        ObjRs = Nothing
        ObjCn1.Close()
        ObjCn1 = Nothing
        Return True
Err:
        ' Closes whatever was opened before the failure. The caller's connection stays open, and
        ' rows already added are kept.
        Log_Error(Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, "")
        If Not ObjNewRs Is Nothing Then ObjNewRs.Close()
        If Not ObjRs Is Nothing Then ObjRs.Close()
        If Not ObjCn1 Is Nothing Then ObjCn1.Close()
        Return False
    End Function

    ''' <summary>
    ''' Works like the site copy, but reads library tables chosen by blnDoclibCustomPer and writes
    ''' S_IsSite False, so the two sets of rows can be told apart in tblSchSecurity.
    ''' </summary>
    Private Function SaveTaskLibSecurity(ByRef AObjCn As Object, ByVal AStrTaskName As String)
        On Error GoTo Err
        Dim ObjCn1 As Object
        Dim ObjRs As Object
        Dim ObjNewRs As Object
        ObjCn1 = OpenConnection(ThisApp.DBPath, "", False)
        If blnDoclibCustomPer = True Then
            ObjRs = OpenRecordSet("Select * from tblCusLibMapInfo", ObjCn1, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic, False)
        Else
            ObjRs = OpenRecordSet("Select * from tblLibPerInfo", ObjCn1, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic, False)
        End If

        ObjNewRs = OpenRecordSet("Select * from tblSchSecurity Where 1=2", AObjCn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic, False)

        Do While Not ObjRs.Eof
            ObjNewRs.AddNew()
            ObjNewRs("Sch_TaskName").value = AStrTaskName
            ObjNewRs("S_Name").value = ObjRs(0).value
            ObjNewRs("S_Permissions").value = ObjRs(1).value
            ObjNewRs("S_IsSite").value = False
            ObjNewRs.Update()
            ObjRs.MoveNext()
        Loop
        ObjNewRs.Close()
        ObjNewRs = Nothing
        ObjRs.Close()
        ObjRs = Nothing
        ObjCn1.Close()
        ObjCn1 = Nothing
        Return True
Err:
        Log_Error(Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, "")
        If Not ObjNewRs Is Nothing Then ObjNewRs.Close()
        If Not ObjRs Is Nothing Then ObjRs.Close()
        If Not ObjCn1 Is Nothing Then ObjCn1.Close()
        Return False
    End Function

    Public Function GetFileExtension(ByVal AStrFile As String) As String
        Dim ObjFylDet As FileInfo
        Dim StrExt As String = ""
        ObjFylDet = New FileInfo(AStrFile)
        ' Extension includes the dot, so Mid from position 2 drops it. For example,
        ' "C:\a\Report.docx" gives ".docx" and then "DOCX". A path with no extension gives "".
        StrExt = UCase(Mid(ObjFylDet.Extension, 2))
        ObjFylDet = Nothing
        Return StrExt
    End Function
    ''' <summary>
    ''' Always deletes the task's main and condition rows. Only when ABlnForDelete is True does it
    ''' also delete the other per-task tables and the log folders. If the connection cannot be
    ''' opened, nothing is deleted and no error is raised.
    ''' </summary>
    Public Sub ClearTaskData(ByVal AStrTaskName As String, ByVal ABlnForDelete As Boolean)
        Dim ObjCn As Object
        ObjCn = OpenConnection(ThisApp.SchedulerDBPath, "", False)
        If Not IsNothing(ObjCn) Then
            RunQuery(ObjCn, "Delete * from tblSchMain Where Sch_TaskName=" & Quotes(AStrTaskName))
            RunQuery(ObjCn, "Delete * from tblSchCondSet Where Sch_TaskName=" & Quotes(AStrTaskName))
            If ABlnForDelete = True Then
                RunQuery(ObjCn, "Delete * from tblSchDistLibDet Where Sch_TaskName=" & Quotes(AStrTaskName))
                RunQuery(ObjCn, "Delete * from tblSchNewLib Where Sch_TaskName=" & Quotes(AStrTaskName))


                RunQuery(ObjCn, "Delete * from tblSchImportDetails Where Sch_TaskName=" & Quotes(AStrTaskName))
                RunQuery(ObjCn, "Delete * from tblSchCharMap Where Sch_TaskName=" & Quotes(AStrTaskName))
                RunQuery(ObjCn, "Delete * from tblSchMetaData Where Sch_TaskName=" & Quotes(AStrTaskName))
                RunQuery(ObjCn, "Delete * from tblAddCol Where Sch_TaskName=" & Quotes(AStrTaskName))

                RunQuery(ObjCn, "Delete * from tblSchFileProp Where Sch_TaskName=" & Quotes(AStrTaskName))
                RunQuery(ObjCn, "Delete * from tblSchSecurity Where Sch_TaskName=" & Quotes(AStrTaskName))
                RunQuery(ObjCn, "Delete * from tblSchBackUp Where Sch_TaskName=" & Quotes(AStrTaskName))

                ' Must run before tblSchRepDetails is cleared, because it reads the log file paths
                ' from those rows.
                ClearLogFiles(ObjCn, AStrTaskName)

                RunQuery(ObjCn, "Delete * from tblSchRepDetails Where Sch_TaskName=" & Quotes(AStrTaskName))
            End If
            ObjCn.Close()
            ObjCn = Nothing
        End If
        System.GC.Collect()
    End Sub
    Private Sub ClearLogFiles(ByVal AObjCn As Object, ByVal AStrTaskName As String)
        On Error GoTo Err
        Dim ObjRs As Object
        Dim StrFilName As String
        ObjRs = OpenRecordSet("select * from tblSchRepDetails Where Sch_TaskName=" & Quotes(AStrTaskName), AObjCn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic, False)
        If IsNothing(ObjRs) Then Exit Sub
        Do While (Not ObjRs.Eof)
            StrFilName = IIf(IsDBNull(ObjRs("SR_ActLogFileName").value) = True, "", ObjRs("SR_ActLogFileName").value)
            If StrFilName <> "" Then
                ' Keeps the text before the last backslash, so the whole folder holding the log
                ' file is deleted with its contents. For example, "D:\Logs\T1\run.log" gives
                ' "D:\Logs\T1". A name with no backslash makes the length -1, which raises an
                ' error that is logged, and then the row is skipped.
                StrFilName = Mid(StrFilName, 1, InStrRev(StrFilName, "\") - 1)
                If Directory.Exists(StrFilName) Then
                    Directory.Delete(StrFilName, True)
                End If
            End If
            ObjRs.MoveNext()
        Loop
        ObjRs.Close()
        ObjRs = Nothing
        Exit Sub
Err:
        Log_Error(Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, AStrTaskName)
        ' Resume Next continues after the failing statement, so one bad path does not stop the
        ' remaining rows from being processed.
        Resume Next
    End Sub
    ''' <summary>
    ''' Opens the web at GStrUrl and looks up a list by name in its list collection. Closes the web
    ''' and disposes the site before returning. If the lookup fails, for example because no list has
    ''' that name, it logs the URL and name and returns Nothing.
    ''' </summary>
    Public Function GetListByName(ByVal AStrListName As String) As Object
        On Error GoTo Err
        Dim ObjClnSite As SPSite = New SPSite(GStrUrl)
        Dim ObjClnweb As SPWeb = ObjClnSite.OpenWeb()
        Dim LstList As Microsoft.SharePoint.SPList = Nothing
        LstList = ObjClnweb.Lists.Item(AStrListName)
        ObjClnweb.Close()
        ObjClnweb = Nothing
        ObjClnSite.Dispose()
        Return LstList

Err:
        Log_Error(Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, GStrUrl & ", " & AStrListName)
        If Not ObjClnweb Is Nothing Then ObjClnweb.Close()
        If Not ObjClnSite Is Nothing Then ObjClnSite.Dispose()
        Return Nothing
    End Function

End Module
