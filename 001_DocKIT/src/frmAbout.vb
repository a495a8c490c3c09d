Public Class frmAbout
    Inherits System.Windows.Forms.Form

    Sub New()
        MyBase.New()

        '    ***************************
        '    *   This call is required *
        '    ***************************

        InitializeComponent()

    End Sub

    ''' <summary>
    ''' At startup the close button becomes a bold "&amp;Start" button, but only while the
    ''' evaluation period is unexpired and a non-blank license type exists. Otherwise it keeps its
    ''' designer text, and loadAtStartup itself is never read.
    ''' </summary>
    Sub New(ByVal loadAtStartup As Boolean)
        Me.New()
        If ThisApp.IsEvalPeriodExpired = False _
            And Not (ThisApp.LicenseType Is Nothing OrElse ThisApp.LicenseType.Trim() = "") Then
            CmdClose.Text = "&Start"
            CmdClose.Font = New System.Drawing.Font(Font, FontStyle.Bold)
        End If
    End Sub

    Private Sub CmdUpgrade_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdUpgrade.Click
        ' The Tag is set only in LoadEvalDetails' licensed and evaluation-copy branches. In the
        ' other branches it keeps its designer value.
        Functions.OpenDocument(CmdUpgrade.Tag)
    End Sub

    Private Sub CmdLicence_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdLicence.Click
        ' With no license file the click does nothing. LoadEvalDetails also disables this button
        ' in that case, so this check only matters if the file vanishes afterwards.
        If IO.File.Exists(ThisApp.Path & "License.txt") = False Then
            Exit Sub
        End If

        ' A new instance is reduced to just the text box at a fixed 499 by 336 size, giving a
        ' plain modal viewer. The current form is left untouched.
        With New frmAbout
            .PanImg.Visible = False
            .LblProduct.Visible = False
            .Sep1.Visible = False
            .Sep2.Visible = False
            .PanCopyRight.Visible = False
            .PanLicenseAgreement.Visible = False
            .CmdUpgrade.Visible = False
            .CmdRegister.Visible = False
            .Size = New System.Drawing.Size(499, 336)
            .TxtLicense.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
            .TxtLicense.BackColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.Window)
            Dim textReader As IO.StreamReader = IO.File.OpenText(ThisApp.Path & "License.txt")
            .TxtLicense.Text = textReader.ReadToEnd
            textReader.Close()
            .Text = "License Agreement"
            .TxtLicense.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.Vertical
            .ShowDialog()
        End With
    End Sub
    Private Sub CmdRegister_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdRegister.Click
        ' CheckEval(True) must run first, because LoadEvalDetails reads the license state it
        ' leaves behind.
        CheckEval(True)
        LoadEvalDetails()

    End Sub

    ''' <summary>
    ''' TxtLicense is cleared first, so each call rebuilds the text from scratch. Each piece is
    ''' appended through SelectedText with SelectionFont and SelectionColor set just before it;
    ''' reordering those steps would restyle the wrong piece.
    ''' </summary>
    Sub LoadEvalDetails()
        frmMan.Text = ThisApp.FullName & " (" & ThisApp.ShortName & ") v" & ThisApp.Version
        ' Any EvalType other than corporate or full marks the main window title as an evaluation
        ' version.
        If ThisApp.EvalType <> FENNODEXEvalType.FENNODEXEvalTypeCorporate And ThisApp.EvalType <> FENNODEXEvalType.FENNODEXEvalTypeFull Then
            frmMan.Text = frmMan.Text & " (Evaluation Version)"
        End If
        Me.Text = "About " & ThisApp.ShortName
        LblProduct.Text = ThisApp.FullName & vbCrLf & "Version: " & ThisApp.Version

        LblCopyRight.Text = ThisApp.CopyRight & vbCrLf & "Email: support@pelvera.example   Web: www.pelvera.example"

        Dim msg As String = ""
        Dim f As Font
        Dim normalFont As Font = CmdLicence.Font
        f = New Font(normalFont, FontStyle.Bold)
        TxtLicense.Text = ""

        ' The branches are tested in order: blank license type first, then an expired period
        ' whatever the type, then the three named license types, then the evaluation copy. Any
        ' other type falls through to the final Else, which shows the same message as a blank
        ' type.
        If ThisApp.LicenseType Is Nothing OrElse ThisApp.LicenseType.Trim() = "" Then
            TxtLicense.SelectionColor = Color.FromKnownColor(KnownColor.ControlText)
            TxtLicense.SelectedText = "Unable to retrieve license information from the license files." & vbNewLine & vbNewLine
            TxtLicense.SelectedText = "Please uninstall and reinstall the application or contact technical support at support@pelvera.example with the product name and version for more information."
        ElseIf ThisApp.IsEvalPeriodExpired Then
            TxtLicense.Text = ""
            If ThisApp.LicenseType.Trim() <> "" Then
                Dim msg1 As String = "Your " & ThisApp.LicenseDisplayName & " has expired."
                TxtLicense.SelectionFont = f
                TxtLicense.SelectionColor = Color.Red
                TxtLicense.SelectedText = msg1
                msg1 = vbNewLine & vbNewLine & "Please purchase the product to continue using the software by clicking the 'Purchase' button." & vbNewLine & vbNewLine
                msg1 = msg1 & "Click 'Activate' button to activate the product if you have the valid license."
                ' The style is reset to normal before the instructions, so only the expiry
                ' sentence stays bold red.
                TxtLicense.SelectionFont = normalFont
                TxtLicense.SelectionColor = Color.FromKnownColor(KnownColor.ControlText)
                TxtLicense.SelectedText = msg1
            End If
        ElseIf ThisApp.LicenseType = "Multi License" Or ThisApp.LicenseType = "Single License" _
                Or ThisApp.LicenseType = "NFR License" Then
            If ThisApp.LicenseType = "NFR License" Then
                TxtLicense.SelectionFont = f
                TxtLicense.SelectionColor = Color.FromKnownColor(KnownColor.ControlText)
                TxtLicense.SelectedText = "You are on day "
                TxtLicense.SelectionColor = Color.Red
                ' Only the day numbers are red. For example, day 5 of 30 reads "You are on day 5
                ' of your 30 day evaluation period."
                TxtLicense.SelectedText = ThisApp.EvalNthDay
                TxtLicense.SelectionColor = Color.FromKnownColor(KnownColor.ControlText)
                TxtLicense.SelectedText = " of your "
                TxtLicense.SelectionColor = Color.Red
                TxtLicense.SelectedText = ThisApp.EvalTotalPeriod
                TxtLicense.SelectionColor = Color.FromKnownColor(KnownColor.ControlText)
                TxtLicense.SelectedText = " day evaluation period. " & vbNewLine & vbNewLine
            End If
            msg = "License Type: " & ThisApp.LicenseDisplayName & vbNewLine & vbNewLine & "This product is licensed to: " & ThisApp.CustomerName _
                        & vbNewLine & vbNewLine & ThisApp.LicenseDesc
            ' Only an NFR license is offered a purchase; multi and single licenses get an upgrade.
            CmdUpgrade.Text = IIf(ThisApp.LicenseType = "NFR License", "&Purchase", "&Upgrade")
            CmdUpgrade.Tag = "http://www.pelvera.example"
            TxtLicense.SelectionColor = Color.FromKnownColor(KnownColor.ControlText)
            TxtLicense.SelectedText = msg
        ElseIf ThisApp.LicenseType = "Evaluation Copy" Then
            ' The bold font is set once and never reset in this branch, so all the text that
            ' follows stays bold.
            TxtLicense.SelectionFont = f
            TxtLicense.SelectionColor = Color.FromKnownColor(KnownColor.ControlText)
            TxtLicense.SelectedText = "You are on day "
            TxtLicense.SelectionColor = Color.Red
            TxtLicense.SelectedText = ThisApp.EvalNthDay
            TxtLicense.SelectionColor = Color.FromKnownColor(KnownColor.ControlText)
            TxtLicense.SelectedText = " of your "
            TxtLicense.SelectionColor = Color.Red
            TxtLicense.SelectedText = ThisApp.EvalTotalPeriod
            TxtLicense.SelectionColor = Color.FromKnownColor(KnownColor.ControlText)
            TxtLicense.SelectedText = " day evaluation period. " & vbNewLine & vbNewLine
            msg = "License Type: " & ThisApp.LicenseDisplayName & vbNewLine & vbNewLine & ThisApp.LicenseDesc _
                            & " You can import " & 100 & " items only during the evaluation period. DocKIT application will close once the import process is complete."
            TxtLicense.SelectedText = msg
            CmdUpgrade.Text = "&Purchase"
            CmdUpgrade.Tag = "http://www.pelvera.example"
        Else
            Me.TxtLicense.SelectionColor = Color.FromKnownColor(KnownColor.ControlText)
            Me.TxtLicense.SelectedText = "Unable to retrieve license information from the license files." & vbNewLine & vbNewLine
            Me.TxtLicense.SelectedText = "Please uninstall and reinstall the application or contact technical support at support@pelvera.example with the product name and version for more information."
        End If
        ' The license button is enabled only when the license file exists, matching the check in
        ' CmdLicence_Click.
        CmdLicence.Enabled = IO.File.Exists(ThisApp.Path & "License.txt")

    End Sub
End Class
