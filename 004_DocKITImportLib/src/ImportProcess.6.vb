' Writes HTML activity-log reports about the permissions applied during an import, reading rows
' back through the database connection objDbConn. LogDetailLibrarySecurity creates a new report
' file for one library. It writes the page header and a table of source paths, users and
' permissions grouped by path. It then passes its open writer to LogLibrarySecurity, which appends
' the assigned-rights rows logged for that library, before the page is closed.
' LogSiteSecuritySubDet appends a site security section to a writer owned by its caller. All three
' rely on class state set elsewhere, such as the connection, the run start time and the permission
' option flags, and send failures to Log_Error.
Imports System.Data.OleDb
Imports System.IO
Imports Microsoft.SharePoint
Imports System.Text.RegularExpressions
Imports Microsoft.SharePoint.Portal
Imports Microsoft.SharePoint.Portal.SingleSignon.Security
Imports Microsoft.SharePoint.Library
Imports System.Data.SqlClient
Imports System.Web

Partial Public Class ImportProcess

#Region "Detailed Log"

#Region "Detailed Log for library security"

    '------------------------------------------------------------------------------
    ' Function Name			:	LogDetailLibrarySecurity 
    ' Parameters			:	AStrLibInternalNam
    ' Return Value			:	String
    ' Purpose				:	Detailed Library Security Log 
    ' Functions called		:	GetLibrary, LogLibrarySecurity
    ' -----------------------------------------------------------------------------
    Private Function LogDetailLibrarySecurity(ByVal AStrLibInternalNam As String) As String

        ' Any failure jumps to Err_Handler, which logs the error, closes the writer and returns an
        ' empty string instead of the report path.
        On Error GoTo Err_Handler

        Dim strPath As String
        Dim StreamWriter As StreamWriter
        Dim StrTempMessage As String
        Dim rsTest As Object
        Dim objList As SPList
        Dim strGUID As String

        ' Makes sure the base folder ends in a backslash before the sub folder and file name are
        ' appended.
        strPath = Str_AppPath & IIf(Str_AppPath.EndsWith("\"), "", "\")
        ' GetLibrary fills objList for the internal name. The list title is what
        ' tblSecurityInfo.strDest is matched against below, and it also appears in the report
        ' heading and the error context.
        GetLibrary(AStrLibInternalNam, objList, strGUID)
        StrTempMessage = objList.Title
        ' Runs where bln_IsSchExe is False write into a Log subfolder of the application path;
        ' otherwise the report goes straight into the application folder.
        If bln_IsSchExe = False Then
            strPath = strPath & "Log\"
        End If

        ' Slashes in the internal name become underscores so the name forms a single file name;
        ' for example, internal name A/B gives A_B_Detail_ followed by the run start time as
        ' day_month_year_hour_minute_second and .html.
        strPath = strPath & Replace(AStrLibInternalNam, "/", "_") & "_Detail_" & Format(DtStartTime, "dd_MM_yyyy_HH_mm_ss") & ".html"
        ' File.CreateText replaces any existing file of that name, so two calls for the same
        ' library with the same DtStartTime leave only the last report.
        StreamWriter = File.CreateText(strPath)
        ' Late-bound ADODB recordset; its Open, State, EOF, Fields and MoveNext members are
        ' resolved at run time.
        rsTest = CreateObject("Adodb.Recordset")

        'HTML write Starts Here
        StreamWriter.WriteLine("<HTML>")
        StreamWriter.WriteLine(" <HEAD>")                                'HTML Head Starts Here
        StreamWriter.WriteLine(" <TITLE>DocKIT Activity Log</TITLE>")

        StreamWriter.WriteLine("  <STYLE>")                              'Style Specification Starts Here
        StreamWriter.WriteLine("   BODY   {FONT-FAMILY:ARIAL;FONT-SIZE:2PT}")
        StreamWriter.WriteLine("   TABLE  {WIDTH:100%;Border-Collapse:Collapse;Border:1Px Raised;}")
        StreamWriter.WriteLine("   TR     {Vertical-Align:Top}")
        StreamWriter.WriteLine("   TD     {FONT-FAMILY:ARIAL;FONT-SIZE:10PT}")
        StreamWriter.WriteLine("   TH     {Font-Size:10pt;Background-Color:LightGrey;Border:1Px Solid #a9a9a9;Text-Align:Left}")
        StreamWriter.WriteLine("   HR     {Height:1Px;Color:Black}")
        StreamWriter.WriteLine("   .Error {Color:Red}")
        StreamWriter.WriteLine("   .Info  {Color:Blue}")
        StreamWriter.WriteLine("   .Done  {Color:Black}")
        StreamWriter.WriteLine("  </STYLE>")                             'Style Specification Ends Here
        StreamWriter.WriteLine(" </HEAD>")                               'HTML Head Ends Here

        StreamWriter.WriteLine(" <BODY>")
        StreamWriter.WriteLine("  <TABLE ALIGN ='CENTER' BORDER='1' CELLPADDING ='4' CELLSPACING ='0' WIDTH ='100%' BORDERCOLOR ='SILVER'>")
        StreamWriter.WriteLine("  <CAPTION><FONT SIZE=4>" & Str_AppVer & " ACTIVITY LOG</FONT></CAPTION>")
        StreamWriter.WriteLine(" </TABLE>")

        StreamWriter.WriteLine(" <BR/>")

        StreamWriter.WriteLine("<TABLE border='2' cellpadding='2' bordercolor='SILVER' width='100%' >")
        StreamWriter.WriteLine("<TR>")
        StreamWriter.WriteLine("<TD width='100%' align='left' bgcolor='#EFEFEF'>")
        StreamWriter.WriteLine("<b>Detailed Security Report For Library: &nbsp;" & StrTempMessage & " &nbsp; - Created On &nbsp; " & DtStartTime & ".</b></TD></TR>")
        StreamWriter.WriteLine("</TABLE>")
        StreamWriter.WriteLine("<BR/>")


        Dim strSql As String
        Dim objRs As Object
        ' With custom list permissions, only the NTFS permission text is reported. Otherwise each
        ' row is joined to tblLibPerInfo on the trimmed NTFS permission to fetch its DocLibPer
        ' value, and rows without a match in tblLibPerInfo drop out of the inner join.
        If Bln_IsListCustomPer = True Then
            strSql = "select distinct trim(tblsecurityinfo.Path) as Path, trim(tblsecurityinfo.username) as UserName," & _
            "tblsecurityinfo.PermissionInfo from tblsecurityinfo where trim(tblSecurityInfo.strDest)=" & _
            Quotes(StrTempMessage) & " order by trim(tblsecurityinfo.Path),trim(tblsecurityinfo.username)"
        Else
            ' Ordering by path and then user name is required by the grouping loop below, which
            ' only compares each row with the one after it.
            strSql = "select distinct trim(tblsecurityinfo.Path) as Path, trim(tblsecurityinfo.username) " & _
            " as UserName,tblsecurityinfo.PermissionInfo,tblLibPerInfo.DocLibPer from tblsecurityinfo,tblLibPerInfo where" & _
            " trim(tblsecurityinfo.permissioninfo)=trim(tblLibPerInfo.ntfspermission) and trim(tblSecurityInfo.strDest)=" & Quotes(StrTempMessage) & _
            " order by trim(tblsecurityinfo.Path),trim(tblsecurityinfo.username)"


        End If

        Dim PathHold, UserNameHold, PermissionInfoHold, DocLibPerHold, DataLine As String
        Dim RowCount As Integer

        objRs = rsTest

        If objRs.state = 1 Then
            objRs.close()

        End If

        ' Cursor type 3 and lock type 3 are the ADO values adOpenStatic and adLockOptimistic.
        objRs.open(strSql, objDbConn, 3, 3)
        If objRs.state = 1 Then

            StreamWriter.WriteLine("<TABLE border='2' cellpadding='2' bordercolor='SILVER' width='100%' >")
            StreamWriter.WriteLine("<TR bgcolor = lightgrey>")
            StreamWriter.WriteLine("<TH width='25%'>Path</TH>")
            StreamWriter.WriteLine("<TH width='25%'>")                                     'Display Header Information
            StreamWriter.WriteLine("User/Group Name </TH>")
            StreamWriter.WriteLine("<TH width='25%'>")                                     'Display Header Information
            StreamWriter.WriteLine("NTFS Permission </TH>")
            ' The Library Rights column exists only when the join query is used, matching the
            ' extra cell each data row gets in that mode.
            If Bln_IsListCustomPer = False Then
                StreamWriter.WriteLine("<TH width='25%'>")                                     'Display Header Information
                StreamWriter.WriteLine("Library Rights </TH>")
            End If
            StreamWriter.WriteLine("</TR>")
            ' The Hold variables collect one user's data. DataLine gathers the cells of every user
            ' under the current path, and RowCount counts those users so that the path cell can
            ' span them.
            PathHold = " "
            UserNameHold = " "
            PermissionInfoHold = " "
            DocLibPerHold = " "
            DataLine = " "
            RowCount = 0
            ' Each row is read, the recordset is advanced, and the next row decides what to flush.
            ' For example, rows (P1,U1,Read), (P1,U1,Write), (P1,U2,Read) and (P2,U3,Full) give no
            ' output after row 1, because row 2 has the same path and user. Row 2 finishes the U1
            ' cells because U2 differs. Row 3 writes the P1 group with rowspan=2 because P2
            ' differs. Row 4 reaches EOF and is written with rowspan=1.
            While Not objRs.eof

                PathHold = objRs.fields("Path").value.ToString.Trim
                UserNameHold = objRs.fields("UserName").value.ToString.Trim
                ' SetPermissionsData combines this row's permission with the text held so far for
                ' the current user, so one user with several permissions ends up in one cell.
                PermissionInfoHold = SetPermissionsData(PermissionInfoHold.Trim, objRs.fields("PermissionInfo").value.ToString.Trim)
                If Bln_IsListCustomPer = False Then
                    DocLibPerHold = SetPermissionsData(DocLibPerHold.Trim, objRs.fields("DocLibPer").value.ToString.Trim)
                End If
                ' The recordset is advanced before the comparisons, so they read the next row
                ' while the Hold values still belong to the row just processed.
                objRs.movenext
                If Not objRs.eof Then
                    ' On a path change, the current user is closed off, the path cell spanning
                    ' RowCount user rows and the opening TR are prepended, the group is written,
                    ' and all accumulators are reset.
                    If IsSame(PathHold.Trim, objRs.fields("Path").value.ToString.Trim) = False Then
                        RowCount = RowCount + 1
                        ' Removes one leading comma from the combined text when it has one.
                        PermissionInfoHold = IIf(PermissionInfoHold.Trim.StartsWith(","), Mid(PermissionInfoHold.Trim, 2), PermissionInfoHold.Trim)
                        DocLibPerHold = IIf(DocLibPerHold.Trim.StartsWith(","), Mid(DocLibPerHold.Trim, 2), DocLibPerHold.Trim)
                        DataLine = DataLine & "<TD width='25%' align='left'>" & UserNameHold.Trim & "</TD>" & vbCrLf
                        DataLine = DataLine & "<TD width='25%' align='left'>" & PermissionInfoHold.Trim & "</TD>" & vbCrLf
                        If Bln_IsListCustomPer = False Then
                            DataLine = DataLine & "<TD width='25%' align='left'>" & DocLibPerHold.Trim & "</TD>" & vbCrLf
                        End If
                        DataLine = DataLine & "</font></TR>"
                        ' The path cell is prepended only at this point because its rowspan is
                        ' known only once the group is complete.
                        DataLine = "<TD width='25%' align='left' rowspan=" & RowCount.ToString & ">" & PathHold.Trim & "</TD>" & vbCrLf & DataLine
                        DataLine = "<TR><font size = '2pt'>" & vbCrLf & DataLine
                        StreamWriter.WriteLine(DataLine)
                        RowCount = 0
                        DataLine = " "
                        UserNameHold = " "
                        PermissionInfoHold = " "
                        DocLibPerHold = " "
                    Else
                        ' When the path is the same but the user is new, the current user's cells
                        ' are finished, its row is closed and the next TR is opened without
                        ' writing, so the whole path group is written at once. When the path and
                        ' user are both the same, nothing is emitted and the permissions keep
                        ' accumulating.
                        If IsSame(UserNameHold.Trim, objRs.fields("UserName").value.ToString.Trim) = False Then
                            RowCount = RowCount + 1
                            PermissionInfoHold = IIf(PermissionInfoHold.Trim.StartsWith(","), Mid(PermissionInfoHold.Trim, 2), PermissionInfoHold.Trim)
                            DocLibPerHold = IIf(DocLibPerHold.Trim.StartsWith(","), Mid(DocLibPerHold.Trim, 2), DocLibPerHold.Trim)
                            DataLine = DataLine & "<TD width='25%' align='left'>" & UserNameHold.Trim & "</TD>" & vbCrLf
                            DataLine = DataLine & "<TD width='25%' align='left'>" & PermissionInfoHold.Trim & "</TD>" & vbCrLf
                            If Bln_IsListCustomPer = False Then
                                DataLine = DataLine & "<TD width='25%' align='left'>" & DocLibPerHold.Trim & "</TD>" & vbCrLf
                            End If
                            DataLine = DataLine & "</font></TR>"
                            DataLine = DataLine & vbCrLf & "<TR><font size = '2pt'>"
                            UserNameHold = " "
                            PermissionInfoHold = " "
                            DocLibPerHold = " "

                        End If
                    End If
                Else
                    ' The last row flushes the pending group exactly as a path change does;
                    ' without this step the final path would never be written.
                    RowCount = RowCount + 1
                    PermissionInfoHold = IIf(PermissionInfoHold.Trim.StartsWith(","), Mid(PermissionInfoHold.Trim, 2), PermissionInfoHold.Trim)
                    DocLibPerHold = IIf(DocLibPerHold.Trim.StartsWith(","), Mid(DocLibPerHold.Trim, 2), DocLibPerHold.Trim)
                    DataLine = DataLine & "<TD width='25%' align='left'>" & UserNameHold.Trim & "</TD>" & vbCrLf
                    DataLine = DataLine & "<TD width='25%' align='left'>" & PermissionInfoHold.Trim & "</TD>" & vbCrLf
                    If Bln_IsListCustomPer = False Then
                        DataLine = DataLine & "<TD width='25%' align='left'>" & DocLibPerHold.Trim & "</TD>" & vbCrLf
                    End If
                    DataLine = DataLine & "</font></TR>"
                    DataLine = "<TD width='25%' align='left' rowspan=" & RowCount.ToString & ">" & PathHold.Trim & "</TD>" & vbCrLf & DataLine
                    DataLine = "<TR><font size = '2pt'>" & vbCrLf & DataLine
                    StreamWriter.WriteLine(DataLine)
                    RowCount = 0
                    DataLine = " "
                    UserNameHold = " "
                    PermissionInfoHold = " "
                    DocLibPerHold = " "
                End If
            End While
            StreamWriter.WriteLine("</TABLE>")
        End If

        ' adStateOpen is 1, the same state value tested earlier.
        If objRs.state = adStateOpen Then objRs.close()
        objRs = Nothing

        StreamWriter.WriteLine("<BR/>")
        StreamWriter.WriteLine("<HR/>")
        StreamWriter.WriteLine("<BR/>")

        ' Appends the assigned-rights section to the same open file. That section filters by the
        ' internal name, not by the list title used in the query above.
        LogLibrarySecurity(StreamWriter, AStrLibInternalNam)

        StreamWriter.WriteLine("<BR/>")
        StreamWriter.WriteLine("<HR/>")

        StreamWriter.WriteLine("</BODY>")
        StreamWriter.WriteLine("</HTML>")
        StreamWriter.Close()
        StreamWriter = Nothing
        ' A returned path means the report was written; the handler returns an empty string
        ' instead.
        LogDetailLibrarySecurity = strPath
        Exit Function


Err_Handler:

        Call Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, AStrLibInternalNam & ", " & _
                StrTempMessage)
        ' The writer is closed so the file is released, even though its closing tags were never
        ' written.
        If StreamWriter IsNot Nothing Then StreamWriter.Close()
        LogDetailLibrarySecurity = ""

    End Function

    '------------------------------------------------------------------------------
    ' Function Name			:	LogLibrarySecurity
    ' Parameters			:	AStreamWriter,strLibName 
    ' -----------------------------------------------------------------------------

    Private Sub LogLibrarySecurity(ByRef AStreamWriter As StreamWriter, ByVal strLibName As String)

        ' Errors are logged and execution continues at the next statement, so a failing step is
        ' skipped and the caller's report carries on.
        On Error GoTo Err_Handler


        Dim rsTest As Object
        rsTest = CreateObject("Adodb.Recordset")

        AStreamWriter.WriteLine("<TABLE border='2' cellpadding='0' cellspacing='0'>")
        AStreamWriter.WriteLine("<TR>")
        AStreamWriter.WriteLine("<TD width='100%' align='left' bgcolor='#EFEFEF'>")
        AStreamWriter.WriteLine("<b>Assigned Rights</b></TD></TR>")
        AStreamWriter.WriteLine("</TABLE>")
        AStreamWriter.WriteLine("<BR/>")


        If rsTest.state = 1 Then
            rsTest.Close()

        End If

        ' Selects the Library Security entries whose strSource equals the trimmed library name;
        ' strDest supplies the user or group and strStatus supplies the remark shown.
        rsTest.open("select * from tblActivityLog where trim(strSource)=" & Quotes(strLibName.Trim) & " and trim(strFlag)='Library Security'", objDbConn, 3, 3)
        If rsTest.state = 1 Then

            AStreamWriter.WriteLine("<TABLE ALIGN ='LEFT' BORDER='1' CELLPADDING ='4' CELLSPACING ='0' WIDTH ='100%' BORDERCOLOR ='SILVER'>")
            AStreamWriter.WriteLine("<TR bgcolor = lightgrey>")
            AStreamWriter.WriteLine("<TH width='30%'>User/Group Name </TH>")
            AStreamWriter.WriteLine("<TH width='70%'>Remarks</TH>")

            AStreamWriter.WriteLine("</TR>")

            While Not rsTest.eof
                AStreamWriter.WriteLine("<TR><font SIZE = 2PT> ")
                AStreamWriter.WriteLine("<TD>" & rsTest.fields("strDest").value.ToString & "</TD>")
                AStreamWriter.WriteLine("<TD>" & rsTest.fields("strStatus").value.ToString & "</TD>")
                AStreamWriter.WriteLine("</TR>")
                rsTest.movenext
            End While
            AStreamWriter.WriteLine("</TABLE>")
            ' The recordset is closed only when it opened; the caller keeps ownership of the
            ' writer and closes it itself.
            rsTest.close()

        End If


        Exit Sub

Err_Handler:

        Call Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, "")
        Resume Next

    End Sub


