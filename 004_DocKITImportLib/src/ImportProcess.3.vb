' Writes the site and area security sections of an HTML import log. Both methods read rows from
' tblActivityLog through late-bound ADODB recordsets on the shared objDbConn connection and write
' them to a StreamWriter the caller already has open. Each method checks the Bln_ApplySiteAreaPerm
' flag and calls LogDetailSiteSecurity to get the path of a detail report, which becomes a
' relative link. Errors go to Log_Error and execution resumes at the next statement, so the
' closing table tags are still written after a failed query.
Option Strict Off
Option Explicit On

Imports System.Web.UI

Imports Microsoft.SharePoint
Imports Microsoft.SharePoint.Administration
Imports Microsoft.SharePoint.Utilities
Imports Microsoft.SharePoint.WebControls
Imports System.IO
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports System.Text.RegularExpressions
Imports System.Web

Partial Public Class ImportProcess


    ''' <summary>
    ''' Lists the records flagged 'Site Security', showing strSource as the user or group and
    ''' strStatus as the remark.
    ''' </summary>
    Private Sub LogSiteSecurityDet(ByRef AStreamWriter As StreamWriter)
        On Error GoTo ErrFunction
        Dim StrFileName As String
        Dim rsSecur
        Dim blnEof As Boolean = True
        AStreamWriter.WriteLine("  <TABLE border='2' cellpadding='2'>")
        ' When permissions were not applied, only a placeholder row is written and the database is
        ' not queried.
        If Bln_ApplySiteAreaPerm = False Then
            AStreamWriter.WriteLine("   <TR><TH ColSpan='3' Align='Left'><b>Site Security: </b></TH></TR>")
            AStreamWriter.WriteLine("   <TR><TD>Security not selected.</TD></TR>")
        Else
            StrFileName = LogDetailSiteSecurity()
            rsSecur = CreateObject("ADODB.Recordset")
            ' Cursor type 0 and lock type 1 open a forward-only, read-only recordset, which is
            ' enough for a single pass.
            rsSecur.open("select * from tblActivityLog where strFlag='Site Security'", objDbConn, 0, 1)
            blnEof = rsSecur.eof
            If Not blnEof Then
                ' Only the text after the last backslash is kept, so "C:\Logs\Sec.htm" becomes
                ' "Sec.htm", and the link resolves relative to the page being written.
                AStreamWriter.WriteLine("   <TR><TH ColSpan='2'>Security: &nbsp;&nbsp;&nbsp;&nbsp;&nbsp; <Font Style='Font-Weight:Normal'><a href='" & StrFileName.Substring(StrFileName.LastIndexOf("\") + 1) & "' target='SiteSecurity'> Click here</a> for a detailed security settings report.</Font></TD></TR>")

                AStreamWriter.WriteLine("   <TR BGcolor='#C0C0C0'>")
                AStreamWriter.WriteLine("    <TH width='30%'>User/Group Name</TH><TH Width='70%'>Remarks</TH>")
                AStreamWriter.WriteLine("   </TR>")
                While Not blnEof
                    AStreamWriter.WriteLine("   <TR><font size='2pt'>")
                    AStreamWriter.WriteLine("    <TD>" & rsSecur.fields("strSource").value & "</TD>")
                    AStreamWriter.WriteLine("    <TD>" & rsSecur.fields("strStatus").value & "</TD>")
                    AStreamWriter.WriteLine("   </TR>")

                    rsSecur.movenext()
                    ' Reading eof after each MoveNext ends the loop once the last record has been
                    ' passed.
                    blnEof = True
                    blnEof = rsSecur.eof
                End While
            End If
            rsSecur.Close()
            rsSecur = Nothing
        End If
        AStreamWriter.WriteLine("  </TABLE>")
        AStreamWriter.WriteLine("  <BR/><HR/><BR/>")

        Exit Sub
ErrFunction:
        ' Records the method name and error details, then continues after the failing statement
        ' instead of aborting the report.
        Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, "")
        Resume Next
    End Sub

    ''' <summary>
    ''' Follows the same steps as the site section, but for records flagged 'Area Security', and it
    ''' shows strDest rather than strSource as the user or group.
    ''' </summary>
    Private Sub LogAreaSecurityDet(ByRef AStreamWriter As StreamWriter)
        On Error GoTo ErrFunction
        Dim rsSecur
        Dim strFileName As String
        Dim blnEof As Boolean = True
        AStreamWriter.WriteLine("  <TABLE border='2' cellpadding='2' bordercolor='#B9B9B9'>")
        If Bln_ApplySiteAreaPerm = False Then
            AStreamWriter.WriteLine("   <TR><TH ColSpan='2'>Area Security:</TH></TR>")
            AStreamWriter.WriteLine("   <TR><TD>Security not selected.</TD></TR>")
        Else
            ' Calls LogDetailSiteSecurity again, so the detail report is produced once by each
            ' section.
            strFileName = LogDetailSiteSecurity()
            rsSecur = CreateObject("Adodb.Recordset")
            rsSecur.open("select * from tblActivityLog where strFlag='Area Security'", objDbConn, 0, 1)
            blnEof = rsSecur.eof
            If Not blnEof Then
                ' This inner table opens only when records exist and is closed at the end of the
                ' loop, while the outer table opened above is closed after the If block.
                AStreamWriter.WriteLine("  <TABLE border='2' cellpadding='2' bordercolor='#B9B9B9'>")
                AStreamWriter.WriteLine("   <TR><TH ColSpan='2'>Security: &nbsp;&nbsp;&nbsp;&nbsp;&nbsp; <Font Style='Font-Weight:Normal'><a href='" & strFileName.Substring(strFileName.LastIndexOf("\") + 1) & "' target='AreaSecurity'> Click here</a> for a detailed security settings report.</Font></TH></TR>")
                AStreamWriter.WriteLine("   <TR bgcolor='#C0C0C0'>")
                AStreamWriter.WriteLine("    <TH Width='30%'>User/Group Name</TH><TH Width='70%'>Remarks</TH>")
                AStreamWriter.WriteLine("   </TR>")
                While Not blnEof

                    AStreamWriter.WriteLine("   <TR>")
                    AStreamWriter.WriteLine("    <TD>" & rsSecur.fields("strDest").value & "</TD>")
                    AStreamWriter.WriteLine("    <TD>" & rsSecur.fields("strStatus").value & "</TD>")
                    AStreamWriter.WriteLine("   </TR>")


                    rsSecur.movenext()
                    blnEof = True
                    blnEof = rsSecur.eof
                End While
                AStreamWriter.WriteLine("  </TABLE>")
            End If
            rsSecur.Close()
            rsSecur = Nothing
        End If

        AStreamWriter.WriteLine("  </TABLE>")
        AStreamWriter.WriteLine("  <BR/><HR/><BR/>")
        Exit Sub
ErrFunction:
        Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, "")
        Resume Next
    End Sub


End Class
