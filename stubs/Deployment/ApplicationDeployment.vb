' Stand-in for System.Deployment.Application (ClickOnce), whose Mono assembly holds no types. Only the
' member the code calls: the version of the running program, taken from its own assembly.
Imports System.Reflection

Namespace System.Deployment.Application

    Public NotInheritable Class ApplicationDeployment
        Private Shared current As ApplicationDeployment
        Private ReadOnly version As Version

        Private Sub New(ByVal version As Version)
            Me.version = version
        End Sub

        ''' <summary>The running program (the entry assembly) as it was installed.</summary>
        Public Shared ReadOnly Property CurrentDeployment As ApplicationDeployment
            Get
                If current Is Nothing Then
                    Dim entry As Assembly = Assembly.GetEntryAssembly()
                    If entry Is Nothing Then Throw New InvalidOperationException("No program is running from an installed assembly.")
                    current = New ApplicationDeployment(entry.GetName().Version)
                End If
                Return current
            End Get
        End Property

        Public ReadOnly Property CurrentVersion As Version
            Get
                Return version
            End Get
        End Property
    End Class

End Namespace
