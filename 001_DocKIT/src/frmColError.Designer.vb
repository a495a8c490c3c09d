<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmColError
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    Public WithEvents flxCols As AxVSFlex7.AxVSFlexGrid
    Friend WithEvents CmdOk As System.Windows.Forms.Button
    Friend WithEvents LblTitle As System.Windows.Forms.Label
    Friend WithEvents PnlButtons As System.Windows.Forms.Panel
    Friend WithEvents LblClose As System.Windows.Forms.Label
    Friend WithEvents LblNote As System.Windows.Forms.Label
    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmColError))
        Me.LblTitle = New System.Windows.Forms.Label
        Me.flxCols = New AxVSFlex7.AxVSFlexGrid
        Me.PnlButtons = New System.Windows.Forms.Panel
        Me.LblClose = New System.Windows.Forms.Label
        Me.CmdOk = New System.Windows.Forms.Button
        Me.LblNote = New System.Windows.Forms.Label
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox
        CType(Me.flxCols, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnlButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'LblTitle
        '
        Me.LblTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.LblTitle.Location = New System.Drawing.Point(0, 0)
        Me.LblTitle.Name = "LblTitle"
        Me.LblTitle.Size = New System.Drawing.Size(628, 18)
        Me.LblTitle.TabIndex = 2
        Me.LblTitle.Text = "DocKIT is unable to proceed with the import due to the error(s) given below."
        Me.LblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'flxCols
        '
        Me.flxCols.DataSource = Nothing
        Me.flxCols.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flxCols.Location = New System.Drawing.Point(0, 18)
        Me.flxCols.Name = "flxCols"
        Me.flxCols.OcxState = CType(resources.GetObject("flxCols.OcxState"), System.Windows.Forms.AxHost.State)
        Me.flxCols.Size = New System.Drawing.Size(628, 220)
        Me.flxCols.TabIndex = 34
        '
        'PnlButtons
        '
        Me.PnlButtons.Controls.Add(Me.LblClose)
        Me.PnlButtons.Controls.Add(Me.CmdOk)
        Me.PnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PnlButtons.DockPadding.Left = 2
        Me.PnlButtons.DockPadding.Top = 4
        Me.PnlButtons.Location = New System.Drawing.Point(0, 312)
        Me.PnlButtons.Name = "PnlButtons"
        Me.PnlButtons.Size = New System.Drawing.Size(628, 27)
        Me.PnlButtons.TabIndex = 35
        '
        'LblClose
        '
        Me.LblClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LblClose.AutoSize = True
        Me.LblClose.Location = New System.Drawing.Point(4, 7)
        Me.LblClose.Name = "LblClose"
        Me.LblClose.Size = New System.Drawing.Size(157, 16)
        Me.LblClose.TabIndex = 39
        Me.LblClose.Text = "Click Close button to continue."
        '
        'CmdOk
        '
        Me.CmdOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdOk.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CmdOk.Location = New System.Drawing.Point(550, 1)
        Me.CmdOk.Name = "CmdOk"
        Me.CmdOk.Size = New System.Drawing.Size(78, 25)
        Me.CmdOk.TabIndex = 0
        Me.CmdOk.Text = "&Close"
        '
        'LblNote
        '
        Me.LblNote.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.LblNote.Location = New System.Drawing.Point(0, 238)
        Me.LblNote.Name = "LblNote"
        Me.LblNote.Size = New System.Drawing.Size(628, 74)
        Me.LblNote.TabIndex = 39
        Me.LblNote.Text = "Verify the following:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "    * Data type is" & _
            " same for all libraries in the current import session" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "    * Lookup fie" & _
            "ld(s) refers to an existing list and column reference" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "    * " & _
            "Column is not read-only in a library" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "    * The metadata file" & _
            " does not include any computed columns"
        Me.LblNote.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'RichTextBox1
        '
        Me.RichTextBox1.Location = New System.Drawing.Point(342, 252)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.Size = New System.Drawing.Size(198, 48)
        Me.RichTextBox1.TabIndex = 0
        Me.RichTextBox1.Text = ""
        '
        'frmColError
        '
        Me.AcceptButton = Me.CmdOk
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.CmdOk
        Me.ClientSize = New System.Drawing.Size(628, 339)
        Me.Controls.Add(Me.flxCols)
        Me.Controls.Add(Me.LblNote)
        Me.Controls.Add(Me.PnlButtons)
        Me.Controls.Add(Me.LblTitle)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmColError"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Issues in metadata columns"
        CType(Me.flxCols, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnlButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
