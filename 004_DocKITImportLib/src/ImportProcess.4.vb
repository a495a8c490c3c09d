' Builds the per-library section and the closing legend of an HTML import report, reading results
' from the tblActivityLog table over the shared ADO connection and writing markup to a
' caller-supplied StreamWriter. LogLibraryDet walks every entry in GObjDistinctLibraries and, for
' each, queries the log several times to write one table covering creation status, security,
' columns and imported documents. LogLegend then appends a static table of error messages and
' closes the BODY and HTML tags, so it has to be the last call that writes to the report. Neither
' method writes the opening HTML or BODY tags.
Imports System
Imports System.IO
Imports System.Text.RegularExpressions
Imports DSOFile
Imports System.IO.StringWriter
Imports Microsoft.SharePoint
Imports Microsoft.SharePoint.Portal
Imports Microsoft.SharePoint.Portal.SingleSignon
Imports Microsoft.SharePoint.Utilities
Imports Microsoft.Win32
Imports DataDefinitions

Partial Public Class ImportProcess

#Region "Global Variables"
    ''' <summary>
    ''' Used as the active connection for every recordset Open in this file, so it must already be
    ''' open before LogLibraryDet runs.
    ''' </summary>
    Private objDbConn As Object
#End Region

#Region "Private Functions"

