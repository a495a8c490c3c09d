' Saves the in-memory settings of a scheduled task into several scheduler tables, one routine per
' table, with every row keyed by the task name. Each routine runs a "Where 1=2" query to open an
' empty, pessimistically locked recordset on its table, so no existing rows are read. It then
' appends one row for each entry of a module-level source: GobjNewLibraries, GobjItems,
' GCln_CharMap, the Header field lists, colColumn or ObjFileProp. Every routine writes through the
' connection the caller passes in. On an error it logs through Log_Error and returns False;
' otherwise it returns True.
Imports System
Imports Microsoft.VisualBasic
Imports ADODB
Imports System.Math
Imports System.IO
Imports System.IO.File
Imports System.Collections

Partial Module Functions

#Region " Constants & Variables "

#End Region

#Region " Scheduler "

#Region " Save Scheduler Task Definitions "

    ''' <summary>
    ''' Writes one tblSchNewLib row for each library in GobjNewLibraries. An empty collection writes
    ''' no rows and still returns True.
    ''' </summary>
    Private Function SaveTaskNewLibDet(ByRef AObjCn As Object, ByVal AStrTaskName As String)
        On Error GoTo ErrHandler
        Dim objNL As DataDefinitions.NewLibrary
        ' Late-bound, so field access such as ObjRst("NL_Name").value is resolved at run time
        ' against the ADODB recordset.
        Dim ObjRst As Object
1:      ObjRst = OpenRecordSet("Select * from tblSchNewLib Where 1=2", AObjCn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic, False)
2:      For Each objNL In GobjNewLibraries
3:          ObjRst.AddNew()
4:          ObjRst("Sch_TaskName").value = AStrTaskName
5:          ObjRst("NL_Name").value = objNL.Name
6:          ObjRst("NL_Path").value = objNL.Path
7:          ObjRst("NL_Type").value = Val(objNL.Type)
8:          ObjRst.Update()
        Next
9:      ObjRst.Close()
10:     ObjRst = Nothing
        ' Reached only after every row has been added and the recordset closed.
        Return True
ErrHandler:
        ' Err.Erl gives the numeric label of the statement that failed, which tells whether the
        ' open, one AddNew/Update or the Close raised the error.
        Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, "")
        Return False
    End Function

    ''' <summary>
    ''' Writes one tblSchImportDetails row for each item in GobjItems, storing its source path,
    ''' destination and library name.
    ''' </summary>
    Private Function SaveTaskImportDetails(ByRef AObjCn As Object, ByVal AStrTaskName As String, ByVal ABlnIsCondImport As Boolean)
        On Error GoTo ErrHandler
        Dim objitem As DataDefinitions.Item
        Dim ObjRst As Object
1:      ObjRst = OpenRecordSet("Select * from tblSchImportDetails Where 1=2", AObjCn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic, False)
2:      For Each objitem In GobjItems
3:          ObjRst.AddNew()
4:          ObjRst("Sch_TaskName").value = AStrTaskName
5:          ObjRst("I_Path").value = objitem.Path
6:          ObjRst("I_Dest").value = objitem.Destination
7:          ObjRst("I_LibName").value = objitem.LibraryName
9:          ObjRst.Update()
        Next
10:     ObjRst.Close()
11:     ObjRst = Nothing
        ' An empty GobjItems still returns True with no rows written.
        Return True
ErrHandler:
        Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, "")
        Return False
    End Function

    ''' <summary>
    ''' Reads GCln_CharMap as consecutive pairs, where each odd position holds an invalid character
    ''' and the position after it holds its replacement. With Count = 6, intCount takes 1, 3 and 5,
    ''' so Cm_Index becomes (1+1)/2 = 1, then 2, then 3. An odd Count makes the last pass read
    ''' Item(Count + 1), which raises an error and sends control to the handler.
    ''' </summary>
    Private Function SaveTaskCharMap(ByRef AObjCn As Object, ByVal AStrTaskName As String)
        On Error GoTo ErrHandler
        Dim intCount As Integer
        Dim ObjRst As Object
1:      ObjRst = OpenRecordSet("Select * from tblSchCharMap Where 1=2", AObjCn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic, False)
2:      For intCount = 1 To GCln_CharMap.Count Step 2
3:          ObjRst.AddNew()
4:          ObjRst("Sch_TaskName").Value = AStrTaskName
5:          ObjRst("Cm_Index").Value = (intCount + 1) / 2
6:          ObjRst("Cm_Invalid").Value = GCln_CharMap.Item(intCount)
7:          ObjRst("Cm_Assigned").Value = GCln_CharMap.Item(intCount + 1)
8:          ObjRst.Update()
9:      Next
10:     ObjRst.Close()
11:     ObjRst = Nothing
        Return True
