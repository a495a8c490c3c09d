Option Strict Off
Option Explicit On
Imports Microsoft.Win32
Imports XMLFileFunctions
Imports XMLFileDefs
Imports System.ServiceProcess
Imports System.Management
Imports System.DirectoryServices

Partial Public Class frmCondImportSet
    Inherits System.Windows.Forms.Form

    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents dtModFrom As System.Windows.Forms.DateTimePicker
    Public WithEvents cmdOk As System.Windows.Forms.Button
    ''' <summary>
    ''' A compatibility control array. Handlers for its members receive the member index rather than
    ''' one handler per checkbox, so index order matters to any code that walks it.
    ''' </summary>
    Public WithEvents chkday As Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents Label8 As System.Windows.Forms.Label
    ''' <summary>
    ''' This is an ActiveX host, so the VSFlexGrid COM control must be registered on the machine.
    ''' Otherwise creating the form fails before any of its own code runs.
    ''' </summary>
    Public WithEvents vsSummary As AxVSFlex7.AxVSFlexGrid
    Public WithEvents cmdImportSettings As System.Windows.Forms.Button
    Public WithEvents Rules As System.Windows.Forms.TabPage
    Public WithEvents Label30 As System.Windows.Forms.Label
    Public WithEvents txtTaskName As System.Windows.Forms.TextBox
    Public WithEvents cmdDest As System.Windows.Forms.Button
    Public WithEvents Label29 As System.Windows.Forms.Label
    Public WithEvents dtpCreaFrom As System.Windows.Forms.DateTimePicker
    Public WithEvents Label28 As System.Windows.Forms.Label
    Public WithEvents lstSource As System.Windows.Forms.ListBox
    Public WithEvents cmdImpSet As System.Windows.Forms.Button
    Public WithEvents txtDest As System.Windows.Forms.TextBox
    Public WithEvents lblSelected As System.Windows.Forms.TextBox
    Public WithEvents UDWeek As System.Windows.Forms.NumericUpDown
    Public WithEvents _chkday_2 As System.Windows.Forms.CheckBox
    Public WithEvents _chkday_3 As System.Windows.Forms.CheckBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' Shared fields hold one value for the whole application domain, not one per open form.
    ''' </summary>
    Private Shared m_vb6FormDefInstance As frmCondImportSet
    Private Shared m_InitializingDefInstance As Boolean

    Public MBlnIsCreate As Boolean
    Public MStrTaskName As String
    ''' <summary>
    ''' Declared As Object, so with Option Strict Off every member call on it is late-bound. A
    ''' misspelled or missing member fails only at run time, not at compile time.
    ''' </summary>
    Public LObjScheduler As Object    'for Adding task(vObjScheduler) and Updating Task
    ''' <summary>
    ''' These three start as empty strings rather than Nothing, so concatenating them or reading
    ''' Length before the caller assigns them does not fail.
    ''' </summary>
    Public strFolderUrl As String = ""
    Public strLibName As String = ""
    Public MstrLibinternalName As String = ""

    ''' <summary>
    ''' InitializeComponent must run first, because the pickers are Nothing until it creates them.
    ''' DateAdd keeps the time of day: at 14:30 on day 10, both From pickers get 14:30 on day 3. The
    ''' To pickers keep their designer values. Each assigned value has to lie within the picker's
    ''' MinDate to MaxDate range, or the assignment throws ArgumentOutOfRangeException.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' the modified date range is last 7 days by default for DateRange option of Modified Date
        dtModFrom.Value = DateAdd(DateInterval.Day, -7, Now)
        ' the created date range is last 7 days by default for DateRange option of Creation Date
        dtpCreaFrom.Value = DateAdd(DateInterval.Day, -7, Now)

    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are released only on an explicit Dispose. On the finalizer path (disposing
        ' False) they are left alone, because they may already have been finalized.
        If disposing Then
            ' The container can be Nothing when the form holds no non-visual components, so it is
            ' checked before use.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base form is disposed last, after the components it hosts, and it is called on both
        ' paths.
        MyBase.Dispose(disposing)
    End Sub
End Class
