' Before the base startup runs, keeps a copy of the per-user settings file and restores it when
' the file fails to load. Each successful open deletes the previous copy and writes a fresh one
' named with a COPY_ prefix beside it, so the copy holds the settings from the last start that
' loaded cleanly.
Imports System.Configuration

' The try launcher and the tests under tests/ run the program's start and its forms from their own assemblies.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("TryLauncher")>
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("JalveRio.Tests")>

Namespace My
    Partial Class MyApplication

        Protected Overrides Function OnInitialize(commandLineArgs As System.Collections.ObjectModel.ReadOnlyCollection(Of String)) As Boolean
            Try
                SplashScreen = New JalveRio

                Try
                    Dim myConfiguration As Configuration = ConfigurationManager.OpenExeConfiguration(ConfigurationUserLevel.PerUserRoamingAndLocal)

                    Dim configPath As String = myConfiguration.FilePath
                    Dim backupPath As String = IO.Path.GetDirectoryName(configPath) & "\COPY_" & IO.Path.GetFileName(configPath)
                    ' File.Copy without overwrite throws when the target exists, so the old copy
                    ' must go first.
                    If IO.File.Exists(backupPath) Then IO.File.Delete(backupPath)
                    If IO.File.Exists(configPath) Then
                        IO.File.Copy(configPath, backupPath)
                    End If

                Catch ex As ConfigurationErrorsException
                    MessageBox.Show("XW POS has detected that your user settings file has become corrupted. This may be " & _
                        "due to a crash or improper exiting of the program. XW POS must reset your user settings in order " & _
                        "to continue.", "Corrupt user settings", _
                        MessageBoxButtons.OK, MessageBoxIcon.Error)
                    ' The configuration object was never obtained, so the failing file's path
                    ' comes from the exception.
                    Dim configPath As String = ex.Filename
                    Dim backupPath As String = IO.Path.GetDirectoryName(configPath) & "\COPY_" & IO.Path.GetFileName(configPath)
                    ' Without a saved copy, the corrupt file is just removed.
                    IO.File.Delete(configPath)
                    If IO.File.Exists(backupPath) Then
                        IO.File.Copy(backupPath, configPath)
                    End If
                End Try
            Catch ex As Exception
                ' Other failures are only shown, and startup still reaches the base call.
                MsgBox(ex.Message & "2")
            End Try

            Return MyBase.OnInitialize(commandLineArgs)
        End Function
    End Class
End Namespace
