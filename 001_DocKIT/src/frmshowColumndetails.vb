' Fills the form's list view with the columns of a SharePoint list, one row per field giving its
' title, a type text from FromSPSType and whether it is required. Prepare only adds rows and never
' clears them, so each call appends to what is already listed.
Option Strict On
Option Explicit On
Imports Microsoft.SharePoint

Public Class frmshowColumndetails
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Public Sub Prepare(ByVal ASPList As SPList)
        On Error GoTo L0
        LblLibrary.Text = ASPList.Title
        Dim oSPFields As SPFieldCollection = ASPList.Fields
        For Each oSPField As SPField In oSPFields
            With oSPField
                ' Leaves out hidden fields, fields from the base type and fields that cannot be
                ' reordered, so only the list's own arrangeable columns are shown.
                If Not .Hidden And Not .FromBaseType And .Reorderable Then
                    Dim Lstitem As ListViewItem
                    Lstitem = ListView1.Items.Add(.Title)
                    Lstitem.SubItems.Add(FromSPSType(.Type))
                    Lstitem.SubItems.Add(.Required.ToString)
                End If
            End With
        Next
        oSPFields = Nothing
        Exit Sub
L0:
        Call Log_Error(Me.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, CStr(Err.Erl), CStr(Err.Number), Err.Description, "")
        ' Resume Next carries on after the failing statement, so one bad field is logged and
        ' skipped without stopping the rest of the list.
        Resume Next
    End Sub

End Class
