' Adds to the form a parameterless delegate type and an Integer enum of seventeen members.
Partial Class frmPOS25x
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fits any Sub that takes no arguments.
    ''' </summary>
    Private Delegate Sub UpdateFormDelegate()
    ''' <summary>
    ''' Members count up from 0 (cboServiceBy is 2, txtTendered is 16), so inserting one renumbers
    ''' every later member.
    ''' </summary>
    Public Enum selCtrl_enum As Integer
        cboItemName_suggest
        cboItemName_suggest_devE

        cboServiceBy
        cboContacts
        txtMfgCode2
        txtMfgCode3
        numTableNo
        txtPax
        txtpaydebt
        txtcash
        txtVoucherNo
        txtReceiptNo
        txtExtraDisc
        txtBalance
        txtSrvc
        txtTax
        txtTendered
    End Enum
End Class
