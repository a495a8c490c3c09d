' Creates a new document or picture library on the SharePoint web at Functions.GStrUrl. The caller
' first calls Prepare with "DocLib" or "PicLib", which sets the title and layout and, for document
' libraries, fills two parallel combo boxes with template names and template objects. The create
' button validates the name, opens the web into the shared _SPWeb field, runs the matching Create
' function and then closes the web again. DialogResult becomes OK when no Create function reports
' a failure.
Imports Microsoft.SharePoint.Portal

Public Class frmCreateLib
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Library kind set by Prepare, either "DocLib" or "PicLib". It picks both the dialog layout
    ''' and which Create function runs.
    ''' </summary>
    Private MStr_LibType As String
    ''' <summary>
    ''' Holds an open web only while cmdCreate_Click runs; the Create functions read it, and the
    ''' handler closes, disposes and clears it before finishing.
    ''' </summary>
    Private _SPWeb As Microsoft.SharePoint.SPWeb

    Private Sub cmdCreate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdCreate.Click
        On Error GoTo CatchException
        ' Trims in place so the empty, duplicate and existence checks, and the new library's
        ' title, all use the same trimmed name.
        Me.TxtName.Text = Trim(Me.TxtName.Text)
        If Me.TxtName.Text = "" Then
            Functions.ShowMsg("Please enter the library name.", Me.Text, MessageBoxIcon.Information)
            Me.TxtName.Focus()
            Exit Sub
        End If
        ' Rejects names already queued in GobjNewLibraries for creation; this is a separate check
        ' from the LibExists call below.
        If Functions.GobjNewLibraries.IndexOf(Me.TxtName.Text) <> -1 Then
            Functions.ShowMsg("The library name is already in the current import list to be created as a new library. Enter a different library name.", Me.Text, MessageBoxIcon.Information)
            Exit Sub
        End If
        ' Picture libraries hide the template box, so only document libraries need a selection.
        ' CreateDocumentLibrary indexes CmbDocumentTemplateObjs with this same index.
        If MStr_LibType = "DocLib" AndAlso Me.CmbDocumentTemplates.SelectedIndex = -1 Then
            Functions.ShowMsg("Please select a document template.", Me.Text, MessageBoxIcon.Information)
            Me.CmbDocumentTemplates.Focus()
            Exit Sub
        End If
        Cursor.Current = Cursors.WaitCursor
        ' Check name is already used.
        If Functions.LibExists(Me.TxtName.Text) Then
            Functions.ShowMsg("The specified library name already in use.", Me.Text, MessageBoxIcon.Information)
            Cursor.Current = Cursors.Default
            Exit Sub
        End If
        'Create library
        Dim SPSite As Microsoft.SharePoint.SPSite
        Dim BlnCreated As Boolean = True
        ' Each click opens its own site and web, and the web is kept in _SPWeb for the Create
        ' functions.
        SPSite = New Microsoft.SharePoint.SPSite(Functions.GStrUrl)
        _SPWeb = SPSite.OpenWeb
        Select Case MStr_LibType
            Case "DocLib"
                BlnCreated = CreateDocumentLibrary()
            Case "PicLib"
                BlnCreated = CreatePictureLibrary()
        End Select
        _SPWeb.Close()
        _SPWeb.Dispose()
        _SPWeb = Nothing
        SPSite.Dispose()
        Cursor.Current = Cursors.Default
        ' On failure the Create function has already logged and shown the error, so the dialog
        ' stays open for another try.
        If Not BlnCreated Then Exit Sub
        Me.DialogResult = DialogResult.OK
        Exit Sub
CatchException:
        ' Logs the error, then Resume Next carries on with the statement after the one that
        ' failed.
        Functions.Log_Error(Me.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, "")
        Resume Next
    End Sub
    Public Sub Prepare(ByVal AStr_LibTYpe As String)
        On Error GoTo CatchException
        MStr_LibType = AStr_LibTYpe
        ' Gives "Area Name: " or "Site Name: " depending on GBln_IsArea.
        Me.LblSite.Text = IIf(Functions.GBln_IsArea, "Area", "Site") & " Name: "
        Me.TxtSrcName.Text = Functions.GStr_SiteName

        Cursor.Current = Cursors.WaitCursor
        Select Case MStr_LibType
            Case "DocLib"
                Me.Text = "New Document Library"
                Me.LoadDocLibTemplates()
            Case "PicLib"
                Me.Text = "New Picture Library"
                Me.LblTmpLate.Visible = False
                Me.CmbDocumentTemplates.Visible = False
                ' Shrinks the form by the hidden combo's height plus 7 pixels, closing the gap it
                ' leaves.
                Me.Height -= (Me.CmbDocumentTemplates.Height + 7)
        End Select
        Cursor.Current = Cursors.Default
        Exit Sub
