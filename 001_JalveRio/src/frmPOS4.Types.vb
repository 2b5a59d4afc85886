Partial Public Class frmPOS4

    ''' <summary>
    ''' The receipt an order is saved under (amc). amd, run on its own thread once the order is
    ''' saved, brings the receipt's stored totals and today's receipt totals up to date.
    ''' </summary>
    Friend Class dd
        Public amc As String = ""

        Public Sub amd()
            If amc = "" Then Exit Sub
            Try
                pos_cls.updateReceiptTax(amc)
            Catch ex As Exception
            End Try
        End Sub
    End Class

    ''' <summary>
    ''' The "User" window of the POS form: ajz is the window, ajy its user list and aka the POS form.
    ''' </summary>
    Partial Friend Class cu
        Public Property ajy As ComboBox
            Get
                Return cbo_close
            End Get
            Set(ByVal value As ComboBox)
                cbo_close = value
            End Set
        End Property

        Public Property ajz As Form
            Get
                Return frm
            End Get
            Set(ByVal value As Form)
                frm = value
            End Set
        End Property

        Public Property aka As frmPOS4
            Get
                Return posForm
            End Get
            Set(ByVal value As frmPOS4)
                posForm = value
            End Set
        End Property

        ''' <summary>
        ''' A user picked in the list becomes the POS form's user.
        ''' </summary>
        Public Sub akb(ByVal sender As Object, ByVal e As System.EventArgs)
            btn_choose_click(sender, e)
        End Sub

        ''' <summary>
        ''' "Apply": the chosen user serves every line of the order, then the window closes.
        ''' </summary>
        Public Sub akd(ByVal sender As Object, ByVal e As System.EventArgs)
            btn_apply_click(sender, e)
            frm.Close()
        End Sub
    End Class

    Partial Friend Class cz
        ''' <summary>
        ''' Looks up the member typed in the member box and shows the member's phone and points.
        ''' </summary>
        Private Sub als()
            If cbo_pos_member.Text = "" Then Exit Sub
            Try
                Dim customeruuid As String = contact_dll.selectContactbyname_returnuuid(cbo_pos_member.Text)
                If customeruuid = "" Then
                    ixlavel.WelsalixOnline.clsTopMostMessageBox.Show("", "Member not found.", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
                txtPointOfSelf.Tag = customeruuid
                txtPointOfSelf.Text = contact_dll.getMemberRedeemBalance(customeruuid)
                txtphone.Text = contact_dll.getPhoneNumber(customeruuid)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End Sub
    End Class

End Class
