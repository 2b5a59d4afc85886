' On closing, disposes the form, sends a POS-mode session back to a cleared login screen with
' optional auto-login, and refreshes POS item data when items changed.
Imports ixlavel.clsGlobalItem
Imports DevExpress
Imports ixlavel
Partial Public Class frmInventory4x
    Inherits System.Windows.Forms.Form

    Private Sub frmInventory4x_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Me.Dispose()

        ' Outside POS module mode, no user is cleared and no login screen appears.
        If WELSALIXAdmin3x.varWELSALIXModule = clsAdmin3x.welsalixModule.eMOD_POS Then  'to avoid error, don't remove this
            WELSALIX3x.clearUser()

            With frmLogin4x
                'login
                .txtStatus.Text = ""
                .picFP.Image = Nothing
                .txtPrompt.Text = ""
                .Show()
                .txtUserName.Focus()

                'use saved auto-login value
                If WELSALIXAdmin3x.varAuto_loginUsername <> "" And WELSALIXAdmin3x.varAuto_loginPassword <> "" Then
                    .txtUserName.Text = WELSALIXAdmin3x.varAuto_loginUsername
                    .txtPassword.Text = WELSALIXAdmin3x.varAuto_loginPassword

                    ' Saved credentials only prefill the fields; the auto-login timer runs only
                    ' when auto-login use is on.
                    If WELSALIXAdmin3x.varAuto_loginUse Then
                        .btnCancelAutoLogin.Visible = True
                        .tmAutoLogin.Enabled = True
                        .tmAutoLogin.Start()
                    End If
                End If
            End With
        End If

        ' The cache reloads first so category buttons and item suggestions rebuild from current
        ' data.
        If itemChanged Then
            pos_cls.load_cache()
            frmPOS25x.populateCategoryButton(getPOSfrm.populatingCategory, frmPOS25x.genPanel)
            pos_cls.populateItemCombo("", frmPOS25x.glueItemName_suggest, frmPOS25x.gvItemName_suggest)
        End If
    End Sub
End Class
