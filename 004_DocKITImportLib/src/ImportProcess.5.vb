' Builds an HTML detailed security report for the site or area at Str_SiteUrl, writes it to a
' timestamped file under the application path and returns that file's full path. After a styled
' header, it reads security rows from tblsecurityinfo through a late-bound ADO recordset on
' objDbConn. Unless Bln_IsSiteAreaCustomPer is set, those rows are joined to tblSiteRoleInfo to
' add a role name. The rows become one table block per path, with one table row per user and that
' user's permissions merged into one cell. The same open writer is then passed to
' LogAreaSecuritySubDet or LogSiteSecuritySubDet, which add more detail before the document is
' closed.
#Region "References"

Imports System
Imports System.IO
Imports Microsoft.VisualBasic

#End Region

Partial Public Class ImportProcess

#Region "Member variables"

#End Region

#Region "Private Functions"

    '******************************************************************************************************************************************
    'Procedure Name         :   LogDetailSiteSecurity
    'Parameters             :   
    'Return Type            :   String
    'Description            :   Function is used to log the details regarding site Security Report
    'Date Created           :   06/08/2016
    '******************************************************************************************************************************************

    Private Function LogDetailSiteSecurity() As String

        ' Any runtime error goes to ErrorHandler, which logs it and resumes at the statement after
        ' the one that failed, so the function carries on instead of exiting.
        On Error GoTo ErrorHandler

        Dim Filename As String                                                                                  'Stores File Name
        Dim WriteLine As StreamWriter                                                                           'To write data to the log file
        Dim objRecordSet As Object                                                                              'Stores DB data
        Dim StrSql As String                                                                                    'Stores sql query
        Dim ICount As Integer                                                                                   'Stores permissions count

        Dim StrPermissionInfo As String                                                                         'Stores Permission information
        Dim StrSiteRole As String                                                                               'Stores site role
        Dim StrTempPath As String                                                                               'Stores temp path string
        Dim StrTempUserName As String                                                                           'Stores temp user name
        Dim StrSiteColHeader As String                                                                          'Stores site col header

        ' A backslash is added only when Str_AppPath lacks one, so "C:\App" and "C:\App\" both
        ' become "C:\App\".
        Filename = Str_AppPath & IIf(Str_AppPath.EndsWith("\"), "", "\")
        ' When Bln_IsSchExe is true, the report goes straight into the application folder instead
        ' of its Log subfolder.
        If Not Bln_IsSchExe Then
            Filename = Filename & "Log\"
        End If


        ' The name comes from DtStartTime, so a start of 5 March 2020 14:07:09 gives
        ' SiteSecurityRpt_05_03_2020_14_07_09.html.
        Filename = Filename & "SiteSecurityRpt_" & Format(DtStartTime, "dd_MM_yyyy_HH_mm_ss") & ".html"

        ' File.CreateText creates the file or overwrites an existing one with that name. The
        ' writer stays open until the end because the sub-detail routine below writes into it too.
        WriteLine = File.CreateText(Filename)
        WriteLine.WriteLine("<HTML>")
        WriteLine.WriteLine(" <TITLE>DocKIT Activity Log</TITLE>")
        WriteLine.WriteLine(" <HEAD>")
        WriteLine.WriteLine("  <STYLE>")
        WriteLine.WriteLine("   BODY   {FONT-FAMILY:ARIAL;FONT-SIZE:2PT}")
        WriteLine.WriteLine("   TABLE  {WIDTH:100%;Border-Collapse:Collapse;Border:1Px Raised;}")
        WriteLine.WriteLine("   TR     {Vertical-Align:Top}")
        WriteLine.WriteLine("   TD     {FONT-FAMILY:ARIAL;FONT-SIZE:10PT}")
        WriteLine.WriteLine("   TH     {Font-Size:10pt;Background-Color:LightGrey;Border:1Px Solid #a9a9a9;Text-Align:Left}")
        WriteLine.WriteLine("   HR     {Height:1Px;Color:Black}")
        WriteLine.WriteLine("   .Error {Color:Red}")
        WriteLine.WriteLine("   .Info  {Color:Blue}")
        WriteLine.WriteLine("   .Done  {Color:Black}")
        WriteLine.WriteLine("  </STYLE>")
        WriteLine.WriteLine(" </HEAD>")
        WriteLine.WriteLine(" <BODY>")
        WriteLine.WriteLine("  <TABLE ALIGN ='CENTER' BORDER='1' CELLPADDING ='4' CELLSPACING ='0' WIDTH ='100%' BORDERCOLOR ='SILVER'>")
        WriteLine.WriteLine("   <CAPTION><FONT SIZE=4>" & Str_AppVer & " ACTIVITY LOG" & "</FONT></CAPTION>")
        WriteLine.WriteLine("  </TABLE>")
        WriteLine.WriteLine("  <BR/>")

        WriteLine.WriteLine("  <TABLE border='2' cellpadding='2' bordercolor='SILVER' width='100%'>")
        WriteLine.WriteLine("   <TR>")
        ' The heading says Area or Site according to Bln_IsArea, and the URL serves as both the
        ' link target and its text.
        WriteLine.WriteLine("    <TD bgcolor='#EFEFEF'><b> Detailed Security Report For " & IIf(Bln_IsArea = True, "Area", "Site") & ": &nbsp; <a href='" & Str_SiteUrl & "' target='DocKIT'>" & Str_SiteUrl & "</a> &nbsp; Created on &nbsp; " & DtStartTime & " </b></TD>")
        WriteLine.WriteLine("   </TR>")
        WriteLine.WriteLine("  </TABLE>")
        WriteLine.WriteLine("  <BR/>")


        objRecordSet = CreateObject("Adodb.Recordset")
        'showing Library path info
        If Bln_IsSiteAreaCustomPer = True Then
            'If site/area permission sheet is selected
            StrSql = "select distinct trim(tblsecurityinfo.Path) as Path, trim(tblsecurityinfo.username) as UserName,tblsecurityinfo.PermissionInfo from tblsecurityinfo order by trim(tblsecurityinfo.Path), trim(tblsecurityinfo.username)"
        Else
            ' The inner join keeps only security rows whose trimmed permission equals a trimmed
            ' NTFS permission in tblSiteRoleInfo and adds the role name as SiteRole. Both queries
            ' sort by path, then user name, and the grouping loop below depends on that order.
            StrSql = "select distinct trim(tblsecurityinfo.Path) as Path, trim(tblsecurityinfo.username) as UserName,tblsecurityinfo.PermissionInfo,tblSiteRoleInfo.siterole from tblsecurityinfo,tblSiteRoleInfo where trim(tblsecurityinfo.permissioninfo)=trim(tblSiteRoleInfo.ntfspermission) order by trim(tblsecurityinfo.Path), trim(tblsecurityinfo.username)"
        End If

        With objRecordSet
            If .state = 1 Then .Close()
            ' Cursor type 3 and lock type 3 are the ADO static cursor and optimistic lock values.
            .Open(StrSql, objDbConn, 3, 3)
            ' When the query returns no rows, no table is written, and only the separators and the
            ' sub-detail section follow.
            If .state = adStateOpen AndAlso Not .eof Then
                'create a table for site related info
                WriteLine.WriteLine("<TABLE border='2' cellpadding='2' bordercolor='SILVER' width='100%'>")

                WriteLine.WriteLine("<TR bgcolor = lightgrey>")
                WriteLine.WriteLine("<TH width='25%'>Path</TH>")
                WriteLine.WriteLine("<TH width='25%'>User/Group Name </TH>")
                WriteLine.WriteLine("<TH width='25%'>NTFS Permission </TH>")

                ' The fourth column appears only when the role join was used. Its title depends on
                ' Bln_IsArea.
                If Bln_IsSiteAreaCustomPer = False Then
                    WriteLine.WriteLine("<TH width='25%'>")
                    If Bln_IsArea = True Then
                        WriteLine.WriteLine("Area Rights </TH>")
                    Else
                        WriteLine.WriteLine("Site Group </TH>")
                    End If

                End If


                WriteLine.WriteLine("</TR>")

                ' The accumulators start as a single space, which later trimming treats as empty.
                ' ICount counts the finished user rows of the current path and becomes the rowspan
                ' of its path cell.
                StrTempPath = " "
                StrTempUserName = " "
                StrPermissionInfo = " "
                StrSiteRole = " "
                StrSiteColHeader = " "
                ICount = 0
                'add site/area info for each site/area
                While Not .eof
                    'Fetching the path
                    StrTempPath = .fields("Path").value.ToString.Trim


                    'Fetching the UserName
                    StrTempUserName = .fields("UserName").value.ToString().Trim


                    'Fetching the permission Information
                    StrPermissionInfo = SetPermissionsData(StrPermissionInfo.Trim, .fields("PermissionInfo").value.ToString.Trim)

                    'Fetching the RoleName
                    If Bln_IsSiteAreaCustomPer = False Then
                        ' SiteRole exists only in the joined query, so this read must stay inside
                        ' the check.
                        StrSiteRole = SetPermissionsData(StrSiteRole.Trim, .fields("SiteRole").value.ToString().Trim)
                    End If

                    ' Moving on before deciding lets each record be compared with the next one. A
                    ' new path closes the whole path block. A new user on the same path closes one
                    ' user row. The same path and user keep adding to the permission and role
                    ' strings.
                    .movenext()

                    If Not .eof Then

                        'Fetching the path
                        If IsSame(StrTempPath.Trim, .fields("Path").value.ToString.Trim) = False Then
                            ' Example: for rows (A,u1,Read), (A,u1,Write), (A,u2,Full), (B,...),
                            ' the user change after the second row sets ICount to 1. The path
                            ' change after the third row sets it to 2 here.
                            ICount += 1
                            ' Removes one leading comma from the merged text, which can appear
                            ' when the first value was joined onto the empty accumulator.
                            StrPermissionInfo = IIf(StrPermissionInfo.Trim.StartsWith(","), Mid(StrPermissionInfo.Trim, 2), StrPermissionInfo.Trim)
                            StrSiteRole = IIf(StrSiteRole.Trim.StartsWith(","), Mid(StrSiteRole.Trim, 2), StrSiteRole.Trim)

                            StrSiteColHeader = StrSiteColHeader & "<TD width='25%' align='left'>" & StrTempUserName.Trim & "</TD>" & vbCrLf
                            StrSiteColHeader = StrSiteColHeader & "<TD width='25%' align='left'>" & StrPermissionInfo.Trim & "</TD>" & vbCrLf
                            If Bln_IsSiteAreaCustomPer = False Then
                                StrSiteColHeader = StrSiteColHeader & "<TD width='25%' align='left'>" & StrSiteRole.Trim() & "</TD>" & vbCrLf
                            End If

                            StrSiteColHeader = StrSiteColHeader & "</font></TR>"
                            ' The path cell is put in front only now, when ICount is known. In the
                            ' example this gives a cell for A with rowspan=2 heading both user
                            ' rows.
                            StrSiteColHeader = "<TD width='25%' align='left' rowspan=" & ICount.ToString & ">" & StrTempPath.Trim & "</TD>" & vbCrLf & StrSiteColHeader
                            StrSiteColHeader = "<TR><font size = '2pt'>" & vbCrLf & StrSiteColHeader
                            ' The whole block for one path is written at once. Rows closed by
                            ' earlier user changes are already inside StrSiteColHeader.
                            WriteLine.WriteLine(StrSiteColHeader)


                            ' All accumulators are cleared so the next path starts a fresh block.
                            ICount = 0
                            StrSiteColHeader = " "
                            StrTempUserName = " "
                            StrPermissionInfo = " "
                            StrSiteRole = " "


                        Else
                            'Fetching the UserName
                            If IsSame(StrTempUserName.Trim, .fields("UserName").value.ToString.Trim) = False Then
                                ' A user change on the same path closes this user's row and opens
                                ' the next one, but writes nothing yet. The block is written only
                                ' when the path changes or the records run out.
                                ICount += 1
                                StrPermissionInfo = IIf(StrPermissionInfo.Trim.StartsWith(","), Mid(StrPermissionInfo.Trim, 2), StrPermissionInfo.Trim)
                                StrSiteRole = IIf(StrSiteRole.Trim.StartsWith(","), Mid(StrSiteRole.Trim, 2), StrSiteRole.Trim)

                                StrSiteColHeader = StrSiteColHeader & "<TD width='25%' align='left'>" & StrTempUserName.Trim & "</TD>" & vbCrLf
                                StrSiteColHeader = StrSiteColHeader & "<TD width='25%' align='left'>" & StrPermissionInfo.Trim & "</TD>" & vbCrLf
                                If Bln_IsSiteAreaCustomPer = False Then
                                    StrSiteColHeader = StrSiteColHeader & "<TD width='25%' align='left'>" & StrSiteRole.Trim() & "</TD>" & vbCrLf
                                End If

                                StrSiteColHeader = StrSiteColHeader & "</font></TR>"
                                ' The opening TR added here is filled by the next user's cells, so
                                ' the block always ends with a complete row.
                                StrSiteColHeader = StrSiteColHeader & vbCrLf & "<TR><font size = '2pt'>"

                                StrTempUserName = " "
                                StrPermissionInfo = " "
                                StrSiteRole = " "


                            End If
                        End If

                    Else
                        ' The last record flushes its block the same way a path change does, so
                        ' the final path is not lost.
                        ICount += 1
                        StrPermissionInfo = IIf(StrPermissionInfo.Trim.StartsWith(","), Mid(StrPermissionInfo.Trim, 2), StrPermissionInfo.Trim)
                        StrSiteRole = IIf(StrSiteRole.Trim.StartsWith(","), Mid(StrSiteRole.Trim, 2), StrSiteRole.Trim)


                        StrSiteColHeader = StrSiteColHeader & "<TD width='25%' align='left'>" & StrTempUserName.Trim & "</TD>" & vbCrLf
                        StrSiteColHeader = StrSiteColHeader & "<TD width='25%' align='left'>" & StrPermissionInfo.Trim & "</TD>" & vbCrLf
                        If Bln_IsSiteAreaCustomPer = False Then
                            StrSiteColHeader = StrSiteColHeader & "<TD width='25%' align='left'>" & StrSiteRole.Trim() & "</TD>" & vbCrLf
                        End If

                        StrSiteColHeader = StrSiteColHeader & "</font></TR>"
                        StrSiteColHeader = "<TD width='25%' align='left' rowspan=" & ICount.ToString & ">" & StrTempPath.Trim & "</TD>" & vbCrLf & StrSiteColHeader
                        StrSiteColHeader = "<TR><font size = '2pt'>" & vbCrLf & StrSiteColHeader
                        WriteLine.WriteLine(StrSiteColHeader)

                        ICount = 0
                        StrSiteColHeader = " "
                        StrTempUserName = " "
                        StrPermissionInfo = " "
                        StrSiteRole = " "

                    End If

                End While

                WriteLine.WriteLine("</TABLE>")
            End If
            ' The recordset is closed only when it is open, which covers a failed Open that was
            ' skipped by Resume Next.
            If .state = adStateOpen Then .Close()
        End With
        objRecordSet = Nothing

        WriteLine.WriteLine("<BR/>")
        WriteLine.WriteLine("<HR/>")
        WriteLine.WriteLine("<BR/>")

        ' The sub-detail routine writes into the same file before the closing BODY and HTML tags.
        If Bln_IsArea = True Then
            LogAreaSecuritySubDet(WriteLine)
        Else
            LogSiteSecuritySubDet(WriteLine)
        End If

        WriteLine.WriteLine("</BODY>")
        WriteLine.WriteLine("</HTML>")

        ' Closing the writer flushes the buffered text to disk and releases the file.
        WriteLine.Close()
        WriteLine = Nothing
        ' The caller gets back the full path of the report just written.
        LogDetailSiteSecurity = Filename

        Exit Function

    ErrorHandler:
        ' The error is logged with the component name, the current method name, Err.Erl, the error
        ' number and the description.
        Call Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, CStr(Err.Erl), CStr(Err.Number), Err.Description, "")
        ' Execution continues with the statement after the failing one, so later output can still
        ' be written to the file.
        Resume Next

    End Function


#End Region

End Class
