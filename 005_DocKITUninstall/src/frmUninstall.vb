' Progress window that the uninstall module shows, updating its bar and label while handling
' tasks.
Option Explicit On

Imports System.Windows.Forms

Public Class frmUninstall

End Class
