' Holds process-wide state for an import run: continue and cancel flags, the import thread, start
' and end times and a scheduled-run flag. It also holds fixed text labels for SharePoint column
' types.
Imports System.Threading

Module modVariables
    ''' <summary>
    ''' The initial values describe a run that has not been stopped: continue is True and cancelled
    ''' is False.
    ''' </summary>
    Public blnContinue As Boolean = True
    Public BlnIsCancelled As Boolean = False
    Public thdImport As Thread
    Public DtStartTime As DateTime
    Public DtEndTime As DateTime

    Friend Const GCText As String = "Single line of text"
    Friend Const GCNote As String = "Multiple lines of text"
    Friend Const GCSingleChoice As String = "Choice (Drop-Down Menu/Radio Buttons)"
    Friend Const GCMultiChoice As String = "Choice (Checkboxes)"
    Friend Const GCNumber As String = "Number"
    Friend Const GCCurrency As String = "Currency"
    Friend Const GCDate As String = "Date and Time"
    Friend Const GCFileLookup As String = "Lookup (File-Name Reference)"
    Friend Const GCColumnLookup As String = "Lookup (Column Value Reference)"
    Friend Const GCBool As String = "Yes/No"
    Friend Const GCURL As String = "Hyperlink or Picture"
    Friend Const GCUser As String = "Lookup (User Information)"

    Public Bln_IsSchExe As Boolean = False
End Module
