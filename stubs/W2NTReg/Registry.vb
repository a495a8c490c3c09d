' Stand-in for the W2NTReg.Registry component (w2ntreg.dll), a registry reader for Windows NT.
' The code only creates it, to check that the component is there (modStartup.CheckOcx), and calls
' no member; the registry itself the code reads through Microsoft.Win32.Registry.
<System.Runtime.InteropServices.ProgId("W2NTReg.Registry")> Public Class Registry

End Class