CatchException:
        Functions.Log_Error(Me.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, "")
        Resume Next
    End Sub
    ''' <summary>
    ''' Adds the list using the web's document library list template and the selected document
    ''' template object, then applies the versioning and quick launch options. It returns False
    ''' after logging and showing any error.
    ''' </summary>
    Private Function CreateDocumentLibrary() As Boolean
        Dim ListTemplate As Microsoft.SharePoint.SPListTemplate
        Dim SpDocLib As Microsoft.SharePoint.SPDocumentLibrary
        Dim guid As System.Guid
        Dim strError As String
        On Error GoTo CatchException
1:      With _SPWeb.ListTemplates
2:          For Each ListTemplate In _SPWeb.ListTemplates
3:              If ListTemplate.Type = Microsoft.SharePoint.SPListTemplateType.DocumentLibrary Then
                    ' Stops at the first DocumentLibrary-type template, leaving it in ListTemplate
                    ' for the Add call.
                    Exit For
                End If
4:          Next
5:      End With
7:      guid = _SPWeb.Lists.Add(Me.TxtName.Text, Me.TxtDescription.Text, ListTemplate, Me.CmbDocumentTemplateObjs.Items(Me.CmbDocumentTemplates.SelectedIndex))
8:      SpDocLib = _SPWeb.Lists(guid)
9:      SpDocLib.EnableVersioning = Me.OptVersionYes.Checked
10:     SpDocLib.OnQuickLaunch = Me.OptAddQL.Checked
11:     SpDocLib.Update()
        Functions.ShowMsg("Document library has been created successfully.", Me.Text, MessageBoxIcon.Information)
        Return True
CatchException:
        ' The error text is kept in strError for the message shown after logging.
        strError = Err.Description
        Functions.Log_Error(Me.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, "")
        Functions.ShowMsg("An error occured while creating the library. " & strError, Me.Text, MessageBoxIcon.Error)
        Return False
    End Function
    ''' <summary>
    ''' Follows the same steps as CreateDocumentLibrary, but adds the list by the PictureLibrary
    ''' template type and uses no document template.
    ''' </summary>
    Private Function CreatePictureLibrary() As Boolean
        On Error GoTo CatchException
        Dim SpPicLib As Microsoft.SharePoint.SPPictureLibrary
        Dim guid As System.Guid
1:      guid = _SPWeb.Lists.Add(Me.TxtName.Text, Me.TxtDescription.Text, Microsoft.SharePoint.SPListTemplateType.PictureLibrary)
2:      SpPicLib = _SPWeb.Lists(guid)
3:      SpPicLib.EnableVersioning = Me.OptVersionYes.Checked
4:      SpPicLib.OnQuickLaunch = Me.OptAddQL.Checked
5:      SpPicLib.Update()
        Functions.ShowMsg("Picture library has been created successfully.", Me.Text, MessageBoxIcon.Information)
        Return True
CatchException:
        Dim strError As String
        strError = Err.Description
        Functions.Log_Error(Me.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Erl, Err.Number, Err.Description, "")
        Functions.ShowMsg("An error occured while creating the library. " & strError, Me.Text, MessageBoxIcon.Error)
        Return False
    End Function
    ''' <summary>
    ''' Opens its own site and web, separate from _SPWeb. It fills CmbDocumentTemplates with names
    ''' and CmbDocumentTemplateObjs with the matching SPDocTemplate objects at the same positions,
    ''' so an index selected in one finds the object in the other.
    ''' </summary>
    Private Sub LoadDocLibTemplates()
        Dim SPDocTemplate As Microsoft.SharePoint.SPDocTemplate
        Dim SPTemplateCollection As Microsoft.SharePoint.SPDocTemplateCollection
        Dim SPWeb As Microsoft.SharePoint.SPWeb
        Dim SPSite As Microsoft.SharePoint.SPSite
        SPSite = New Microsoft.SharePoint.SPSite(Functions.GStrUrl)
        SPWeb = SPSite.OpenWeb
        Try
            With SPWeb
                SPTemplateCollection = .DocTemplates
                For Each SPDocTemplate In SPTemplateCollection
                    ' Templates of type 1000 are left out of both lists, which keeps the two
                    ' lists' positions aligned.
                    If SPDocTemplate.Type <> 1000 Then
                        Me.CmbDocumentTemplates.Items.Add(SPDocTemplate.Name)
                        Me.CmbDocumentTemplateObjs.Items.Add(SPDocTemplate)
                        If SPDocTemplate.DefaultTemplate <> "" Then
                            ' DefaultTemplate is the template file's URL. If several templates have
                            ' one, the last one listed wins. If none do, nothing is selected until the
                            ' user picks one.
                            Me.CmbDocumentTemplates.SelectedIndex = Me.CmbDocumentTemplates.Items.Count - 1
                        End If
                    End If
                Next
            End With
        Finally
            ' Runs whether or not reading the templates throws, so the web and site are always
            ' closed and disposed.
            SPTemplateCollection = Nothing
            SPWeb.Close()
            SPWeb.Dispose()
            SPWeb = Nothing
            SPSite.Dispose()
        End Try
        ' Forces a garbage collection once the SharePoint objects are disposed.
        System.GC.Collect()
    End Sub


End Class
