' Writes the opening part of an HTML activity log. LogHead turns the gap between dtStartTime and
' dtEndTime into readable text, then writes the page styles, a banner, a timing table and an
' Import Settings table built from the class's shared setting fields. GetFileProperties and
' GetDateFields build the HTML fragments for two of those settings rows. Both times are read here,
' so the end time must be set before the header is written. BODY and HTML are left open, so
' anything written to the same writer afterwards continues this page.
Imports System.IO
Imports Microsoft.SharePoint
Imports DataDefinitions

Partial Public Class ImportProcess

#Region "Private Methods"

    ''' <summary>
    ''' Writes the log header into the given writer. It only reads the class's setting fields and
    ''' never closes the writer, so the caller keeps ownership of the stream.
    ''' </summary>
    Private Sub LogHead(ByRef AStreamWriter As StreamWriter)
        ' On any failure the error is logged and Resume Next carries on with the next statement. A
        ' failed write or lookup therefore drops only that piece of the page instead of aborting
        ' the header. The numeric labels let Err.Erl report which section failed.
        On Error GoTo ErrHandler

1:
        Dim t As Integer = 60
        Dim SS As Short
        Dim HH As Short
        Dim MM As Short
        Dim DD As Short
        Dim TD As Integer
        Dim strTE As String = ""
        Dim TotalTime As Integer

        ' DateDiff with "s" gives whole seconds. If the end time is before the start time the
        ' value is negative and falls into the first case unchanged.
        TotalTime = DateDiff("s", dtStartTime, dtEndTime)
10:
        ' The duration is split with integer division and Mod at minute, hour and day limits. For
        ' example, 125 seconds becomes "2 Minute(s) and 5 Second(s)".
        Select Case TotalTime
            Case Is < 60 '1 minute
                SS = TotalTime
                strTE = SS.ToString & " Second(s)"
            Case Is < 3600 '1 hour
                MM = TotalTime \ 60 'This is integer division
                SS = TotalTime Mod 60
                MM = Fix(MM)
                strTE = MM.ToString & " Minute(s) and " & SS.ToString & " Second(s)"
            ' Example: 3725 seconds gives HH = 1, and the remaining TD = 125 splits into MM = 2
            ' and SS = 5.
            Case Is < 86400 '1 day
                HH = TotalTime \ 3600 'This is integer division
                TD = TotalTime Mod 3600
                MM = TD \ 60
                SS = TD Mod 60
                HH = Fix(HH)
                strTE = HH.ToString & " Hour(s) " & MM.ToString & " Minute(s) and " & SS.ToString & " Second(s)"
            ' Example: 90061 seconds gives DD = 1. The remainder 3661 gives HH = 1, and the
            ' remaining 61 gives MM = 1 and SS = 1.
            Case Else
                DD = TotalTime \ 86400 'This is integer division
                TD = TotalTime Mod 86400
                HH = TD \ 3600
                TD = TD Mod 3600
                MM = TD \ 60
                SS = TD Mod 60
                DD = Fix(DD)
                HH = Fix(HH)
                strTE = DD.ToString & " Day (s) " & HH.ToString & " Hour(s) " & MM.ToString & " Minute(s) and " & SS.ToString & " Second(s)"
        End Select

