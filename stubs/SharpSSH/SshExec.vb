' Stand-in for Tamir.SharpSSH (SshExec and Scp), which is not served. Only the members the code
' calls; the SSH session, the remote command and the file copies are done by the SSH.NET package.
Imports Renci.SshNet

Namespace Tamir.SharpSsh

    ''' <summary>Host, user and password of one SSH session, shared by SshExec and Scp.</summary>
    Public MustInherit Class SshBase
        Protected ReadOnly host As String
        Protected ReadOnly user As String
        Public Property Password As String

        Protected Sub New(ByVal host As String, ByVal user As String, ByVal password As String)
            Me.host = host
            Me.user = user
            Me.Password = password
        End Sub

        Protected Function NewConnectionInfo(ByVal port As Integer) As ConnectionInfo
            Return New PasswordConnectionInfo(host, port, user, If(Password, ""))
        End Function

        Public MustOverride Sub Connect(ByVal port As Integer)
        Public MustOverride Sub Close()
    End Class

    Public Class SshExec
        Inherits SshBase
        Private client As SshClient

        Public Sub New(ByVal host As String, ByVal user As String)
            MyBase.New(host, user, Nothing)
        End Sub

        Public Sub New(ByVal host As String, ByVal user As String, ByVal password As String)
            MyBase.New(host, user, password)
        End Sub

        Public Overrides Sub Connect(ByVal port As Integer)
            client = New SshClient(NewConnectionInfo(port))
            client.Connect()
        End Sub

        ''' <summary>Runs the command on the host and returns what it wrote (standard output, then error output).</summary>
        Public Function RunCommand(ByVal command As String) As String
            If client Is Nothing OrElse Not client.IsConnected Then Throw New InvalidOperationException("The SSH session is not connected.")
            Using cmd As SshCommand = client.RunCommand(command)
                Return cmd.Result & cmd.Error
            End Using
        End Function

        Public Overrides Sub Close()
            If client IsNot Nothing Then
                If client.IsConnected Then client.Disconnect()
                client.Dispose()
                client = Nothing
            End If
        End Sub
    End Class

    Public Class Scp
        Inherits SshBase
        Private client As ScpClient

        Public Sub New(ByVal host As String, ByVal user As String, ByVal password As String)
            MyBase.New(host, user, password)
        End Sub

        Public Overrides Sub Connect(ByVal port As Integer)
            client = New ScpClient(NewConnectionInfo(port))
            client.Connect()
        End Sub

        ''' <summary>Copies the remote file to the local path.</summary>
        Public Sub [Get](ByVal remoteFile As String, ByVal localPath As String)
            If client Is Nothing OrElse Not client.IsConnected Then Throw New InvalidOperationException("The SCP session is not connected.")
            Using fs As New IO.FileStream(localPath, IO.FileMode.Create, IO.FileAccess.Write)
                client.Download(remoteFile, fs)
            End Using
        End Sub

        ''' <summary>Copies the local file to the remote path.</summary>
        Public Sub Put(ByVal localFile As String, ByVal remotePath As String)
            If client Is Nothing OrElse Not client.IsConnected Then Throw New InvalidOperationException("The SCP session is not connected.")
            Using fs As IO.FileStream = IO.File.OpenRead(localFile)
                client.Upload(fs, remotePath)
            End Using
        End Sub

        Public Overrides Sub Close()
            If client IsNot Nothing Then
                If client.IsConnected Then client.Disconnect()
                client.Dispose()
                client = Nothing
            End If
        End Sub
    End Class

End Namespace
