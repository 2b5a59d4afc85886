' Shows the agreement text from agreement.rtf in the startup folder and records the user's choice
' in clicked, which is 1 only when Accept is pressed; Accept can be pressed only while the agree
' box is checked.
Imports ixlavel.WelsalixOnline

Public Class frmAgreement

    ''' <summary>
    ''' Set to 0 on load and to 1 only by Accept, so Reject or closing the window leaves it 0.
    ''' </summary>
    Public clicked As Integer

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAccept.Click
        clicked = 1 'Accepted
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReject.Click
        Me.Close()
    End Sub

    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
    End Sub

    Private Sub frmTopMsgBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.TopMost = WELSALIXAdmin3x.varTopMost

        Try
            RichTextBox1.LoadFile(System.Windows.Forms.Application.StartupPath + "\agreement.rtf", RichTextBoxStreamType.RichText)
        Catch ex As Exception
            ' If the file is missing or unreadable, this is reported as a version mismatch and the
            ' application exits.
            clsTopMostMessageBox.Show("", "Version mismatched, please install latest version first", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Application.Exit()
        End Try

        clicked = 0

    End Sub

    Private Sub chkAgree_CheckedChanged(sender As Object, e As EventArgs) Handles chkAgree.CheckedChanged
        If chkAgree.Checked Then
            btnAccept.Enabled = True
        Else
            btnAccept.Enabled = False
        End If
    End Sub
End Class
