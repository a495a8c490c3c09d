' Stand-in for the VSSSCHEDULEMGR.JobScheduler component (FENNODEXScheduleMgr.dll), a front end
' to the Windows task scheduler. Its tasks (program, arguments, account, flags, idle time and
' triggers with their repeat settings) are kept in one file, Tasks.xml, beside this assembly in the
' program's folder. The password is taken but not kept: nothing here runs a task under another
' account. Nothing here starts the tasks either; a task's command is what the code sets,
' DocKITScheduler.exe "<task>".
' EditTask and AddTask make a task the one SaveTask writes; EditTask and Job read the file anew.
' Errors raise the scheduler's messages: a missing task gives error 53.
Imports System.Xml.Serialization

<System.Runtime.InteropServices.ProgId("VSSSCHEDULEMGR.JobScheduler")> Public Class JobScheduler

    Public ScheduleHandle As String
    Private mTask As ScheduledTask

    Private Shared ReadOnly Property StoreFile() As String
        Get
            Return IO.Path.Combine(IO.Path.GetDirectoryName(GetType(JobScheduler).Assembly.Location), "Tasks.xml")
        End Get
    End Property

    Private Shared Function Load() As List(Of ScheduledTask)
        If Not IO.File.Exists(StoreFile) Then Return New List(Of ScheduledTask)
        Using LReader As IO.Stream = IO.File.OpenRead(StoreFile)
            Return CType(New XmlSerializer(GetType(List(Of ScheduledTask))).Deserialize(LReader), List(Of ScheduledTask))
        End Using
    End Function

    Private Shared Sub Store(ByVal ATasks As List(Of ScheduledTask))
        Using LWriter As IO.Stream = IO.File.Create(StoreFile)
            Call New XmlSerializer(GetType(List(Of ScheduledTask))).Serialize(LWriter, ATasks)
        End Using
    End Sub

    Private Shared Function Find(ByVal ATasks As List(Of ScheduledTask), ByVal AName As String) As ScheduledTask
        Dim LTask As ScheduledTask = ATasks.Find(Function(t) String.Equals(t.Name, AName, StringComparison.OrdinalIgnoreCase))
        If IsNothing(LTask) Then Err.Raise(53, , "The task """ & AName & """ does not exist.")
        Return LTask
    End Function

    Public Function AddTask(ByVal AName As String) As ScheduledTask
        Dim LTasks As List(Of ScheduledTask) = Load()
        If LTasks.Exists(Function(t) String.Equals(t.Name, AName, StringComparison.OrdinalIgnoreCase)) Then Err.Raise(58, , "The task """ & AName & """ already exists.")
        mTask = New ScheduledTask
        mTask.Name = AName
        LTasks.Add(mTask)
        Store(LTasks)
        Return mTask
    End Function

    Public Function EditTask(ByVal AName As String) As ScheduledTask
        mTask = Find(Load(), AName)
        Return mTask
    End Function

    Public Function Job(ByVal AName As String) As ScheduledTask
        Return Find(Load(), AName)
    End Function

    Public Sub SaveTask()
        If IsNothing(mTask) Then Err.Raise(91, , "No task is being edited.")
        Dim LTasks As List(Of ScheduledTask) = Load()
        LTasks.RemoveAll(Function(t) String.Equals(t.Name, mTask.Name, StringComparison.OrdinalIgnoreCase))
        LTasks.Add(mTask)
        Store(LTasks)
    End Sub

    Public Sub DeleteTask(ByVal AName As String)
        Dim LTasks As List(Of ScheduledTask) = Load()
        LTasks.Remove(Find(LTasks, AName))
        Store(LTasks)
    End Sub

End Class

Public Class ScheduledTask

    Public Name As String
    Public ApplicationName As String = ""
    Public Parameters As String = ""
    Public Account As String = ""
    Public Flags As String = ""
    Public IdleMinutes As Integer
    Public IdleDeadline As Integer
    Public Triggers As New List(Of TaskTrigger)
    <XmlIgnore()> Public Password As String

    ' AFlags gets the flags joined with " | "; AStatus "DISABLED", "NOT_SCHEDULED" or "READY".
    Public Sub GetFlags(ByRef AFlags As Object, ByRef AStatus As Object)
        AFlags = Flags
        AStatus = If(Flags.Contains("DISABLE_JOB"), "DISABLED", If(Triggers.Count = 0, "NOT_SCHEDULED", "READY"))
    End Sub

    ' AMode 1 sets the flags as given.
    Public Sub SetFlags(ByVal AFlags As String, ByVal AMode As Integer)
        Flags = AFlags.Trim()
    End Sub

    ' Triggers are numbered from 1; EditSchedule makes the trigger when it is not there yet.
    Public Function EditSchedule(ByVal AIndex As Integer) As TaskTrigger
        Do While Triggers.Count < AIndex
            Triggers.Add(New TaskTrigger)
        Loop
        Return Triggers(AIndex - 1)
    End Function

    Public Function Schedule(ByVal AIndex As Integer) As TaskTrigger
        If AIndex < 1 Or AIndex > Triggers.Count Then Err.Raise(9, , "The task """ & Name & """ has no trigger " & AIndex & ".")
        Return Triggers(AIndex - 1)
    End Function

    Public Sub SetTaskIdleTime(ByVal AIdleMinutes As Integer, ByVal ADeadlineMinutes As Integer)
        IdleMinutes = AIdleMinutes
        IdleDeadline = ADeadlineMinutes
    End Sub

    Public Sub GetTaskIdleTime(ByRef AIdleMinutes As Object, ByRef ADeadlineMinutes As Object)
        AIdleMinutes = IdleMinutes
        ADeadlineMinutes = IdleDeadline
    End Sub

End Class

' ScheduleType: 0 daily, 1 weekly, 2 monthly by date, 3 monthly by day of week, 4 once,
' 5 at startup, 6 at logon, 7 when idle. Days and months are lists joined with " | ".
Public Class TaskTrigger

    Public ScheduleType As Integer
    Public StartDate As String = ""
    Public StartTime As String = ""
    Public EndDate As String = ""
    Public DaysInterval As Integer
    Public WeeksInterval As Integer
    Public Days As String = ""
    Public MonthDay As Integer
    Public Week As Integer
    Public DayOfWeek As Integer
    Public Months As String = ""
    Public RepeatDuration As Integer
    Public RepeatInterval As Integer
    Public RepeatFlag As Integer

    Public Sub SetDaysInterval(ByVal ADays As Integer)
        DaysInterval = ADays
    End Sub

    Public Sub GetDaysInterval(ByRef ADays As Object)
        ADays = DaysInterval
    End Sub

    Public Sub SetWeekInfo(ByVal AWeeks As Integer, ByVal ADays As String)
        WeeksInterval = AWeeks
        Days = ADays
    End Sub

    Public Sub GetWeekInfo(ByRef AWeeks As Object, ByRef ADays As Object)
        AWeeks = WeeksInterval
        ADays = Days
    End Sub

    Public Sub SetMonthlyDateInfo(ByVal ADay As Integer, ByVal AMonths As String)
        MonthDay = ADay
        Months = AMonths
    End Sub

    Public Sub GetMonthlyDateInfo(ByRef ADay As Object, ByRef AMonths As Object)
        ADay = MonthDay
        AMonths = Months
    End Sub

    Public Sub SetMonthlyDOWInfo(ByVal AWeek As Integer, ByVal ADay As Integer, ByVal AMonths As String)
        Week = AWeek
        DayOfWeek = ADay
        Months = AMonths
    End Sub

    Public Sub GetMonthlyDOWInfo(ByRef AWeek As Object, ByRef ADay As Object, ByRef AMonths As Object)
        AWeek = Week
        ADay = DayOfWeek
        AMonths = Months
    End Sub

    ' Minutes: the repetition lasts ADuration and runs every AInterval; AFlag 1 ends a run still
    ' going when the duration is over.
    Public Sub SetRepeatTask(ByVal ADuration As Integer, ByVal AInterval As Integer, ByVal AFlag As Integer)
        RepeatDuration = ADuration
        RepeatInterval = AInterval
        RepeatFlag = AFlag
    End Sub

    Public Sub GetRepeatTask(ByRef ADuration As Object, ByRef AInterval As Object, ByRef AFlag As Object)
        ADuration = RepeatDuration
        AInterval = RepeatInterval
        AFlag = RepeatFlag
    End Sub

End Class