20:
        AStreamWriter.WriteLine("<HTML>")
        AStreamWriter.WriteLine(" <HEAD>")
        AStreamWriter.WriteLine("  <TITLE>DocKIT Activity Log</TITLE>")
        AStreamWriter.WriteLine("  <STYLE>")
        AStreamWriter.WriteLine("   BODY   {FONT-FAMILY:ARIAL;FONT-SIZE:2PT}")
        AStreamWriter.WriteLine("   TABLE  {WIDTH:100%;Border-Collapse:Collapse;Border:1Px Raised;}")
        AStreamWriter.WriteLine("   TR     {Vertical-Align:Top}")
        AStreamWriter.WriteLine("   TD     {FONT-FAMILY:ARIAL;FONT-SIZE:10PT}")
        AStreamWriter.WriteLine("   TH     {Font-Size:10pt;Background-Color:LightGrey;Border:1Px Solid #a9a9a9;Text-Align:Left}")
        AStreamWriter.WriteLine("   HR     {Height:1Px;Color:Black}")
        AStreamWriter.WriteLine("   .Error {Color:Red}")
        AStreamWriter.WriteLine("   .Info  {Color:Blue}")
        AStreamWriter.WriteLine("   .Done  {Color:Black}")
        AStreamWriter.WriteLine("  </STYLE>")
        AStreamWriter.WriteLine(" </HEAD>")
        AStreamWriter.WriteLine(" <BODY>")
        AStreamWriter.WriteLine("  <TABLE BORDER='0' CellSpacing='0' CellPadding='0' Style='Border-Bottom:1Px Solid Black;Margin-Bottom:5Px'>")
        AStreamWriter.WriteLine("   <TR>")
        ' The logo path is relative, so the browser looks for the image next to the log file.
        AStreamWriter.WriteLine("    <TD Width='1'><P Style='Margin-Bottom:5px'><Img Src='DocKIT2003Logo.Gif'/></P></TD>")
        AStreamWriter.WriteLine("    <TD Align='Center' VAlign='Center'><FONT SIZE='4'>" & Str_AppVer & " ACTIVITY LOG</FONT></TD>")
        AStreamWriter.WriteLine("   </TR>")
        AStreamWriter.WriteLine("  </TABLE>")
        AStreamWriter.WriteLine("  <TABLE ALIGN='CENTER' BORDER='1' CELLPADDING ='4' CELLSPACING ='0' BORDERCOLOR ='SILVER'>")
        AStreamWriter.WriteLine("   <TR>")
        AStreamWriter.WriteLine("    <TH Style='Text-Align:Center' WIDTH='33%'>Start Time</TH><TH Style='Text-Align:Center' WIDTH='33%'>End Time</TH><TH Style='Text-Align:Center' WIDTH='34%'>Time Elapsed</TH>")
        AStreamWriter.WriteLine("   </TR>")
        AStreamWriter.WriteLine("   <TR Align='Center'>")
        ' CType turns the dates into strings using the current culture's date and time format.
        AStreamWriter.WriteLine("    <TD>" & CType(dtStartTime, String) & "</TD><TD>" & CType(dtEndTime, String) & "</TD><TD>" & strTE & "</TD>")
        AStreamWriter.WriteLine("   </TR>")
        AStreamWriter.WriteLine("  </TABLE>")
        AStreamWriter.WriteLine("  <BR/>")

