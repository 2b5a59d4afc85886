' Declares a title label and two combo boxes as public controls of frmReportOption, and passes the
' form itself to showReport when btnPreview is clicked.
Imports System.Data.SqlClient
Imports DevExpress.Utils
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.Data

Partial Public Class frmReportOption
    Inherits System.Windows.Forms.Form

    Public WithEvents lblReportTitle As System.Windows.Forms.Label
    Public WithEvents cboOrderBy As System.Windows.Forms.ComboBox
    Public WithEvents cboOption As System.Windows.Forms.ComboBox

    ''' <summary>
    ''' Because Me is passed, showReport gets this form instance, and its public controls are
    ''' reachable through it.
    ''' </summary>
    Private Sub btnPreview_Click(sender As System.Object, e As System.EventArgs) Handles btnPreview.Click
        showReport(Me)
    End Sub

End Class
