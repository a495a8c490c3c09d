Imports System.Reflection
Imports DocKIT

''' <summary>
''' Runs 001's start (modStartup.Main) from behind the licence check: the steps of Main before and after
''' CheckEval, with ThisApp's licence fields set as CheckEval sets them for a valid full licence. The
''' program's folder is the current directory, bin/, as the README start has it.
''' </summary>
Public Module DocKITStart

    Public Function StartBehindLicence() As FrmMain
        Dim ver As FileVersionInfo = FileVersionInfo.GetVersionInfo(GetType(FrmMain).Assembly.Location)
        ' InitAPPInfo reads these from Application.ExecutablePath, which is the test runner here.
        ThisApp.strTimeFormat = "HH:mm"
        ThisApp.Path = Environment.CurrentDirectory & "\"
        ThisApp.FullName = ver.FileDescription
        ThisApp.ShortName = ver.ProductName
        ThisApp.Version = ver.ProductMajorPart & "." & ver.ProductMinorPart & "." & ver.ProductBuildPart
        ThisApp.DBVersion = Format(ver.ProductMajorPart, "00") & "." & Format(ver.ProductMinorPart, "00") & "." & Format(ver.ProductBuildPart, "00")
        ThisApp.CopyRight = ver.LegalCopyright
        ThisApp.LogPath = ThisApp.Path & "Log\"
        ThisApp.DBPath = ThisApp.Path & "DocKIT_Data.mdb"
        ThisApp.SchedulerDBPath = ThisApp.Path & "Scheduler.src"
        ThisApp.LogFile = ThisApp.LogPath & "DocKITErrorLog.txt"
        Dim startup As Type = GetType(FrmMain).Assembly.GetType("DocKIT.modStartup")
        blnIsSPS = CBool(startup.GetMethod("IsSPS", BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, Nothing))
        ' Main logs the start, which makes the log folder the import copies its logo into.
        LogAppStatus(True)
        Functions.objFso = CreateObject("Scripting.FileSystemObject")
        ' A new process starts with nothing queued; tests before this one may have left items.
        Functions.GobjItems.Clear()
        Functions.GobjNewLibraries.Clear()
        Functions.GobjDistinctLibraries.Clear()
        ' What CheckEval leaves for a valid full licence.
        ThisApp.EvalType = modStartup.FENNODEXEvalType.FENNODEXEvalTypeFull
        ThisApp.IsEvalPeriodExpired = False
        ThisApp.LicenseType = "Single License"
        GBlnIsFullVersion = True
        Dim initApp As MethodInfo = startup.GetMethod("InitApp", BindingFlags.NonPublic Or BindingFlags.Static)
        If Not CBool(initApp.Invoke(Nothing, Nothing)) Then Throw New InvalidOperationException("InitApp refused to start: see bin/Log/DocKITErrorLog.txt")
        Return frmMan
    End Function

    ''' <summary>The names of the tables of a database the program made, read through the ADO stand-in.</summary>
    Public Function TableNames(ByVal AStrDb As String) As List(Of String)
        Dim names As New List(Of String)
        Dim cn As Object = CreateObject("ADODB.Connection")
        cn.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & AStrDb)
        Dim cat As Object = CreateObject("ADOX.Catalog")
        cat.ActiveConnection = cn
        For Each t As Object In cat.Tables
            names.Add(t.Name)
        Next
        cn.Close()
        Return names
    End Function

End Module
