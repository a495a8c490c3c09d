' The form reloads the saved settings of a scheduled import task from four tables, each filtered
' on the task name in txtTaskName and read through a connection the caller has already opened.
' File properties and character mappings are stored in shared collections and tick chkImport.
' Field details fill the Header collections and then rebuild the META_DATA table in the database
' at ThisApp.DBPath. Conditions set the filter options, date checkboxes and pickers. Every routine
' logs errors through Log_Error and resumes at the following statement.
Imports Microsoft.Win32
Imports DataDefinitions.DataDefinitions
Imports System.DirectoryServices
Imports System.Security.Principal
Imports System.Web.UI.WebControls
Imports System.Data.OleDb
Imports System.Collections.ObjectModel
Imports DocKIT.DocKITImportLib
Imports System.Web
Imports System.Web.UI
Imports DataDefinitions
Partial Public Class frmCondImportSet
    Inherits System.Windows.Forms.Form

#Region "Designer Variables"

#End Region

#Region "Form Functions"
    ''' <summary>
    ''' Reads the tblSchFileProp rows for the task. When there are none it returns without touching
    ''' chkImport or ObjFileProp, so an earlier collection stays in place.
    ''' </summary>
    Private Sub LoadFileProperties(ByRef AobjCn As Object)
        On Error GoTo LoadFileProperties_Err
        Dim objRs As Object
1:      objRs = OpenRecordSet("select * from tblSchFileProp where Sch_TaskName=" & Quotes(txtTaskName.Text), AobjCn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic, False)
2:      If IsNothing(objRs) = True Then Exit Sub
3:      If objRs.eof Then
4:          objRs.Close()
5:          objRs = Nothing
            Exit Sub
        End If
        chkImport.Checked = True
        ' ObjFileProp is replaced, not appended to, and gets one DocKITFileProperties per row, in
        ' recordset order.
        ObjFileProp = New Collection
        While Not objRs.Eof()
            ObjFileProp.Add(New DocKITFileProperties(objRs.Fields("M_Name").value, objRs.Fields("M_SPName").value, objRs.Fields("M_IsCustom").value, objRs.Fields("M_Type").value, objRs.Fields("M_Mand").value))
            objRs.Movenext()
        End While
6:      objRs.Close()
7:      objRs = Nothing

LoadFileProperties_End:
        Exit Sub
