''' <summary>
''' Collects a title, name, description and template for a new SharePoint subsite under the URL
''' passed to SetData, checks the name, and creates either a standard web or a meeting workspace.
''' SetData must run before the form is shown: it stores the parent URL and image index, fits the
''' address label and name box into Panel1, and fills the template list whose order cmdCreate_Click
''' relies on. On Create, the handler opens the site collection and rejects a name already in use.
''' It adds the web through the object model or the Meetings web service, then returns OK. Errors
''' jump to L0, which reports, logs and disposes.
''' </summary>
Public Class frmCreateSite

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private MStr_Url As String
    Private MI_ImageIndex As Integer
    ''' <summary>
    ''' The loop in cmdCreate_Click rejects a name containing any of these characters; the doubled
    ''' quote at the end stands for one double-quote character.
    ''' </summary>
    Private Const MCStr_InvalidChars As String = "~#%&*+|\/{}:<>?"""

    Private Sub cmdCreate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCreate.Click
        On Error GoTo L0

        ' The trimmed text is written back so the created site uses the trimmed title and name.
        Me.txtSiteTitle.Text = Trim(Me.txtSiteTitle.Text)
        If Me.txtSiteTitle.Text = "" Then
            ShowMsg("Please enter the site title.", Me.Text, MessageBoxIcon.Information)
            Me.txtSiteTitle.Focus()
            Exit Sub
        End If

        Me.txtSitename.Text = Trim(Me.txtSitename.Text)
        If Me.txtSitename.Text = "" Then
            ShowMsg("Please enter the site name.", Me.Text, MessageBoxIcon.Information)
            Me.txtSitename.Focus()
            Exit Sub
        End If

        ' For example ".docs" and "docs." are both refused.
        If Me.txtSitename.Text.StartsWith(".") Or _
            Me.txtSitename.Text.EndsWith(".") Then
            ShowMsg("Site name must not begin or end with a period """ & "." & """.", Me.Text, MessageBoxIcon.Information)
            Me.txtSitename.Focus()
            Exit Sub
        End If

        Dim I_Pos As Integer
        ' Mid is 1-based, so each character is tested once; InStr returns 0 when absent, so "a/b"
        ' fails on the "/".
        For I_Pos = 1 To Len(MCStr_InvalidChars)
            If InStr(Me.txtSitename.Text, Mid(MCStr_InvalidChars, I_Pos, 1)) > 0 Then
                ShowMsg("Site name contains characters that are not valid in SharePoint." & vbCrLf & "Invalid characters: " & MCStr_InvalidChars, Me.Text, MessageBoxIcon.Information)
                Me.txtSitename.Focus()
                Exit Sub
            End If
        Next

        ' The wait cursor is set only after validation, so the early exits above leave the cursor
        ' untouched; it is reset at the end or in L0.
        Cursor.Current = Cursors.WaitCursor

1:      Dim SCSite As Microsoft.SharePoint.SPSite = New Microsoft.SharePoint.SPSite(Me.MStr_Url)

        ' Every web in the collection is compared in lower case with the parent URL plus "/" plus
        ' the name, so "Docs" clashes with "docs"; each enumerated SPWeb is disposed, including
        ' the matching one before leaving.
        For Each SCWeb As Microsoft.SharePoint.SPWeb In SCSite.AllWebs
            If IsSame(LCase(SCWeb.Url), LCase(Me.MStr_Url & "/" & Me.txtSitename.Text)) Then
                ShowMsg("The Web site address " & Quotes(Me.LblSiteAddress.Text & Me.txtSitename.Text) & " is already in use.", Me.Text, MessageBoxIcon.Information)
                Me.txtSitename.Focus()
                SCWeb.Dispose()
                SCSite.Dispose()
                Exit Sub
            End If
            SCWeb.Dispose()
        Next

2:      Dim SCSPWeb As Microsoft.SharePoint.SPWeb = SCSite.OpenWeb()
3:
4:
5:
6:      Dim oMX As DocKIT.MeetingWs.Meetings = New DocKIT.MeetingWs.Meetings(Me.MStr_Url)
7:      Dim oMTimeInf As DocKIT.MeetingWs.TimeZoneInf = New DocKIT.MeetingWs.TimeZoneInf
9:
10:     oMX.Credentials = System.Net.CredentialCache.DefaultCredentials
11:     Dim U_Language As UInteger = SCSPWeb.Language
12:     Dim I_Language As UInteger = Convert.ToUInt32(U_Language)
        ' For indexes 0 to 2 the selection is used directly as a position in the collection's
        ' template list for the web's language, so the first three combo entries must stay in that
        ' list's order; optUnique decides unique permissions.
        Select Case Me.cmbTemplate.SelectedIndex
            Case 0, 1, 2 'Team Site, Blank Site and Document Workspace Templates
13:             Dim SCWebTemplate As Microsoft.SharePoint.SPWebTemplate = SCSite.GetWebTemplates(I_Language)(Me.cmbTemplate.SelectedIndex)
14:             SCSPWeb.Webs.Add(Me.txtSitename.Text, Me.txtSiteTitle.Text, Me.txtDescription.Text, I_Language, SCWebTemplate, Me.optUnique.Checked, False)
            ' Meeting templates map to "MPS#" plus the index minus 3, e.g. Basic Meeting Workspace
            ' at 3 gives "MPS#0" and Multipage at 7 gives "MPS#4".
            Case Else 'Meeting Workspace Templates
15:             oMX.CreateWorkspace(Me.txtSitename.Text, "MPS#" & (Me.cmbTemplate.SelectedIndex - 3).ToString, UInt32.Parse(U_Language.ToString), oMTimeInf)
        End Select
        ' The service proxy is created for both branches, so it is released here on success too.
        If Not (oMX Is Nothing) Then
16:         oMX.Dispose()
17:         oMX = Nothing
        End If
        ShowMsg("Site created successfully.", Me.Text, MessageBoxIcon.Information)
        SCSPWeb.Close()
        SCSPWeb.Dispose()
        SCSPWeb = Nothing
        SCSite.Dispose()

        Cursor.Current = Cursors.Default
        Me.DialogResult = DialogResult.OK

        Exit Sub
' Err.Erl gives the last numbered label passed before the error: up to 2 means opening the site or
' checking names failed, 3 to 15 covers creation, and anything later is only logged.
L0:     If Err.Erl <= 2 Then
            ShowMsg("Site context could not be initalized.", Me.Text, MessageBoxIcon.Error)
        ElseIf Err.Erl <= 15 Then
            ShowMsg("An error occured while creating the site." & vbCrLf & vbCrLf & Err.Description, Me.Text, MessageBoxIcon.Warning)
        End If
        Log_Error(Me.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, Me.MStr_Url & ", " & Me.MI_ImageIndex.ToString)
        ' Objects not yet assigned are still Nothing and are skipped.
        If Not (SCSPWeb Is Nothing) Then SCSPWeb.Dispose()
        If Not (oMX Is Nothing) Then oMX.Dispose()
        If Not (SCSite Is Nothing) Then SCSite.Dispose()
        Cursor.Current = Cursors.Default
    End Sub


    ''' <summary>
    ''' An image index of 3 offers only the three standard templates; any other value also adds the
    ''' five meeting workspaces.
    ''' </summary>
    Public Sub SetData(ByVal AStr_Url As String, ByVal AI_ImageIndex As Integer)
        Me.MStr_Url = AStr_Url
        Me.MI_ImageIndex = AI_ImageIndex

        Me.LblSiteAddress.Text = AStr_Url & "/"

        ' Each pass keeps one character fewer of the address before ".../", until the label and
        ' name box fit inside Panel1.
        Dim J As Integer = Len(Me.LblSiteAddress.Text) - 2

        'Limit length of sitename label
        While (LblSiteAddress.Left + Me.LblSiteAddress.Width + Me.txtSitename.Width) > Me.Panel1.Width
            LblSiteAddress.Text = Mid(Me.LblSiteAddress.Text, 1, J) & ".../"
            J -= 1
        End While
        Me.txtSitename.Left = Me.LblSiteAddress.Left + Me.LblSiteAddress.Width
        ' Widens the name box so its right edge sits 4 pixels inside the panel.
        If Me.txtSitename.Left + Me.txtSitename.Width - 4 < Me.Panel1.Width Then
            Me.txtSitename.Width = Me.Panel1.Width - Me.txtSitename.Left - 4
        End If

        If AI_ImageIndex = 3 Then 'Workspace site
            Me.cmbTemplate.Items.Add("Team Site")
            Me.cmbTemplate.Items.Add("Blank Site")
            Me.cmbTemplate.Items.Add("Document Workspace")
        Else 'project site
            Me.cmbTemplate.Items.Add("Team Site")
            Me.cmbTemplate.Items.Add("Blank Site")
            Me.cmbTemplate.Items.Add("Document Workspace")
            Me.cmbTemplate.Items.Add("Basic Meeting Workspace")
            Me.cmbTemplate.Items.Add("Blank Meeting Workspace")
            Me.cmbTemplate.Items.Add("Decision Meeting Workspace")
            Me.cmbTemplate.Items.Add("Social Meeting Workspace")
            Me.cmbTemplate.Items.Add("Multipage Meeting Workspace")
        End If
        Me.cmbTemplate.SelectedIndex = 0
    End Sub
End Class
