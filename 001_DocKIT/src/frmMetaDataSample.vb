' Shows users sample metadata input. On load, a list view is filled with one row per field type,
' giving the type, its rule and a sample value. Prepare shows either a text box of quoted CSV text
' or a grid, depending on its flag. It builds both views from the same comma-separated rows by
' calling AddDetails once per row, header first. Errors in AddDetails and Prepare are passed to
' Log_Error with the numbered label of the line that failed.
Option Strict Off
Option Explicit On

Imports VSFlex7
Public Class frmMetaDataSample
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Each item's text is the field type, its first subitem is the rule and its second is the
    ''' sample. On Error Resume Next skips only a failing statement, so later rows are still added.
    ''' </summary>
    Private Sub frmMetaDataSample_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error Resume Next

        Dim lobjListViewItem As ListViewItem

        lobjListViewItem = New ListViewItem("Single line of text")
        lobjListViewItem.SubItems.Add("Value should not exceed 255 characters.")
        lobjListViewItem.SubItems.Add("Sample Text")
        lstDataDesc.Items.Add(lobjListViewItem)

        lobjListViewItem = New ListViewItem("Multiple lines of text")
        lobjListViewItem.SubItems.Add("Value can be of any number of characters.")
        lobjListViewItem.SubItems.Add("This is the sample Text which can be given in metadata file during import.")
        lstDataDesc.Items.Add(lobjListViewItem)

        lobjListViewItem = New ListViewItem("Choice (Drop-Down Menu/Radio Buttons)")
        lobjListViewItem.SubItems.Add("Value can be choose from a set of selections that has been provided. You can specify a value which does not include ';' in the metadata file.")
        lobjListViewItem.SubItems.Add("Choice1")
        lstDataDesc.Items.Add(lobjListViewItem)

        lobjListViewItem = New ListViewItem("Choice (Checkboxes)")
        lobjListViewItem.SubItems.Add("More than one value can be choose from a set of selections that has been provided. You can specify multiple values separated by ';' in the metadata file.")
        lobjListViewItem.SubItems.Add("Choice1;Choice2;Choice3")
        lstDataDesc.Items.Add(lobjListViewItem)

        lobjListViewItem = New ListViewItem("Number, Currency")
        lobjListViewItem.SubItems.Add("Any numeric value can be specified.")
        lobjListViewItem.SubItems.Add("121")
        lstDataDesc.Items.Add(lobjListViewItem)

        lobjListViewItem = New ListViewItem("Date and Time")
        lobjListViewItem.SubItems.Add("Date and Date with Time stamp can be provided.")
        lobjListViewItem.SubItems.Add("27/07/2004 (or) 27/07/2004 12:00:00AM")
        lstDataDesc.Items.Add(lobjListViewItem)

        lobjListViewItem = New ListViewItem("Lookup")
        lobjListViewItem.SubItems.Add("The reference list and reference column must be provided in the addition value form.")
        lobjListViewItem.SubItems.Add("For File name:- Shared Documents/sample.txt")
        lstDataDesc.Items.Add(lobjListViewItem)

        ' Blank type and rule columns make this row read as a second sample line for the Lookup
        ' entry above it.
        lobjListViewItem = New ListViewItem("")
        lobjListViewItem.SubItems.Add("")
        lobjListViewItem.SubItems.Add("For the Value you want to map:- Robert")
        lstDataDesc.Items.Add(lobjListViewItem)

        lobjListViewItem = New ListViewItem("Yes/No")
        lobjListViewItem.SubItems.Add("A Boolean type can be specified.")
        lobjListViewItem.SubItems.Add("True or False")
        lstDataDesc.Items.Add(lobjListViewItem)

        lobjListViewItem = New ListViewItem("Hyperlink or Picture")
        lobjListViewItem.SubItems.Add("A valid URL must be specified.")
        lobjListViewItem.SubItems.Add("http://ServerName/Sites/SiteName")
        lstDataDesc.Items.Add(lobjListViewItem)
    End Sub

    ''' <summary>
    ''' Appends one grid row and one CSV line. Fields are split on every comma with no quoting, so
    ''' empty fields are kept: "a,,b" gives three columns. Trailing spaces such as "200 " are also
    ''' kept.
    ''' </summary>
    Private Sub AddDetails(ByVal AStr_Info As String)
        On Error GoTo L0

1:      Dim i As Integer
        ' Late-bound Object, allowed by Option Strict Off, so Length and indexing resolve at run
        ' time on the String array from Split.
        Dim vntArr As Object
        vntArr = Split(AStr_Info, ",")
2:
3:      flxExcelFile.AddItem("")
4:      For i = 0 To vntArr.Length - 1
5:          TxtCSV.Text = TxtCSV.Text & """" & vntArr(i) & """"
6:          flxExcelFile.set_TextMatrix(flxExcelFile.Rows - 1, i, vntArr(i))
7:          If i <> vntArr.Length - 1 Then
                ' Commas go only between fields, so "Path,Department" becomes "Path","Department"
                ' with each field quoted.
                TxtCSV.Text = TxtCSV.Text & ","
            End If
8:      Next
9:      TxtCSV.Text = TxtCSV.Text & vbCrLf

        ' Stops the normal path from falling into the error handler.
        Exit Sub
L0:
        ' Err.Erl reports the last numeric label passed (1 to 9), which marks the step that
        ' failed.
        Log_Error(Me.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, CStr(Err.Erl), CStr(Err.Number), Err.Description, "")
    End Sub

    ''' <summary>
    ''' Clears both views before rebuilding, so repeated calls don't add rows twice. Both views are
    ''' filled even though only one is shown. Cols is set to 5 to match the five fields in each row.
    ''' Some rows leave fields empty to show blanks.
    ''' </summary>
    Public Sub Prepare(ByVal ABlnIsCSV As Boolean)
        On Error GoTo L0

        ' Gives "Sample CSV File" when the flag is True, otherwise "Sample Excel File".
        Me.Text = "Sample " & IIf(ABlnIsCSV, "CSV", "Excel") & " File"
        TxtCSV.Visible = ABlnIsCSV
        flxExcelFile.Visible = Not ABlnIsCSV