#End Region

    ' -----------------------------------------------------------------------------
    ' Function Name			:	LogSiteSecuritySubDet
    ' -----------------------------------------------------------------------------

    Private Sub LogSiteSecuritySubDet(ByRef AStreamWriter As StreamWriter)

        ' As in LogLibrarySecurity, errors are logged and execution resumes at the next statement,
        ' so the section is still closed off with its separator.
        On Error GoTo Err_Handler


        AStreamWriter.WriteLine("<TABLE border='2' cellpadding='2' bordercolor='#B9B9B9' width='100%'>")
        AStreamWriter.WriteLine("<TR>")
        AStreamWriter.WriteLine("<TD width='100%' bgcolor='#C0C0C0'><b>Security: </b></TD>")
        AStreamWriter.WriteLine("</TR>")
        AStreamWriter.WriteLine("</TABLE>")

        AStreamWriter.WriteLine("<BR/>")

        ' When the site permission option is off, only a note is written and the database is not
        ' queried.
        If Bln_ApplySiteAreaPerm = False Then
            AStreamWriter.WriteLine("<TABLE border='2' cellpadding='2' bordercolor='#B9B9B9' width='100%'>")
            AStreamWriter.WriteLine("<TR>")
            AStreamWriter.WriteLine("<TD width='100%' align='left'><b><b>Site security not assigned.</b></TD>")
            AStreamWriter.WriteLine("</TR>")
            AStreamWriter.WriteLine("</TABLE>")
        Else

            Dim rsTest As Object
            rsTest = CreateObject("Adodb.Recordset")
            Dim objRs As Object
            objRs = rsTest

            ' Reads every Site Security entry in tblActivityLog with no source filter, so the
            ' section lists all such entries in the database.
            objRs.open("select * from tblActivityLog where trim(strFlag)='Site Security'", _
                      objDbConn, 3, 3)
            ' An empty result means no table is written at all, not even the header row.
            If Not objRs.eof Then

                AStreamWriter.WriteLine("<TABLE border='2' cellpadding='2' bordercolor='#B9B9B9' width='100%'>")
                AStreamWriter.WriteLine("<TR bgcolor='#C0C0C0'>")
                AStreamWriter.WriteLine("<TH width='30%'>User/Group Name</TH>")
                AStreamWriter.WriteLine("<TH width='70%'>Remarks</TH>")

                AStreamWriter.WriteLine("</TR>")

                While Not objRs.eof
                    AStreamWriter.WriteLine("<TR><font size = '2pt'>")
                    ' Here the user or group comes from strSource, whereas LogLibrarySecurity
                    ' reads it from strDest and uses strSource as its library filter.
                    AStreamWriter.WriteLine("<TD>" & objRs.fields("strSource").value.ToString & "</TD>")
                    AStreamWriter.WriteLine("<TD>" & objRs.fields("strStatus").value.ToString & "</TD>")
                    AStreamWriter.WriteLine("</TR>")
                    objRs.movenext
                End While
                AStreamWriter.WriteLine("</TABLE>")

            End If

            objRs = Nothing
            rsTest = Nothing
        End If


        ' The separator is written in both branches and closes the section before whatever the
        ' caller appends next.
        AStreamWriter.WriteLine("<BR/>")
        AStreamWriter.WriteLine("<HR/>")
        AStreamWriter.WriteLine("<BR/>")


        Exit Sub

Err_Handler:

        Call Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, "")
        Resume Next


    End Sub


#End Region

End Class