LoadFileProperties_Err:
        Log_Error(Me.Name, System.Reflection.MethodBase.GetCurrentMethod().Name, CStr(Err().Erl), CStr(Err().Number), Err().Description, "")
        Resume Next
    End Sub

    ''' <summary>
    ''' Rows are ordered by Cm_Index so that the mapping pairs keep their saved sequence.
    ''' </summary>
    Private Sub LoadCharacterMapping(ByRef AobjCn As Object)
        On Error GoTo LoadCharacterMapping_Err
        Dim objRs As Object
1:      objRs = OpenRecordSet("select * from tblSchCharMap where Sch_TaskName=" & Quotes(txtTaskName.Text) & " Order By Cm_Index", AobjCn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic, False)
2:      If IsNothing(objRs) = True Then Exit Sub
3:      If objRs.eof Then
4:          objRs.Close()
5:          objRs = Nothing
            Exit Sub
        End If
        chkImport.Checked = True
        ' The flag is set only when at least one mapping row exists. Otherwise GBln_CharMap and
        ' GCln_CharMap keep whatever values they already had.
        GBln_CharMap = True
        'Adding the character mapping to the collection
        GCln_CharMap = New Collection
        While Not objRs.Eof
            ' Each row adds two items, the invalid text and then its replacement, so the 1-based
            ' collection holds pairs. For example, with two rows, row 2's invalid text is at index
            ' 3 and its replacement is at index 4.
            GCln_CharMap.Add(objRs.Fields("Cm_Invalid").Value)
            GCln_CharMap.Add(objRs.Fields("Cm_Assigned").Value)
            objRs.MoveNext()
        End While
6:      objRs.Close()
7:      objRs = Nothing

LoadCharacterMapping_End:
        Exit Sub
LoadCharacterMapping_Err:
        Log_Error(Me.Name, System.Reflection.MethodBase.GetCurrentMethod().Name, CStr(Err().Erl), CStr(Err().Number), Err().Description, "")
        Resume Next
    End Sub

    ''' <summary>
    ''' Loads the task's metadata field definitions into Header and then recreates META_DATA with
    ''' one column per field, after a leading F1 column.
    ''' </summary>
    Private Sub LoadFieldDetails(ByRef AobjCn As Object)
        On Error GoTo LoadFieldDetails_Err
        Dim iCtr As Integer
        Dim obj As Object
        Dim objRs As Object
        Dim strSQL As String
        strSQL = ""
1:      objRs = OpenRecordSet("select * from tblSchMetaData where Sch_TaskName=" & Quotes(txtTaskName.Text), AobjCn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic, False)
2:      If IsNothing(objRs) = True Then Exit Sub
3:      If objRs.eof Then
4:          objRs.Close()
5:          objRs = Nothing
            Exit Sub
        End If
        ' Each Header collection is released before a fresh one is built, so fields from a
        ' previously loaded task do not mix with this task's fields.
        Header.FieldNames = Nothing
        Header.DataTypes = Nothing
        Header.Mandatory = Nothing
        Header.OptValues = Nothing
        Header.AccessField = Nothing
        GC.Collect()
6:      Header.AccessField = New Collection
7:      Header.FieldNames = New Collection
8:      Header.DataTypes = New Collection
9:      Header.Mandatory = New Collection
10:     Header.OptValues = New Collection
20:     While Not objRs.Eof()
            ' All five Header collections are added to together, so index i in each of them
            ' describes the same metadata row. The loop below depends on this pairing.
            Header.FieldNames.Add(Trim(objRs.Fields("M_Name").Value))
            Header.AccessField.Add(objRs.Fields("M_Access").value)
            Header.DataTypes.Add(Trim(objRs.Fields("M_Type").Value))
            Header.Mandatory.Add(objRs.Fields("M_Mand").Value)
            Header.OptValues.Add(objRs.Fields("M_OptionalVal").Value)
            objRs.Movenext()
        End While
30:     objRs.Close()
        objRs = Nothing
        ' Each column name is the bracketed M_Access value, and the type comes from M_Type. For
        ' example, Title as Text and Size as Number give "[Title] Text(255), [Size] Number, ".
        For iCtr = 1 To Header.FieldNames.Count 'Add the Access Structure
            strSQL &= "[" & Trim(Header.AccessField(iCtr)) & "]"
            Select Case Header.DataTypes(iCtr)
                Case "Multiple lines of text", "Choice (Checkboxes)" : strSQL = strSQL & " Memo, "
                Case "Number", "Currency" : strSQL = strSQL & " Number, "
                Case "Date and Time" : strSQL = strSQL & " DateTime, "
                Case Else
                    strSQL = strSQL & " Text(255), "
            End Select
        Next
        ' Trimming drops the trailing space and Mid then drops the final comma. F1 is put first,
        ' giving "[F1] text(255), [Title] Text(255), [Size] Number". At least one field always
        ' exists here, because an empty recordset returned earlier.
        strSQL = Trim(strSQL)
40:     strSQL = Mid(strSQL, 1, Len(strSQL) - 1)
41:     strSQL = Trim("[F1] text(255), " & strSQL)
        strSQL = Trim(strSQL)
42:     strSQL = IIf(strSQL.EndsWith(","), Mid(strSQL, 1, Len(strSQL) - 1), strSQL)
43:     obj = OpenConnection(ThisApp.DBPath, "", False)
44:     RunQuery(obj, "DROP TABLE META_DATA")
        'Creating the structure
45:     RunQuery(obj, "CREATE TABLE META_DATA(" & strSQL & ")")
46:     RunQuery(obj, "CREATE INDEX MetadataIdx ON META_DATA(F1)")
47:     obj.Close()
48:     obj = Nothing
        ' GetMetaData is called only when a metadata file name is set, and only after META_DATA
        ' has been recreated. It receives the form, the file and sheet names, and True.
        If Not GStrMetaDataFileName = "" Then
            GetMetaData(Me, GStrMetaDataFileName, GStrWorkSheetName, True)
        End If

LoadFieldDetails_End:
        Exit Sub
LoadFieldDetails_Err:
        Log_Error(Me.Name, System.Reflection.MethodBase.GetCurrentMethod().Name, CStr(Err().Erl), CStr(Err().Number), Err().Description, "")
        Resume Next
    End Sub

    ''' <summary>
    ''' Only the first tblSchCondSet row for the task is read.
    ''' </summary>
    Private Sub LoadConditions(ByRef AobjCn As Object)
        On Error GoTo LoadConditions_Err
        Dim objRs As Object