1:      TxtCSV.Text = ""
2:      flxExcelFile.Rows = 0
3:      flxExcelFile.Cols = 5
4:      AddDetails("Path,Department,Product Code,Bill Date,Amount")
5:      AddDetails("C:\Production\January Stock.doc,Packaging,PCK908,01/31/2002,200 ")
6:      AddDetails("C:\Production\April Stock.doc,Logistics,LOG28,04/30/2002,645 ")
7:      AddDetails("\\Management Server\Accounts\ABC Corp.xls,Finance,FIN556,07/16/2002,1005 ")
8:      AddDetails("\\Management Server\Accounts\Star Intl.doc,Marketing,MKT556,09/04/2002,54 ")
9:      AddDetails("\\Management Server\Accounts\Sun Intl.doc,Marketing,MKT556,09/04/2002,")
10:     AddDetails("\\Management Server\Accounts\Moon Intl.doc,Marketing,MKT556,,54 ")
11:     AddDetails("C:\Production\June Stock.doc,,,01/31/2002,200 ")

12:     With flxExcelFile
13:         .FixedRows = 1
14:         .Row = 0
            ' Setting FixedRows to 1 keeps the header row fixed. The loop then selects each column
            ' of row 0 so CellFontBold bolds every header cell. AutoSize runs last so column
            ' widths fit the finished text.
            Dim R As Integer
15:         For R = 0 To .Cols - 1
16:             .Col = R
17:             .CellFontBold = True
18:         Next R
19:         .AutoSize(0, .Cols - 1)
        End With

        ' Stops the normal path from falling into the error handler.
        Exit Sub
L0:
        Log_Error(Me.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, CStr(Err.Erl), CStr(Err.Number), Err.Description, "")
    End Sub
End Class
