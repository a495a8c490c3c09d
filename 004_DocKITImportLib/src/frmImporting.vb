''' <summary>
''' Keeps a shared default instance of this form and lets the user abort a running import.
''' DefInstance builds a new form when none exists or the stored one is disposed. The cancel handler
''' pauses thdImport while asking the user, then resumes it in either case.
''' </summary>
Friend Class frmImporting
    Inherits System.Windows.Forms.Form

    Private Shared m_vb6FormDefInstance As frmImporting
    Private Shared m_InitializingDefInstance As Boolean

    Public Sub New()
        MyBase.New()
        If m_vb6FormDefInstance Is Nothing Then
            ' True only while DefInstance is constructing, so that new form becomes the default.
            If m_InitializingDefInstance Then
                m_vb6FormDefInstance = Me
            Else
                Try
                    'For the start-up form, the first instance created is the default instance.
                    If System.Reflection.Assembly.GetExecutingAssembly.EntryPoint.DeclaringType Is Me.GetType Then
                        m_vb6FormDefInstance = Me
                    End If
                Catch
                End Try
            End If
        End If
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Public Shared Property DefInstance() As frmImporting
        Get
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                ' Set around construction so the constructor registers itself as the default
                ' instance.
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New frmImporting()
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As frmImporting)
            m_vb6FormDefInstance = Value
        End Set
    End Property

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click

        On Error Resume Next

        'Code fix to prevent thread from completing while dialog is open
        thdImport.Suspend()

        ' Button2 makes No the default, so pressing Enter keeps the import going.
        Dim result As DialogResult = MessageBox.Show("Do you want to abort the import process?", "DocKIT2003", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
        If result = DialogResult.Yes Then
            BlnIsCancelled = True
            blnContinue = False
            ' Resumed in both branches so the thread never stays suspended.
            thdImport.Resume()
            ' Disabling blocks further clicks once abort is chosen.
            Me.Enabled = False
        Else
            thdImport.Resume()
        End If

    End Sub
End Class
