' Handles closing of the inventory form: depending on a module flag it clears the current user and
' reopens a reset login form (optionally preparing auto-login), and if itemChanged is set it
' reloads the point-of-sale cache and repopulates the item and category controls on frmPOS25x.
Imports ixlavel
Imports System.Data.SqlClient
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Base.ColumnView
Imports DevExpress.XtraEditors
Imports DevExpress.XtraBars
Imports ixlavel.clsInventory
Imports System.Data.SqlServerCe
Imports System.Data.SQLite
Imports QuickLearnEng
Imports System.Deployment.Application
Imports DevExpress.XtraEditors.Repository

Partial Public Class frmInventory3x
    Inherits System.Windows.Forms.Form

    Public WithEvents btnSearchVendor As System.Windows.Forms.Button
    Public WithEvents SyncToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

    Private Sub frmInventory3x_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Me.Dispose()
        ' Only when varBMOModule equals 1 does closing this form clear the user and return to the
        ' login form.
        If WELSALIXAdmin3x.varBMOModule = 1 Then
            WELSALIX3x.clearUser()
            With frmLogin4x
                .txtStatus.Text = ""
                .picFP.Image = Nothing
                .txtPrompt.Text = ""
                .Show()
                .txtUserName.Focus()
                ' Credentials are prefilled only when both the stored username and password are
                ' non-empty; the cancel button and timer are enabled only if varAuto_loginUse is
                ' also true.
                If WELSALIXAdmin3x.varAuto_loginUsername <> "" And WELSALIXAdmin3x.varAuto_loginPassword <> "" Then
                    .txtUserName.Text = WELSALIXAdmin3x.varAuto_loginUsername
                    .txtPassword.Text = WELSALIXAdmin3x.varAuto_loginPassword
                    If WELSALIXAdmin3x.varAuto_loginUse Then
                        .btnCancelAutoLogin.Visible = True
                        .tmAutoLogin.Enabled = True
                        .tmAutoLogin.Start()
                    End If
                End If
            End With

        End If

        ' The cache is reloaded first, then the category panel and item suggestion lookup on
        ' frmPOS25x are repopulated.
        If itemChanged Then
            pos_cls.load_cache()
            frmPOS25x.populateCategoryButton(getPOSfrm.populatingCategory, frmPOS25x.genPanel)
            pos_cls.populateItemCombo("", frmPOS25x.glueItemName_suggest, frmPOS25x.gvItemName_suggest)
        End If

    End Sub
End Class
