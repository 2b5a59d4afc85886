' Catalog form that, on load, takes its TopMost state from the shared admin setting, matching how
' the cash flow form stacks.
Imports System.Drawing.Imaging

Public Class frmCatalog

    Private Sub btnOpenPhoto1_Click(sender As System.Object, e As System.EventArgs) Handles btnOpenPhoto1.Click
    End Sub


    Private Sub btnPic1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnPic1.Click

    End Sub

    Private Sub frmCatalog_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.TopMost = modGlobals.WELSALIXAdmin3x.varTopMost
    End Sub
End Class
