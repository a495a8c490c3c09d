<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEdit
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents cmdNoChange As System.Windows.Forms.Button
    Friend WithEvents cmdChange As System.Windows.Forms.Button
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents lvSiteGroup As System.Windows.Forms.ListView
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents chkSelect As System.Windows.Forms.CheckBox
    Friend WithEvents lblHelp As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cmdNoChange = New System.Windows.Forms.Button
        Me.cmdChange = New System.Windows.Forms.Button
        Me.lvSiteGroup = New System.Windows.Forms.ListView
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.lblName = New System.Windows.Forms.Label
        Me.chkSelect = New System.Windows.Forms.CheckBox
        Me.lblHelp = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdNoChange
        '
        Me.cmdNoChange.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdNoChange.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdNoChange.Location = New System.Drawing.Point(278, 4)
        Me.cmdNoChange.Name = "cmdNoChange"
        Me.cmdNoChange.Size = New System.Drawing.Size(60, 23)
        Me.cmdNoChange.TabIndex = 37
        Me.cmdNoChange.Text = "&Cancel"
        '
        'cmdChange
        '
        Me.cmdChange.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdChange.Location = New System.Drawing.Point(218, 4)
        Me.cmdChange.Name = "cmdChange"
        Me.cmdChange.Size = New System.Drawing.Size(60, 23)
        Me.cmdChange.TabIndex = 36
        Me.cmdChange.Text = "&OK"
        '
        'lvSiteGroup
        '
        Me.lvSiteGroup.CheckBoxes = True
        Me.lvSiteGroup.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader3})
        Me.lvSiteGroup.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvSiteGroup.HideSelection = False
        Me.lvSiteGroup.Location = New System.Drawing.Point(0, 40)
        Me.lvSiteGroup.Name = "lvSiteGroup"
        Me.lvSiteGroup.Size = New System.Drawing.Size(340, 295)
        Me.lvSiteGroup.TabIndex = 35
        Me.lvSiteGroup.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Site Groups"
        Me.ColumnHeader3.Width = 320
        '
        'lblName
        '
        Me.lblName.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblName.Location = New System.Drawing.Point(0, 16)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(340, 24)
        Me.lblName.TabIndex = 38
        Me.lblName.Text = "-"
        '
        'chkSelect
        '
        Me.chkSelect.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkSelect.Location = New System.Drawing.Point(4, 4)
        Me.chkSelect.Name = "chkSelect"
        Me.chkSelect.TabIndex = 39
        Me.chkSelect.Text = "Select All"
        '
        'lblHelp
        '
        Me.lblHelp.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblHelp.Location = New System.Drawing.Point(0, 0)
        Me.lblHelp.Name = "lblHelp"
        Me.lblHelp.Size = New System.Drawing.Size(340, 16)
        Me.lblHelp.TabIndex = 40
        Me.lblHelp.Text = "-"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.cmdNoChange)
        Me.Panel1.Controls.Add(Me.cmdChange)
        Me.Panel1.Controls.Add(Me.chkSelect)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 335)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(340, 30)
        Me.Panel1.TabIndex = 41
        '
        'frmEdit
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.cmdNoChange
        Me.ClientSize = New System.Drawing.Size(340, 365)
        Me.Controls.Add(Me.lvSiteGroup)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.lblHelp)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmEdit"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Edit"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
