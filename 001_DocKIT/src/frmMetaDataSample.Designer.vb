Partial Class frmMetaDataSample
#Region "Windows Form Designer generated code "
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmMetaDataSample))
        Me.cmdClose = New System.Windows.Forms.Button
        Me.flxExcelFile = New AxVSFlex7.AxVSFlexGrid
        Me.lstDataDesc = New System.Windows.Forms.ListView
        Me.colType = New System.Windows.Forms.ColumnHeader
        Me.colDesc = New System.Windows.Forms.ColumnHeader
        Me.colExample = New System.Windows.Forms.ColumnHeader
        Me.Label1 = New System.Windows.Forms.Label
        Me.LblTitle = New System.Windows.Forms.Label
        Me.lbTooltip = New System.Windows.Forms.Label
        Me.TxtCSV = New System.Windows.Forms.TextBox
        CType(Me.flxExcelFile, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdClose
        '
        Me.cmdClose.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right)
        Me.cmdClose.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdClose.Location = New System.Drawing.Point(395, 419)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdClose.Size = New System.Drawing.Size(75, 25)
        Me.cmdClose.TabIndex = 5
        Me.cmdClose.Text = "&Close"
        '
        'flxExcelFile
        '
        Me.flxExcelFile.DataSource = Nothing
        Me.flxExcelFile.Location = New System.Drawing.Point(2, 264)
        Me.flxExcelFile.Name = "flxExcelFile"
        Me.flxExcelFile.OcxState = CType(resources.GetObject("flxExcelFile.OcxState"), System.Windows.Forms.AxHost.State)
        Me.flxExcelFile.Size = New System.Drawing.Size(470, 149)
        Me.flxExcelFile.TabIndex = 4
        '
        'lstDataDesc
        '
        Me.lstDataDesc.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colType, Me.colDesc, Me.colExample})
        Me.lstDataDesc.Location = New System.Drawing.Point(1, 21)
        Me.lstDataDesc.Name = "lstDataDesc"
        Me.lstDataDesc.Size = New System.Drawing.Size(472, 216)
        Me.lstDataDesc.TabIndex = 1
        Me.lstDataDesc.View = System.Windows.Forms.View.Details
        '
        'colType
        '
        Me.colType.Text = "Data Types"
        Me.colType.Width = 113
        '
        'colDesc
        '
        Me.colDesc.Text = "Description"
        Me.colDesc.Width = 231
        '
        'colExample
        '
        Me.colExample.Text = "Example"
        Me.colExample.Width = 123
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(0, 245)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(66, 16)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Sample File"
        '
        'LblTitle
        '
        Me.LblTitle.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.LblTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblTitle.Location = New System.Drawing.Point(0, 1)
        Me.LblTitle.Name = "LblTitle"
        Me.LblTitle.Size = New System.Drawing.Size(152, 17)
        Me.LblTitle.TabIndex = 0
        Me.LblTitle.Text = "Metadata Description"
        '
        'lbTooltip
        '
        Me.lbTooltip.AutoSize = True
        Me.lbTooltip.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lbTooltip.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbTooltip.Cursor = System.Windows.Forms.Cursors.Default
        Me.lbTooltip.Location = New System.Drawing.Point(8, 0)
        Me.lbTooltip.Name = "lbTooltip"
        Me.lbTooltip.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lbTooltip.Size = New System.Drawing.Size(40, 19)
        Me.lbTooltip.TabIndex = 9
        Me.lbTooltip.Text = "Label1"
        Me.lbTooltip.Visible = False
        '
        'TxtCSV
        '
        Me.TxtCSV.AcceptsReturn = True
        Me.TxtCSV.AutoSize = False
        Me.TxtCSV.BackColor = System.Drawing.SystemColors.Window
        Me.TxtCSV.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtCSV.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtCSV.Location = New System.Drawing.Point(2, 264)
        Me.TxtCSV.MaxLength = 0
        Me.TxtCSV.Multiline = True
        Me.TxtCSV.Name = "TxtCSV"
        Me.TxtCSV.ReadOnly = True
        Me.TxtCSV.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtCSV.Size = New System.Drawing.Size(470, 149)
        Me.TxtCSV.TabIndex = 3
        Me.TxtCSV.TabStop = False
        Me.TxtCSV.Text = """Path"",""Department"",""Product Code"",""Bill Date"",""Amount""" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & """C:\Production\January" & _
        " Stock.doc"",""Packaging"",""PCK908"",""01/31/2002"",""200""" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & """C:\Production\April St" & _
        "ock.doc"",""Logistics"",""LOG28"",""04/30/2002"",""645""" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & """\\Managem" & _
        "ent Server\Accounts\ABC Corp.xls"",""Production"",""KLO90"",""03/05/2004"",""999"""
        Me.TxtCSV.WordWrap = False
        '
        'frmMetaDataSample
        '
        Me.AcceptButton = Me.cmdClose
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.cmdClose
        Me.ClientSize = New System.Drawing.Size(474, 447)
        Me.Controls.Add(Me.LblTitle)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lstDataDesc)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.TxtCSV)
        Me.Controls.Add(Me.flxExcelFile)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMetaDataSample"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Sample Excel File"
        Me.TopMost = True
        CType(Me.flxExcelFile, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents cmdClose As System.Windows.Forms.Button
    Public WithEvents TxtCSV As System.Windows.Forms.TextBox
    Public WithEvents lbTooltip As System.Windows.Forms.Label
    Friend WithEvents lstDataDesc As System.Windows.Forms.ListView
    Friend WithEvents colType As System.Windows.Forms.ColumnHeader
    Friend WithEvents colDesc As System.Windows.Forms.ColumnHeader
    Friend WithEvents LblTitle As System.Windows.Forms.Label
    Friend WithEvents colExample As System.Windows.Forms.ColumnHeader
    Public WithEvents flxExcelFile As AxVSFlex7.AxVSFlexGrid
End Class