1:      objRs = OpenRecordSet("select * from tblSchCondSet where Sch_TaskName=" & Quotes(txtTaskName.Text), AobjCn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic, False)
2:      If IsNothing(objRs) = True Then Exit Sub
3:      If objRs.eof Then
4:          objRs.Close()
5:          objRs = Nothing
            Exit Sub
        End If
        ' An empty settings string clears the metadata filter option, and any other value sets it.
        ' The file-type filter follows the same rule.
        GStrMetaConditions = objRs("Con_MetaDataSettings").Value
        GStrMetaActual = objRs("Con_MetaDataActual").Value
        If GStrMetaConditions = "" Then
            OptMetadataFilter.Checked = False
        Else
            OptMetadataFilter.Checked = True
        End If

        GStrFileType = objRs("Con_FileTypes").Value
        If GStrFileType = "" Then
            OptFileTypeFilter.Checked = False
        Else
            OptFileTypeFilter.Checked = True
        End If
        chkCreationDate.Checked = objRs("CreatedDateRule").Value
        chkLMD.Checked = objRs("ModifiedDateRule").Value
        ' When neither date rule is on, the method returns early and the date sub-options and
        ' pickers keep their current state.
        If chkCreationDate.Checked = False And chkLMD.Checked = False Then
            objRs.Close()
            objRs = Nothing
            Exit Sub
        End If
        If chkCreationDate.Checked = True Then
            chkCreaLstImp.Checked = objRs("CreatedDateLastImport").Value
            ' A since-date counts as set only when the stored value is not null. Stored dates pass
            ' through ToLocalTime, which treats them as universal time before showing them
            ' locally.
            chkCreaSince.Checked = Not IsDBNull(objRs("CreatedDateSince").Value)
50:         If chkCreaSince.Checked Then
                dtpSince.Value = TimeZone.CurrentTimeZone.ToLocalTime(objRs("CreatedDateSince").Value)
            End If
            ' The range counts as set only when both the minimum and the maximum are non-null.
            chkCreaDateRange.Checked = Not IsDBNull(objRs("CreatedDateRangeMin").Value) And Not IsDBNull(objRs("CreatedDateRangeMax").Value)
            If chkCreaDateRange.Checked Then
60:             dtpCreaFrom.Value = TimeZone.CurrentTimeZone.ToLocalTime(objRs("CreatedDateRangeMin").Value)
61:             dtpCreaTo.Value = TimeZone.CurrentTimeZone.ToLocalTime(objRs("CreatedDateRangeMax").Value)
            End If
            ' The AND/OR choice is read only when both date rules are on, because this check sits
            ' inside the creation-date branch.
            If chkLMD.Checked Then
                If objRs("IsAnd").Value Then
                    optAND.Checked = True
                Else : optOR.Checked = True
                End If
            End If
        End If

        ' The modified-date options load whenever that rule is on, whether or not the
        ' creation-date rule is on.
        If chkLMD.Checked Then
            chkLstImp.Checked = objRs("ModifiedDateLastImport").Value
            chkModWeek.Checked = objRs("ModifiedDateLastWeek").Value
            chkModMonth.Checked = objRs("ModifiedDateLastMonth").Value
            chkModDateRange.Checked = Not IsDBNull(objRs("ModifiedDateRangeMin").Value) And Not IsDBNull(objRs("ModifiedDateRangeMax").Value)
            If chkModDateRange.Checked Then
                dtModFrom.Value = TimeZone.CurrentTimeZone.ToLocalTime(objRs("ModifiedDateRangeMin").Value)
                dtModTo.Value = TimeZone.CurrentTimeZone.ToLocalTime(objRs("ModifiedDateRangeMax").Value)
            End If
        End If
        objRs.Close()
        objRs = Nothing
LoadConditions_End:
        Exit Sub
LoadConditions_Err:
        Log_Error(Me.Name, System.Reflection.MethodBase.GetCurrentMethod().Name, CStr(Err().Erl), CStr(Err().Number), Err().Description, "")
        Resume Next

    End Sub
#End Region
End Class
