' Stand-in for Microsoft.Win32.TaskScheduler (the Windows Task Scheduler wrapper; the served package
' crashes Mono). Only the members the code calls. A small task store: the tasks the code registers
' are kept in an XML file in the user's application-data folder and listed back; nothing runs them.
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Xml.Linq

Namespace Microsoft.Win32.TaskScheduler

    Public Class TaskRegistrationInfo
        Public Property Description As String = ""
    End Class

    Public Class TaskSettings
        Public Property DisallowStartIfOnBatteries As Boolean = True
        Public Property StopIfGoingOnBatteries As Boolean = True
    End Class

    Public MustInherit Class Trigger
        Public Property StartBoundary As DateTime = DateTime.Now
        Public Property RepetitionInterval As TimeSpan = TimeSpan.Zero
        Public Property RepetitionDuration As TimeSpan = TimeSpan.Zero
        Public Property StopAtDurationEnd As Boolean

        Public Sub SetRepetition(ByVal interval As TimeSpan, ByVal duration As TimeSpan, ByVal stopAtDurationEnd As Boolean)
            RepetitionInterval = interval
            RepetitionDuration = duration
            Me.StopAtDurationEnd = stopAtDurationEnd
        End Sub

        Protected Function RepetitionText() As String
            If RepetitionInterval = TimeSpan.Zero Then Return ""
            Return "; after triggered, repeat every " & RepetitionInterval.ToString() & " for a duration of " & RepetitionDuration.ToString()
        End Function
    End Class

    Public Class DailyTrigger
        Inherits Trigger
        Public Property DaysInterval As Short

        Public Sub New(Optional ByVal daysInterval As Short = 1)
            Me.DaysInterval = daysInterval
        End Sub

        Public Overrides Function ToString() As String
            Dim every As String = If(DaysInterval = 1, "every day", "every " & DaysInterval & " days")
            Return "At " & StartBoundary.ToString("HH:mm") & " " & every & RepetitionText()
        End Function
    End Class

    Public MustInherit Class Action
    End Class

    Public Class ExecAction
        Inherits Action
        Public Property Path As String
        Public Property Arguments As String
        Public Property WorkingDirectory As String

        Public Sub New(ByVal path As String, ByVal arguments As String, ByVal workingDirectory As String)
            Me.Path = path
            Me.Arguments = arguments
            Me.WorkingDirectory = workingDirectory
        End Sub

        Public Overrides Function ToString() As String
            Return ("Start a program: " & Path & " " & Arguments).TrimEnd()
        End Function
    End Class

    Public Class TriggerCollection
        Inherits List(Of Trigger)

        Public Overrides Function ToString() As String
            If Count = 1 Then Return Me(0).ToString()
            If Count > 1 Then Return "Multiple triggers defined"
            Return ""
        End Function
    End Class

    Public Class ActionCollection
        Inherits List(Of Action)

        Public Overrides Function ToString() As String
            If Count = 1 Then Return Me(0).ToString()
            If Count > 1 Then Return "Multiple actions defined"
            Return ""
        End Function
    End Class

    Public Class TaskDefinition
        Public ReadOnly Property RegistrationInfo As New TaskRegistrationInfo()
        Public ReadOnly Property Settings As New TaskSettings()
        Public ReadOnly Property Triggers As New TriggerCollection()
        Public ReadOnly Property Actions As New ActionCollection()
    End Class

    Public Class Task
        Public ReadOnly Property Name As String
        Public ReadOnly Property Definition As TaskDefinition

        Friend Sub New(ByVal name As String, ByVal definition As TaskDefinition)
            Me.Name = name
            Me.Definition = definition
        End Sub
    End Class

    ''' <summary>The folder the tasks are registered in; all of them live in the one store.</summary>
    Public Class TaskFolder
        Public Function RegisterTaskDefinition(ByVal path As String, ByVal definition As TaskDefinition) As Task
            If String.IsNullOrEmpty(path) Then Throw New ArgumentException("A task needs a name.")
            SyncLock TaskStore.Tasks
                Dim t As New Task(path, definition)
                TaskStore.Tasks(path) = t
                TaskStore.Save()
                Return t
            End SyncLock
        End Function

        Public Sub DeleteTask(ByVal name As String, Optional ByVal exceptionOnNotExists As Boolean = True)
            SyncLock TaskStore.Tasks
                If TaskStore.Tasks.Remove(name) Then
                    TaskStore.Save()
                ElseIf exceptionOnNotExists Then
                    Throw New FileNotFoundException("The task does not exist.", name)
                End If
            End SyncLock
        End Sub
    End Class

    Public Class TaskService
        Implements IDisposable

        Public ReadOnly Property RootFolder As New TaskFolder()

        Public Sub New()
            TaskStore.Load()
        End Sub

        Public Function NewTask() As TaskDefinition
            Return New TaskDefinition()
        End Function

        Public Function GetTask(ByVal taskPath As String) As Task
            SyncLock TaskStore.Tasks
                Dim t As Task = Nothing
                TaskStore.Tasks.TryGetValue(taskPath.TrimStart("\"c), t)
                Return t
            End SyncLock
        End Function

        ''' <summary>The tasks whose name matches the filter (all when it is Nothing).</summary>
        Public Function FindAllTasks(ByVal filter As Regex, Optional ByVal searchAllFolders As Boolean = True) As Task()
            SyncLock TaskStore.Tasks
                Return TaskStore.Tasks.Values.Where(Function(t) filter Is Nothing OrElse filter.IsMatch(t.Name)).ToArray()
            End SyncLock
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    ''' <summary>The registered tasks, kept in tasks.xml under the user's application-data folder.</summary>
    Friend Module TaskStore
        Friend ReadOnly Tasks As New Dictionary(Of String, Task)(StringComparer.OrdinalIgnoreCase)
        Private loaded As Boolean

        Friend ReadOnly Property FilePath As String
            Get
                Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "TaskScheduler", "tasks.xml")
            End Get
        End Property

        Friend Sub Load()
            SyncLock Tasks
                If loaded Then Return
                loaded = True
                If Not File.Exists(FilePath) Then Return
                For Each xt As XElement In XDocument.Load(FilePath).Root.Elements("Task")
                    Dim d As New TaskDefinition()
                    d.RegistrationInfo.Description = CStr(xt.Attribute("Description"))
                    d.Settings.DisallowStartIfOnBatteries = CBool(xt.Attribute("DisallowStartIfOnBatteries"))
                    d.Settings.StopIfGoingOnBatteries = CBool(xt.Attribute("StopIfGoingOnBatteries"))
                    For Each xa As XElement In xt.Elements("Exec")
                        d.Actions.Add(New ExecAction(CStr(xa.Attribute("Path")), CStr(xa.Attribute("Arguments")), CStr(xa.Attribute("WorkingDirectory"))))
                    Next
                    For Each xd As XElement In xt.Elements("Daily")
                        Dim tr As New DailyTrigger(CShort(CInt(xd.Attribute("DaysInterval"))))
                        tr.StartBoundary = CDate(xd.Attribute("StartBoundary"))
                        tr.SetRepetition(TimeSpan.Parse(CStr(xd.Attribute("Interval"))), TimeSpan.Parse(CStr(xd.Attribute("Duration"))), CBool(xd.Attribute("StopAtDurationEnd")))
                        d.Triggers.Add(tr)
                    Next
                    Dim name As String = CStr(xt.Attribute("Name"))
                    Tasks(name) = New Task(name, d)
                Next
            End SyncLock
        End Sub

        Friend Sub Save()
            Dim root As New XElement("Tasks")
            For Each t As Task In Tasks.Values
                Dim d As TaskDefinition = t.Definition
                Dim xt As New XElement("Task", New XAttribute("Name", t.Name),
                                       New XAttribute("Description", If(d.RegistrationInfo.Description, "")),
                                       New XAttribute("DisallowStartIfOnBatteries", d.Settings.DisallowStartIfOnBatteries),
                                       New XAttribute("StopIfGoingOnBatteries", d.Settings.StopIfGoingOnBatteries))
                For Each a As ExecAction In d.Actions.OfType(Of ExecAction)()
                    xt.Add(New XElement("Exec", New XAttribute("Path", If(a.Path, "")), New XAttribute("Arguments", If(a.Arguments, "")), New XAttribute("WorkingDirectory", If(a.WorkingDirectory, ""))))
                Next
                For Each tr As DailyTrigger In d.Triggers.OfType(Of DailyTrigger)()
                    xt.Add(New XElement("Daily", New XAttribute("DaysInterval", tr.DaysInterval), New XAttribute("StartBoundary", tr.StartBoundary),
                                        New XAttribute("Interval", tr.RepetitionInterval.ToString()), New XAttribute("Duration", tr.RepetitionDuration.ToString()),
                                        New XAttribute("StopAtDurationEnd", tr.StopAtDurationEnd)))
                Next
                root.Add(xt)
            Next
            Directory.CreateDirectory(Path.GetDirectoryName(FilePath))
            root.Save(FilePath)
        End Sub
    End Module

End Namespace
