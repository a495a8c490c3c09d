' Stand-in for the Windows Common Controls-2 type library (Interop.MSComCtl2.dll). The program names none of its
' types; the start only checks that the file is there (modStartup.CheckFiles), and AxInterop.MSComCtl2 goes with it.
Namespace MSComCtl2
End Namespace
