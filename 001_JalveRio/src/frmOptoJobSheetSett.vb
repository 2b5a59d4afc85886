' Shows the stored job sheet prefix for editing and, on Save, writes the text back to
' WELSALIXAdmin3x and persists it through saveSetting_Adhoc.
Imports System.Data.SqlClient
Imports System

Public Class frmOptoJobSheetSett

    Private Sub frmSQLAccountingSett_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown

        txtOptoJobSheetPrefix.Text = WELSALIXAdmin3x.varOptoJobSheetPrefix


    End Sub

    Private Sub tsBtnSave_Click(sender As Object, e As EventArgs) Handles tsBtnSave.Click

        ' Assign first, because the save call is not passed the prefix itself.
        WELSALIXAdmin3x.varOptoJobSheetPrefix = txtOptoJobSheetPrefix.Text

        WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)

        MsgBox("Setting saved")

    End Sub

    Private Sub frmSQLAccountingSettg_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Me.TopMost = WELSALIXAdmin3x.varTopMost

    End Sub
End Class