#Region "Used for logging"
    ''' <summary>
    ''' Writes one bordered table per distinct library, then a separator. Each sub-table is filled
    ''' from tblActivityLog rows, selected by the library name together with a strFlag value:
    ''' 'Library', 'Library Security', 'Columns', or 'Files'/'Folders'.
    ''' </summary>
    Private Sub LogLibraryDet(ByRef AStreamWriter As System.IO.StreamWriter)
        ' With Resume Next in the handler, a failing statement is logged and execution carries on
        ' at the next statement. A fault in one library's queries or writes can therefore leave
        ' that section partly written while later libraries are still reported.
        On Error GoTo ErrorHandler

        Dim objSPList As Microsoft.SharePoint.SPList
        Dim strErr As String

        Dim bln As Boolean

        Dim i As Integer
        Dim strTemp As String
        Dim arrTemp() As String

        ' This one recordset is reopened for every query, so each Open has to be matched by a
        ' Close before the next Open. ADO raises an error when Open is called on a recordset that
        ' is already open.
        Dim objRecordSet = CreateObject("Adodb.Recordset")
        Dim strLibStatus As String
        Dim objDistinctLibrary As DataDefinitions.DistinctLibrary
        Dim objRecordSetTemp = CreateObject("Adodb.Recordset")

        i = 0
        For Each objDistinctLibrary In GObjDistinctLibraries
            ' The arguments 0 and 1 are the ADO constants for a forward-only cursor and read-only
            ' locking. The rows are only read once, front to back.
            objRecordSet.Open("select * from tblActivityLog where strDest=" & Quotes(objDistinctLibrary.Name) & _
                " And strFlag='Library'", objDbConn, 0, 1)
            bln = objRecordSet.eof()

            ' When there is no 'Library' row for this name, the library was not created during
            ' this run, so it is reported as already existing.
            If bln Then
                strLibStatus = "<Font Class='Info'>Already exists.</Font>"
            Else
                strLibStatus = objRecordSet.fields("strStatus").value.ToString()
            End If
            objRecordSet.close()

            AStreamWriter.WriteLine("  <TABLE cellpadding='2' style='Border:1Pt Groove'>")
            ' If the library cannot be fetched, only its plain name and the returned error text
            ' are written, and all detail sections are skipped.
            If GetLibrary(objDistinctLibrary.Name, objSPList, strErr) = False Then
                AStreamWriter.WriteLine("   <TR><TH>Library Name: <Font Id='Lib" & i & "'>" & objDistinctLibrary.Name & "</Font></TH></TR>")
                AStreamWriter.WriteLine("   <TR><TD><Font Class='Error'>" & strErr & "</Font></TD></TR>")
            Else
                ' A "/" is inserted only when Str_SiteUrl lacks a trailing one. A site URL ending
                ' in "/a" gives "/a/Docs", and one ending in "/a/" also gives "/a/Docs". The link
                ' text is the list's Title, not the library's internal name.
                AStreamWriter.WriteLine("   <TR><TH>Library Name: <A Id='Lib" & i & "' Href='" & Str_SiteUrl & IIf(Str_SiteUrl.EndsWith("/") = True, "", "/") & _
                objDistinctLibrary.Name & "' Target='Lib" & i & "'>" & objSPList.Title & "</A></TH></TR>")
                objSPList = Nothing

                AStreamWriter.WriteLine("   <TR><TD>" & strLibStatus & "</TD></TR>")

                ' By De Morgan's law this is true only when the status markup is exactly "Created
                ' successfully." or "Already exists.". Any other status, such as an error message,
                ' stops after the status row.
                If Not (strLibStatus <> "<Font Class='Done'>Created successfully.</Font>" And strLibStatus <> "<Font Class='Info'>Already exists.</Font>") Then
                    ' The security block is written only when Bln_IsArea is False. Because of
                    ' this, the later section letters shift: Columns becomes "a" instead of "b",
                    ' and Document import becomes "b" instead of "c".
                    If Bln_IsArea = False Then
                        AStreamWriter.WriteLine("   <TR>")
                        AStreamWriter.WriteLine("    <TD>")
                        AStreamWriter.WriteLine("     <TABLE border='2' cellpadding='0' cellspacing='0' bordercolor='#B9B9B9'>")
                        If Bln_ApplyListPerm = False Then
                            AStreamWriter.WriteLine("      <TR><TH ColSpan='2'>&nbsp;a. Security: </TH></TR>")
                            AStreamWriter.WriteLine("      <TR><TD ColSpan='2'>Library security not selected.</TD></TR>")
                        Else
                            ' LogDetailLibrarySecurity returns a path. Only the part after the
                            ' last backslash is used as the href, so the link is relative to the
                            ' folder this report is written in.
                            strTemp = LogDetailLibrarySecurity(objDistinctLibrary.Name)

                            objRecordSet.Open("select * from tblActivityLog where strSource=" & Quotes(objDistinctLibrary.Name) & _
                                " and strFlag='Library Security'", objDbConn, 0, 1)
                            AStreamWriter.WriteLine("      <TR><TH ColSpan='2'>&nbsp;a. Security: &nbsp;&nbsp;&nbsp;&nbsp;&nbsp; " & _
                            "<Font Style='Font-Weight:Normal'><a href='" & strTemp.Substring(strTemp.LastIndexOf("\") + 1) & "' target='Security" & i & "'> Click here" & _
                            "</a> for a detailed security settings report.</Font></TH></TR>")
                            AStreamWriter.WriteLine("      <TR Bgcolor='LightGrey'>")
                            AStreamWriter.WriteLine("       <TH width='30%'>User/Group Name</TH><TH width='70%'>Remarks</TH>")
                            AStreamWriter.WriteLine("      </TR>")
                            ' The State check keeps the loop from reading a recordset whose Open
                            ' did not succeed. Under Resume Next, a failed Open does not stop
                            ' execution here.
                            While objRecordSet.State = adStateOpen AndAlso Not objRecordSet.eof
                                AStreamWriter.WriteLine("      <TR>")
                                AStreamWriter.WriteLine("       <TD>" & objRecordSet.fields("strDest").value & "</TD>")
                                AStreamWriter.WriteLine("       <TD>" & objRecordSet.fields("strStatus").value & "</TD>")

                                AStreamWriter.WriteLine("      </TR>")
                                objRecordSet.Movenext()
                            End While
                            objRecordSet.Close()
                        End If
                        AStreamWriter.WriteLine("     </TABLE>")
                        AStreamWriter.WriteLine("    </TD>")
                        AStreamWriter.WriteLine("   </TR>")
                    End If

                    AStreamWriter.WriteLine("   <TR>")
                    AStreamWriter.WriteLine("    <TD>")
                    AStreamWriter.WriteLine("     <TABLE border='2' cellpadding='0' cellspacing='0' bordercolor='#B9B9B9'>")

                    ' The letter depends on whether the security block above was written.
                    AStreamWriter.WriteLine("      <TR><TH ColSpan='4'>&nbsp;" & IIf(Bln_IsArea = True, "a", "b") & ". Columns :</TH></TR>")

                    objRecordSet.Open("select * from tblActivitylog where strDest=" & Quotes(objDistinctLibrary.Name) & _
                        " and strFlag='Columns'", objDbConn, 0, 1)
                    If objRecordSet.Eof Then
                        AStreamWriter.WriteLine("      <TR><TD ColSpan='4'>No new column created.</TD></TR>")
                    Else
                        AStreamWriter.WriteLine("      <TR bgcolor='#C0C0C0' Align='Center'>")
                        AStreamWriter.WriteLine("       <TH width='25%'>Source Field Name</TH><TH width='25%'>SharePoint Column Name</TH><TH width='25%'>Data Type</TH><TH width='25%'>Remarks</TH>")
                        AStreamWriter.WriteLine("      </TR>")

                        While Not objRecordSet.eof
                            ' A row with a null strSource is a general message for the library,
                            ' not a single column, so its status spans all four cells.
                            If IsDBNull(objRecordSet.fields("strSource").value) Then
                                AStreamWriter.WriteLine("      <TR>")
                                AStreamWriter.WriteLine("       <TD ColSpan='4'>" & objRecordSet.fields("strStatus").value & "</TD>")
                                AStreamWriter.WriteLine("      </TR>")
                            Else
                                ' strSource holds three values joined by "[]": source field,
                                ' SharePoint column and data type. For example, "Author [] Writer
                                ' [] Text" splits into "Author ", " Writer " and " Text", which
                                ' Trim turns into "Author", "Writer" and "Text".
                                arrTemp = Split(objRecordSet.fields("strSource").value, "[]")

                                AStreamWriter.WriteLine("      <TR>")
                                AStreamWriter.WriteLine("       <TD>" & Trim(arrTemp(0)) & "</TD>")
                                AStreamWriter.WriteLine("       <TD>" & Trim(arrTemp(1)) & "</TD>")
                                AStreamWriter.WriteLine("       <TD>" & Trim(arrTemp(2)) & "</TD>")
                                AStreamWriter.WriteLine("       <TD>" & objRecordSet.fields("strStatus").value & "</TD>")
                                AStreamWriter.WriteLine("      </TR>")
                            End If
                            objRecordSet.movenext()
                        End While
                    End If
                    objRecordSet.Close()

                    ' The metadata error log sits at a fixed name under Str_AppPath. Its presence
                    ' alone triggers the warning row, whichever library is being written.
                    If File.Exists(Str_AppPath & "\MetaDataErrorLog.htm") Then
                        AStreamWriter.WriteLine("      <TR><TD ColSpan='4'><Font Class='Error'>Some error(s) occured while extracting metadata values. Click " & _
                        "<A Href=""" & Str_AppPath & "\MetaDataErrorLog.htm"" Target='MetadataError'>here</A> to view the errors.</TD></TR>")
                    End If
                    AStreamWriter.WriteLine("     </TABLE>")
                    AStreamWriter.WriteLine("    </TD>")
                    AStreamWriter.WriteLine("   </TR>")

                    AStreamWriter.WriteLine("   <TR>")
                    AStreamWriter.WriteLine("    <TD>")
                    AStreamWriter.WriteLine("     <TABLE border='2' cellpadding='0' cellspacing='0' bordercolor='#B9B9B9'>")

                    AStreamWriter.WriteLine("      <TR><TD bgcolor='#EFEFEF'><b>&nbsp;" & IIf(Bln_IsArea = True, "b", "c") & ". Document import details:</b></TD></TR>")

                    AStreamWriter.WriteLine("     </TABLE>")
                    AStreamWriter.WriteLine("    </TD>")
                    AStreamWriter.WriteLine("   </TR>")

                    AStreamWriter.WriteLine("   <TR>")
                    AStreamWriter.WriteLine("    <TD>")
                    ' PrepareForLike is applied to the library name before "/%" is appended. For a
                    ' library "Docs", the pattern is "Docs/%", which matches destinations such as
                    ' "Docs/Sub/a.doc" but not "Docs" itself or "DocsOld/x.doc".
                    objRecordSet.open("select * from tblActivitylog where strDest like " & Quotes(PrepareForLike(objDistinctLibrary.Name) & "/%") & _
                        " and strFlag in ('Files', 'Folders')", objDbConn, 0, 1)

                    If objRecordSet.eof Then
                        AStreamWriter.WriteLine("     <TABLE border='0' cellpadding='0' cellspacing='0' bordercolor='#111111'>")
                        AStreamWriter.WriteLine("      <TR><TD>No document imported.</TD></TR>")
                    Else
                        AStreamWriter.WriteLine("     <TABLE border='1' cellpadding='4' cellspacing='0'>")
                        AStreamWriter.WriteLine("      <TR>")
                        AStreamWriter.WriteLine("       <TH width='30%'>Source</TH>")
                        AStreamWriter.WriteLine("       <TH width='10%'>File Size</TH>")
                        AStreamWriter.WriteLine("       <TH width='30%'>Destination</TH>")
                        AStreamWriter.WriteLine("       <TH width='30%'>Remarks</TH>")
                        AStreamWriter.WriteLine("      </TR>")

                        While Not objRecordSet.eof
                            AStreamWriter.WriteLine("      <TR>")
                            AStreamWriter.WriteLine("       <TD>" & objRecordSet.fields("strSource").value & "</TD>")
                            ' Spaces become non-breaking, so a size such as "12 KB" is written as
                            ' "12&nbsp;KB" and stays on one line in the narrow column.
                            AStreamWriter.WriteLine("       <TD>" & objRecordSet.fields("strSize").value.Replace(" ", "&nbsp;") & "</TD>")
                            AStreamWriter.WriteLine("       <TD>" & objRecordSet.fields("strDest").value & "</TD>")
                            AStreamWriter.WriteLine("       <TD>" & objRecordSet.fields("strStatus").value & "</TD>")
                            AStreamWriter.WriteLine("      </TR>")
                            objRecordSet.movenext()
                        End While
                    End If
                    objRecordSet.close()
                    AStreamWriter.WriteLine("     </TABLE>")
                    AStreamWriter.WriteLine("    </TD>")
                    AStreamWriter.WriteLine("   </TR>")
                End If
            End If


            ' These closing lines run for every library, whichever branch was taken above. That
            ' way, each table opened at the top of the loop is closed.
            AStreamWriter.WriteLine("  </TABLE>")
            AStreamWriter.WriteLine("  <BR/><HR/><BR/><BR/>")
        Next
        Exit Sub
' The error is recorded with this method's name, and control returns to the statement after the
' one that failed. The loop is never abandoned.
ErrorHandler:
        Log_Error(Me.Name, System.Reflection.MethodBase.GetCurrentMethod().Name, CStr(Err.Erl), CStr(Err.Number), Err.Description, "")
        Resume Next
    End Sub

    ''' <summary>
    ''' Writes a fixed legend explaining the error texts that can appear in the Remarks columns. It
    ''' has no error handler, so a write failure is passed to the caller.
    ''' </summary>
    Private Sub LogLegend(ByRef AStreamWriter As System.IO.StreamWriter)
        AStreamWriter.WriteLine("  <BR/>")
        AStreamWriter.WriteLine("  <TABLE align='CENTER' border='1' cellpadding='4' cellspacing='0' bordercolor='Silver' bgcolor='LightGrey'>")
        AStreamWriter.WriteLine("   <TR><TD><B>List of possible errors and their description:</B></TD></TR>")
        AStreamWriter.WriteLine("  </TABLE>")
        AStreamWriter.WriteLine("  <BR/>")
        AStreamWriter.WriteLine("  <TABLE align='CENTER' border='1' cellpadding='4' cellspacing='0' bordercolor='Silver'>")
        AStreamWriter.WriteLine("   <TR bgcolor='#C0C0C0' align='Center'>")
        AStreamWriter.WriteLine("    <TD WIDTH='50%'><B>Error Message</B></TD>")
        AStreamWriter.WriteLine("    <TD WIDTH='50%'><B>Description</B></TD>")
        AStreamWriter.WriteLine("   </TR>")
        AStreamWriter.WriteLine("   <TR>")
        AStreamWriter.WriteLine("    <TD Style='Color:Red'>Account in Deny List</TD>")
        AStreamWriter.WriteLine("    <TD>The user/group account is assigned to deny list in NTFS source folder(s). This is a warning message only.</TD>")
        AStreamWriter.WriteLine("   </TR>")
        AStreamWriter.WriteLine("   <TR>")
        AStreamWriter.WriteLine("    <TD Style='Color:Red'>User cannot be found</TD>")
        AStreamWriter.WriteLine("    <TD>If a user/group is not assigned to any site group, then the user/group will not be added to the library. Ensure that the user/group is assigned to a valid site group.</TD>")
        AStreamWriter.WriteLine("   </TR>")
        AStreamWriter.WriteLine("   <TR>")
        AStreamWriter.WriteLine("    <TD Style='Color:Red'>This operation is available only for a web with unique permissions.</TD>")
        AStreamWriter.WriteLine("    <TD>The currently connected site inherits parent site permissions. You will be unable to set site security. You will be able to assign site security, if the site can have 'Unique' permissions.</TD>")
        AStreamWriter.WriteLine("   </TR>")
        AStreamWriter.WriteLine("   <TR>")
        AStreamWriter.WriteLine("    <TD Style='Color:Red'>The user does not exist.</TD>")
        AStreamWriter.WriteLine("    <TD>The user/group account may be a local user/group.</TD>")
        AStreamWriter.WriteLine("   </TR>")
        AStreamWriter.WriteLine("   <TR>")
        AStreamWriter.WriteLine("    <TD Style='Color:Red'>Source folder/file not found.</TD>")
        AStreamWriter.WriteLine("    <TD>The folder/file may be deleted or moved from the source.</TD>")
        AStreamWriter.WriteLine("   </TR>")
        AStreamWriter.WriteLine("   <TR>")
        AStreamWriter.WriteLine("    <TD Style='Color:Red'>Ignored: Does not satisfy specified condition.</TD>")
        AStreamWriter.WriteLine("    <TD>The specified document has not been imported since it does not satisfy the condition stated in the conditional import.</TD>")
        AStreamWriter.WriteLine("   </TR>")
        AStreamWriter.WriteLine("  </TABLE>")
        ' After these two lines the document is closed, so anything written to the stream
        ' afterwards would fall outside the HTML element.
        AStreamWriter.WriteLine(" </BODY>")
        AStreamWriter.WriteLine("</HTML>")
    End Sub
#End Region

#End Region
End Class