30:
        AStreamWriter.WriteLine("  <TABLE ALIGN='CENTER' CELLPADDING ='4' CELLSPACING ='0' BORDERCOLOR ='SILVER'>")
        ' IIf evaluates both of its arguments before choosing one. Only plain string literals are
        ' used here, so that is harmless.
        AStreamWriter.WriteLine("   <TR BGcolor='#C0C0C0' ALIGN='CENTER'><TD><B>" & IIf(Bln_IsCondSch = True, "Conditional ", "") & "Import Settings</B></TD></TR>")
        AStreamWriter.WriteLine("  </TABLE>")
        AStreamWriter.WriteLine("  <BR/>")
        AStreamWriter.WriteLine("  <TABLE ALIGN ='CENTER' BORDER='1' CELLPADDING ='4' CELLSPACING ='0' BORDERCOLOR ='SILVER'>")
        AStreamWriter.WriteLine("   <TR>")
        AStreamWriter.WriteLine("    <TH WIDTH='50%'>Options</TH><TH WIDTH='50%'>Values</TH>")
        AStreamWriter.WriteLine("   </TR>")
        AStreamWriter.WriteLine("   <TR>")
        ' Bln_IsArea only changes the label. The same URL is both the link text and the link
        ' target.
        AStreamWriter.WriteLine("    <TD>Destination " & IIf(Bln_IsArea = True, "Area", "Site") & " URL</TD><TD><a href='" & Str_SiteUrl & "' target='DocKIT'>" & Str_SiteUrl & "</a></TD>")
        AStreamWriter.WriteLine("   </TR>")
        AStreamWriter.WriteLine("   <TR>")
        ' A conditional schedule writes to one folder, so it links only the first anchor, Lib0.
        If Bln_IsCondSch = True Then
            AStreamWriter.WriteLine("    <TD>Destination Library</TD><TD><a href='#Lib0'>" & Str_DestinationFolder & "</a></TD>")
        Else
            AStreamWriter.WriteLine("    <TD>Destination Libraries</TD>")
            Dim ObjList As SPList
            Dim ListIntCount As Integer
            Dim ListId As String
            AStreamWriter.WriteLine("    <TD>")
            ' Each library gets an anchor named Lib plus its zero-based position, numbered in
            ' enumeration order. The number advances whether or not the lookup succeeds, so the
            ' positions stay aligned with GObjDistinctLibraries.
            For Each dl As DistinctLibrary In GObjDistinctLibraries
                ' When GetLibrary finds the list, its Title is shown. Otherwise the stored library
                ' name is shown instead.
                If GetLibrary(dl.Name, ObjList, ListId) = True Then
                    AStreamWriter.Write("     <a href='#Lib" & ListIntCount & "'>" & ObjList.Title & "</a><Br/>")
                    ObjList = Nothing
                Else
                    AStreamWriter.Write("     <a href='#Lib" & ListIntCount & "'>" & dl.Name & "</a><Br/>")
                End If
                ListIntCount += 1
            Next
            AStreamWriter.WriteLine("    </TD>")
        End If
        AStreamWriter.WriteLine("   </TR>")
        AStreamWriter.WriteLine("    <TR><TD>Create root folder</TD><TD>" & IIf(BlnCreateRootFolder = True, "Yes", "No") & "</TD></TR>")
        ' Ignoring the source structure takes priority over the subfolder setting. The subfolder
        ' setting is only consulted when the structure is kept.
        AStreamWriter.WriteLine("    <TR><TD>File and folder settings</TD><TD>" & IIf(BlnIgnoreStructure = True, "Import files and ignore source folder structure", IIf(BlnIncludeSubFolders = True, "Import files and retain source folder structure", "Import files in the top level folder only")) & "</TD></TR>")
        AStreamWriter.WriteLine("   <TR>")
        ' The date format is shown with each "[]" replaced by a space. The format line appears
        ' only when a metadata file is set and the format is not empty.
        AStreamWriter.WriteLine("    <TD>External Metadata</TD><TD>" & IIf(Str_MetaDataFileName = "", "No external metadata assigned", Str_MetaDataFileName & IIf(StrDateFormat <> "", "<Br/>Date and time format: " & Replace(StrDateFormat, "[]", " "), "")) & "</TD>")
        AStreamWriter.WriteLine("   </TR>")
        AStreamWriter.WriteLine("   <TR>")
        AStreamWriter.WriteLine("    <TD>File Properties</TD><TD>" & GetFileProperties() & "</TD>")
        AStreamWriter.WriteLine("   </TR>")
        AStreamWriter.WriteLine("   <TR>")
        AStreamWriter.WriteLine("    <TD>Date Fields</TD><TD>" & GetDateFields() & "</TD>")
        AStreamWriter.WriteLine("   </TR>")
        AStreamWriter.WriteLine("   <TR>")
        AStreamWriter.WriteLine("    <Td>Invalid character mapping rules</Td><Td>")
        Dim i As Integer
        ' CharMap is read by 1-based position. Item 1 holds flag letters, item 2 the folder flag,
        ' items 3 and 4 the maximum name lengths, and items from 5 on hold the rule pairs.
        If CharMap.Count = 0 Then
            AStreamWriter.WriteLine("     Not specified")
        Else
            AStreamWriter.WriteLine("     <TABLE border='1' cellpadding='2'>")
            AStreamWriter.WriteLine("      <TR><TD>")
            AStreamWriter.WriteLine("       <TABLE border='2' cellpadding='2' bgcolor='#FFFFFF'>")
            AStreamWriter.WriteLine("        <TR><TH>Invalid characters</TD><TH>Mapped characters</TH></TR>")
            ' Each pass reads items i and i + 1, so the entries from 5 onward must come in
            ' complete pairs. With Count = 8, the rows are (5, 6) and (7, 8).
            For i = 5 To CharMap.Count Step 2
                AStreamWriter.WriteLine("        <TR><TD>" & CharMap.Item(i) & "</TD><TD>" & CharMap.Item(i + 1) & "</TD></TR>")
            Next
            AStreamWriter.WriteLine("       </TABLE>")
            AStreamWriter.WriteLine("      </TD></TR>")
            ' The first letter of item 1 is the apply-to-files flag. Its second letter is read
            ' further down as the overwrite flag.
            AStreamWriter.WriteLine("      <TR><TD><B>Apply to Files: </B>" & IIf(Mid(CharMap.Item(1), 1, 1) = "Y", "Yes", "No") & "</TD></TR>")
            AStreamWriter.WriteLine("      <TR><TD><B>Apply to Folders: </B>" & IIf(CharMap.Item(2) = "Y", "Yes", "No") & "</TD></TR>")
            ' A length of zero or less means no limit, and the row is left out.
            If CharMap.Item(3) > 0 Then
                AStreamWriter.WriteLine("      <TR><TD><B>Maximum allowed file name length: </B>" & CharMap.Item(3) & "</TD></TR>")
            End If
            If CharMap.Item(4) > 0 Then
                AStreamWriter.WriteLine("      <TR><TD><B>Maximum allowed folder name length: </B>" & CharMap.Item(4) & "</TD></TR>")
            End If
            ' If item 1 has only one character, the output defaults to "Do not overwrite".
            ' Otherwise an "O" in the second position means overwrite.
            AStreamWriter.WriteLine("      <TR><Td>" & IIf(Len(CharMap.Item(1)) > 1, IIf(Mid(CharMap.Item(1), 2, 1) = "O", "Overwrite", "Do not overwrite"), "Do not overwrite") & " the existing files after applying character mapping rules</TD></TR>")
            AStreamWriter.WriteLine("     </TABLE>")
        End If
        AStreamWriter.WriteLine("    </TD>")
        AStreamWriter.WriteLine("   </TR>")
        AStreamWriter.WriteLine("   <TR>")
        If Bln_IsArea = True Then
            AStreamWriter.WriteLine("    <TD>Area Permissions</TD><TD>" & IIf(Bln_ApplySiteAreaPerm = True, "Permission assigned for Area", "Not selected") & "</TD>")
        Else
            ' Site-and-library permission takes priority over library-only permission when both
            ' flags are set.
            AStreamWriter.WriteLine("    <TD>Site and Library Permissions</TD><TD>" & IIf(Bln_ApplySiteAreaPerm = True, "Permission assigned for both Site and Library", IIf(Bln_ApplyListPerm = True, "Permission assigned only for Library", "Not selected")) & "</TD>")
        End If
        AStreamWriter.WriteLine("   </TR>")
        AStreamWriter.WriteLine("   <TR>")
        AStreamWriter.WriteLine("    <TD>Document Status</TD><TD>Check-" & IIf(Bln_IsCheckOut = True, "out", "in") & "</TD>")
        AStreamWriter.WriteLine("   </TR>")
        ' The task name row appears only for scheduled runs.
        If Bln_IsSchExe = True Then
            AStreamWriter.WriteLine("   <TR>")
            AStreamWriter.WriteLine("    <TD>Task Name</TD><TD>" & Str_TaskName & "</TD>")
            AStreamWriter.WriteLine("   </TR>")
        End If
        If Bln_IsCondSch = True Then
            ' IIf evaluates both branches, so GetDateConditionText runs even when no date rule is
            ' applied.
            AStreamWriter.WriteLine("   <TR><TD>Date rule</TD><TD>" & IIf(Bln_ConditionApplied = False, "Not specified", GetDateConditionText()) & "</TD></TR>")
            AStreamWriter.WriteLine("   <TR>")
            AStreamWriter.Write("    <TD>File type rule</TD><TD>")
            If Str_FileTypes = "" Then
                AStreamWriter.WriteLine("Not specified (Import all files)")
            Else
                ' The stored comma-separated extension list is shown with a space after each
                ' comma.
                AStreamWriter.WriteLine(IIf(BlnIncludeSelectedFileTypes = True, "Import", "Do not import") & " files that are having the following extensions: <Br/>" & Replace(Str_FileTypes, ",", ", "))
            End If
            AStreamWriter.WriteLine("</TD>")
            AStreamWriter.WriteLine("   </TR>")
            AStreamWriter.WriteLine("   <TR>")
            AStreamWriter.Write("    <TD>Metadata rule</TD><TD>")
            If Str_MetaDataFileName = "" Then
                AStreamWriter.Write("Not applicable")
            Else
                ' A metadata rule only makes sense when a metadata file exists, so that case is
                ' checked first.
                If Bln_MDataConditionApplied = True Then
                    AStreamWriter.Write(ParseForField(Str_MDataConditionsForDisp))
                Else
                    AStreamWriter.Write("Not specified")
                End If
            End If
            AStreamWriter.WriteLine("</TD>")
            AStreamWriter.WriteLine("   </TR>")
        End If
        AStreamWriter.Write("   <TR><TD>Options for existing files</TD><TD>")
        ' Overwrite takes priority over creating a new version. If neither flag is set, the result
        ' is "Do not overwrite".
        If BlnOverWrite = True Then
            AStreamWriter.Write("Overwrite")
        ElseIf BlnImportAsNewVersion = True Then
            AStreamWriter.Write("Create a new version. If the file is already checkedout by")
            AStreamWriter.WriteLine("<OL Type='a' Style='Margin-Top:0Px;Margin-Bottom:0Px'><LI>same user, ")
            ' For a file checked out by the same user, checking in takes priority over cancelling
            ' the checkout.
            If BlnIfCheckOutThenCheckin = True Then
                AStreamWriter.Write("checkin the file and create a new version")
            ElseIf BlnIfCheckOutBySameUserThenCancelCheckOut = True Then
                AStreamWriter.Write("cancel checkout the file and create a new version")
            Else
                AStreamWriter.Write("leave as is")
            End If
            AStreamWriter.Write("</LI><LI>different user, ")
            If BlnIfCheckOutByDiffUserThenCancelCheckOut = True Then
                AStreamWriter.Write("cancel checkout the file and create a new version")
            Else
                AStreamWriter.Write("leave as is")
            End If
            AStreamWriter.Write("</LI></OL>")
        Else
            AStreamWriter.Write("Do not overwrite")
        End If
        AStreamWriter.WriteLine("</TD></TR>")
        AStreamWriter.WriteLine("  </TABLE>")
        AStreamWriter.WriteLine("  <BR/>")
        AStreamWriter.WriteLine("  <TABLE ALIGN ='CENTER' BORDER='0' CELLPADDING ='4' CELLSPACING ='0'>")
        AStreamWriter.WriteLine("   <TR Style='Color:BLUE'><TD>Please refer to the description of the errors given at the end of the report</TD></TR>")
        AStreamWriter.WriteLine("  </TABLE>")
        AStreamWriter.WriteLine("  <BR/><BR/>")
        ' Exit Sub keeps the normal path from falling through into the error handler.
        Exit Sub
