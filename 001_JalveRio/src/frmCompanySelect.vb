' Walks the directory tree under SettingLoc on form load, descending depth first into every
' subdirectory and checking each file whose full path contains sett.inf.
Imports System.IO

Public Class frmCompanySelect
    Private Sub frmCompanySelect_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost

        Dim list As New ArrayList

        GetDirectories(SettingLoc, list)
    End Sub

    ''' <summary>
    ''' Each call has its own Try, so an exception in one directory ends only that level and the
    ''' caller's loop continues with the next sibling.
    ''' </summary>
    Sub GetDirectories(ByVal StartPath As String, ByRef DirectoryList As ArrayList)
        Try
            Dim AllDirectories As New ArrayList
            Dim Directories() As String = Directory.GetDirectories(StartPath)
            ' Add All to our results
            AllDirectories.AddRange(Directories)
            For Each D In Directories
                Dim i As New DirectoryInfo(D)

                Dim files As IO.FileInfo() = i.GetFiles
                For Each file In files
                    ' Contains matches anywhere in the full path, directory names included.
                    If file.FullName.Contains("sett.inf") Then
                    End If
                Next

                Call GetDirectories(D, DirectoryList)
            Next

        Catch ex As Exception
        End Try
    End Sub
End Class
