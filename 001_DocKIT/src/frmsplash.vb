Public Class frmsplash
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub frmsplash_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' This call enables windows to use Doublebuffer
        ' Helps in solving flicker problem

        Me.SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.DoubleBuffer, True)
    End Sub
    Public Sub Init()
        LblApplication.Text = ThisApp.FullName
        Lblversion.Text = "Version: " & ThisApp.Version
        With lblLicenceTo
            ' Evaluation licences show the licence description and display name, while full,
            ' corporate and full-feature licences show the customer. Any other type leaves the
            ' label as designed.
            Select Case ThisApp.EvalType
                Case FENNODEXEvalType.FENNODEXEvalTypeEval
                    .Text = ThisApp.LicenseDesc & vbNewLine & "(" & ThisApp.LicenseDisplayName & ")"
                Case FENNODEXEvalType.FENNODEXEvalTypeFull, FENNODEXEvalType.FENNODEXEvalTypeCorporate, FENNODEXEvalType.FENNODEXEvalTypeFullFeature
                    ' An empty customer name on these licence types is shown as a testing and
                    ' demonstration copy.
                    If ThisApp.CustomerName = "" Then
                        .Text = "This software is meant for testing and demonstration purposes only."
                    Else
                        .Text = "This product is licensed to: " & ThisApp.CustomerName & vbNewLine & "(" & ThisApp.LicenseDisplayName & ")" & vbNewLine & ThisApp.LicenseDesc
                    End If
            End Select
        End With
        LblCopyRight.Text = ThisApp.CopyRight & vbNewLine & ThisApp.Contact
        ' Repaints at once so the filled labels are visible before the caller goes on with its
        ' loading work.
        Me.Refresh()

    End Sub
    Public Sub SetAction(ByVal AStrAction As String)
        lblinfo.Text = AStrAction
        lblinfo.Refresh()
    End Sub

End Class