ErrHandler:
        ' The error is logged with the class name, the method name and the last numeric label
        ' reached. Resume Next then continues the header.
        Log_Error(Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, "")
        Resume Next
    End Sub

    ''' <summary>
    ''' Returns one "PropertyName -&amp;gt; SPName" line per mapping, each ending in a line break.
    ''' It returns "Not selected" when ObjFileProp is Nothing, and an empty string when the
    ''' collection has no items.
    ''' </summary>
    Private Function GetFileProperties() As String
        Dim ObjFp As DocKITFileProperties
        Dim StrFileProps As String = ""
        If IsNothing(ObjFileProp) Then
            Return "Not selected"
        Else
            For Each ObjFp In ObjFileProp
                ' "-&gt;" is the HTML entity for the arrow, since the text goes straight into the
                ' page.
                StrFileProps = StrFileProps & ObjFp.PropertyName & " -&gt; " & ObjFp.SPName & "<Br/>"
            Next
        End If
        Return StrFileProps
    End Function

    ''' <summary>
    ''' Builds the date-field text from the created-date and modified-date settings. For example, a
    ''' created-date value of "Created" with an empty modified date gives "Created Date -&amp;gt;
    ''' Created".
    ''' </summary>
    Private Function GetDateFields() As String
        Dim StrDateField As String = ""
        ' Only when both fields are empty does this report "Not selected". A line break is added
        ' only when both are present.
        If Str_CreateDate = "" And Str_ModDate = "" Then
            Return "Not selected"
        Else
            If Str_CreateDate <> "" Then StrDateField = "Created Date -&gt; " & Str_CreateDate
            If Str_CreateDate <> "" And Str_ModDate <> "" Then StrDateField = StrDateField & "<Br/>"
            If Str_ModDate <> "" Then StrDateField = StrDateField & "Last Modified Date -&gt; " & Str_ModDate
        End If
        Return StrDateField
    End Function


#End Region

End Class
