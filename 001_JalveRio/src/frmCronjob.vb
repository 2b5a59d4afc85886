Imports System.Data.OleDb
Imports System.Data.SqlServerCe

Public Class frmCronjob
    Private Sub frmCronjob_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.TopMost = modGlobals.WELSALIXAdmin3x.varTopMost
        Dim cmdArgs As String() = System.Environment.GetCommandLineArgs()
        If cmdArgs.Length > 1 Then
            ' Index 0 of GetCommandLineArgs is the program itself, so each argument after it is
            ' shown in its own message box.
            For i As Integer = 1 To cmdArgs.Length - 1
                MessageBox.Show(cmdArgs(i).ToString)
            Next
        Else
            MessageBox.Show("No task specified.")
        End If
        ' The whole application closes once the messages are dismissed, before the form is ever
        ' used.
        Application.Exit()
    End Sub
End Class
