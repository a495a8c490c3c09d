' Declares the public control fields for one part of a partial Windows Forms form class. Every
' field is WithEvents, so methods elsewhere in the class can attach to these controls' events
' through Handles clauses, and those handlers follow whatever control object is later assigned to
' the field. No controls are created here and no layout or values are set. Each field stays
' Nothing until other code assigns it, so anything that touches these fields must run after that
' assignment.
Partial Public Class frmCondImportSet
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "
    ''' <summary>
    ''' The _chkday_ controls are separate CheckBox fields, not an array, so code that wants to loop
    ''' over them must gather them into a collection itself.
    ''' </summary>
    Public WithEvents _chkday_4 As System.Windows.Forms.CheckBox
    Public WithEvents _chkday_5 As System.Windows.Forms.CheckBox
    Public WithEvents _chkday_6 As System.Windows.Forms.CheckBox
    Public WithEvents _chkday_0 As System.Windows.Forms.CheckBox
    Public WithEvents _chkday_1 As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' NumericUpDown.Value is a Decimal, so reading UDMin, UdDay or UDMonthDay as a whole number
    ''' needs an explicit conversion.
    ''' </summary>
    Public WithEvents UDMin As System.Windows.Forms.NumericUpDown
    Public WithEvents DtpOnce As System.Windows.Forms.DateTimePicker
    Public WithEvents UdDay As System.Windows.Forms.NumericUpDown
    Public WithEvents lblDays As System.Windows.Forms.Label
    Public WithEvents FraAdvanced As System.Windows.Forms.GroupBox
    Public WithEvents cboScheduleTask As System.Windows.Forms.ComboBox
    Public WithEvents cmdAdvanced As System.Windows.Forms.Button
    Public WithEvents lblStartTime As System.Windows.Forms.Label
    Public WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents cmdMonths As System.Windows.Forms.Button
    Public WithEvents OptDay As System.Windows.Forms.RadioButton
    Public WithEvents OptThe As System.Windows.Forms.RadioButton
    Public WithEvents cboWeek As System.Windows.Forms.ComboBox
    Public WithEvents cboday As System.Windows.Forms.ComboBox
    Public WithEvents UDMonthDay As System.Windows.Forms.NumericUpDown
    Public WithEvents chkCreationDate As System.Windows.Forms.CheckBox
    Public WithEvents PnlMod As System.Windows.Forms.Panel
    Public WithEvents chkLMD As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Declaring the TabPage fields below does not attach them to this TabControl; a page only
    ''' appears once it is added to the control's TabPages collection.
    ''' </summary>
    Public WithEvents tabSchSet As System.Windows.Forms.TabControl
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents cmdPassword As System.Windows.Forms.Button
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents cmdFilter As System.Windows.Forms.Button
    Public WithEvents Label17 As System.Windows.Forms.Label
    Public WithEvents txtRunAs As System.Windows.Forms.TextBox
    Public WithEvents tabTask As System.Windows.Forms.TabPage
    Public WithEvents tabSchedule As System.Windows.Forms.TabPage
    Public WithEvents tabRule As System.Windows.Forms.TabPage
    Public WithEvents tabSummary As System.Windows.Forms.TabPage
    Public WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Public WithEvents chkImport As System.Windows.Forms.CheckBox
    Public WithEvents cmdCancelGen As System.Windows.Forms.Button
    Public WithEvents cmdApply As System.Windows.Forms.Button
    Public WithEvents tabAction As System.Windows.Forms.TabPage
    Public WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Public WithEvents chkLstImp As System.Windows.Forms.CheckBox
    Public WithEvents chkModWeek As System.Windows.Forms.CheckBox
    Public WithEvents chkModMonth As System.Windows.Forms.CheckBox
    Public WithEvents chkModDateRange As System.Windows.Forms.CheckBox
    Public WithEvents chkCreaDateRange As System.Windows.Forms.CheckBox
    Public WithEvents chkCreaSince As System.Windows.Forms.CheckBox
    Public WithEvents chkCreaLstImp As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' A DateTimePicker's Value always holds a DateTime, so a picker on its own cannot express that
    ''' no date limit applies.
    ''' </summary>
    Public WithEvents dtpCreaTo As System.Windows.Forms.DateTimePicker
    Public WithEvents dtpSince As System.Windows.Forms.DateTimePicker
    Public WithEvents dtModTo As System.Windows.Forms.DateTimePicker
    Public WithEvents cmdMetaFilter As System.Windows.Forms.Button
    ''' <summary>
    ''' These two RadioButtons clear each other automatically only when they share a parent
    ''' container.
    ''' </summary>
    Public WithEvents optOR As System.Windows.Forms.RadioButton
    Public WithEvents optAND As System.Windows.Forms.RadioButton
    Public WithEvents pnlCreatedDate As System.Windows.Forms.Panel
    Public WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' The mutual exclusion of these five option buttons likewise depends on which container each
    ''' one is placed in.
    ''' </summary>
    Public WithEvents optAsNewVer As System.Windows.Forms.RadioButton
    Public WithEvents optLeaveAsIt As System.Windows.Forms.RadioButton
    Public WithEvents optNoOverwrite As System.Windows.Forms.RadioButton
    Public WithEvents optNewVersion As System.Windows.Forms.RadioButton
    Public WithEvents optOverWrite As System.Windows.Forms.RadioButton
    ''' <summary>
    ''' Disabling a GroupBox also disables every control placed inside it.
    ''' </summary>
    Public WithEvents grpNewVer As System.Windows.Forms.GroupBox
    Public WithEvents grpOtherUser As System.Windows.Forms.GroupBox
    Public WithEvents optOtherCancelCO As System.Windows.Forms.RadioButton
#End Region

End Class