ErrHandler:
        Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, "")
        ' Releases the recordset opened before the failure.
        CloseRecordSet(ObjRst)
        Return False
    End Function

    ''' <summary>
    ''' Treats Header's FieldNames, AccessField, DataTypes, Mandatory and OptValues as parallel
    ''' 1-based collections. Position N in each describes the same field, so every list needs at
    ''' least FieldNames.Count items.
    ''' </summary>
    Private Function SaveTaskMetaData(ByRef AObjCn As Object, ByVal AStrTaskName As String)
        On Error GoTo ErrHandler
        Dim intCount As Integer
        ' The early return on a Nothing FieldNames means no table is opened when no metadata
        ' fields are defined.
        Dim ObjRst As Object
        'If there are no metadata fields defined, then return
1:      If IsNothing(Header.FieldNames) Then Return True
2:      ObjRst = OpenRecordSet("Select * from tblSchMetaData Where 1=2", AObjCn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic, False)
3:      For intCount = 1 To Header.FieldNames.Count
4:          ObjRst.AddNew()
5:          ObjRst("Sch_TaskName").value = AStrTaskName
6:          ObjRst("M_Name").value = Header.FieldNames.Item(intCount)
7:          ObjRst("M_Access").value = Header.AccessField.Item(intCount)
8:          ObjRst("M_Type").value = Header.DataTypes.Item(intCount)
9:          ObjRst("M_Mand").value = Header.Mandatory.Item(intCount)
10:         ObjRst("M_OptionalVal").value = Header.OptValues.Item(intCount)
11:         ObjRst.Update()
        Next
12:     ObjRst.Close()
13:     ObjRst = Nothing
        Return True
ErrHandler:
        ' A short parallel list raises on Item(intCount) and arrives here after some rows may
        ' already have been updated.
        Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, "")
        CloseRecordSet(ObjRst)
        Return False
    End Function

    ''' <summary>
    ''' Writes one tblAddCol row for each entry in colColumn. The key is stored as the column name,
    ''' and the entry's Value is read late-bound for its description, limits, formulas, formats and
    ''' flags.
    ''' </summary>
    Private Function SaveTaskOptionalValues(ByRef AObjCn As Object, ByVal AStrTaskName As String)
        On Error GoTo ErrHandler
        ' This returns True without touching colColumn whenever Header.FieldNames is Nothing.
        If IsNothing(Header.FieldNames) Then Return True
        Dim itm As DictionaryEntry
        Dim ObjRst As Object
1:      ObjRst = OpenRecordSet("Select * from tblAddCol Where 1=2", AObjCn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic, False)
2:      For Each itm In colColumn
3:          ObjRst.AddNew()
4:          ObjRst("Sch_TaskName").value = AStrTaskName
5:          ObjRst("AC_COlName").value = itm.Key.ToString
6:          ObjRst("AC_Description").value = itm.Value.Description
7:          ObjRst("AC_MinimumValue").value = itm.Value.MinimumValue
8:          ObjRst("AC_MaximumValue").value = itm.Value.MaximumValue
9:          ObjRst("AC_DefaultFormula").value = itm.Value.DefaultFormula
10:         ObjRst("AC_DefaultValue").value = itm.Value.DefaultValue
11:         ObjRst("AC_Choice").value = itm.Value.Choice
12:         ObjRst("AC_Formula").value = itm.Value.Formula
13:         ObjRst("AC_OutputType").value = itm.Value.OutputType
14:         ObjRst("AC_DisplayFormat").value = itm.Value.DisplayFormat
15:         ObjRst("AC_FldFormat").value = itm.Value.FldFormat
16:         ObjRst("AC_CalculatedValue").value = itm.Value.CalculatedValue
17:         ObjRst("AC_AddToView").value = itm.Value.AddToView
18:         ObjRst.Update()
        Next
19:     ObjRst.Close()
20:     ObjRst = Nothing
        Return True
ErrHandler:
        Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, "")
        Return False
    End Function

#End Region

#Region " Save Scheduler Task File Properties "

    ''************************************************************************************************************
    ''Function Name     :   SaveTaskFileProperties
    ''Function Purpose  :   This function handles all the details for saving the file properties collection
    ''                      to the scheduler tables
    ''************************************************************************************************************

    Private Function SaveTaskFileProperties(ByRef AObjCn As Object, ByVal AStrTaskName As String)
        ' Writes one tblSchFileProp row for each DocKITFileProperties entry in ObjFileProp,
        ' storing its property name, SPName, data type and mandatory and custom flags.
        On Error GoTo ErrHandler
        Dim FileProp As DataDefinitions.DocKITFileProperties
        ' Nothing in ObjFileProp is treated as no file properties, and the function returns True
        ' before opening the table.
        Dim ObjRst As Object
1:      If IsNothing(ObjFileProp) Then Return True
2:      ObjRst = OpenRecordSet("Select * from tblSchFileProp Where 1=2", AObjCn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockPessimistic, False)
3:      For Each FileProp In ObjFileProp
4:          ObjRst.AddNew()
5:          ObjRst("Sch_TaskName").value = AStrTaskName
6:          ObjRst("M_Name").value = FileProp.PropertyName
7:          ObjRst("M_SPName").value = FileProp.SPName
8:          ObjRst("M_Type").value = FileProp.DataType
9:          ObjRst("M_Mand").value = FileProp.IsMandatory
10:         ObjRst("M_IsCustom").value = FileProp.IsCustom
11:         ObjRst.Update()
        Next
12:     ObjRst.Close()
13:     ObjRst = Nothing
        Return True
ErrHandler:
        ' The error is logged under the method's own name, so each save routine can be identified
        ' in the log.
        Log_Error(Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, "")
        Return False
    End Function

#End Region

#End Region

End Module
