' Adds to the form class a parameterless delegate type and an enumeration whose members share
' names with its entry controls.
Imports System.Drawing.Printing
Imports Ionic.Zip
Imports JalveRio.modGlobals
Imports JalveRio.modPOS
Imports System.Web
Imports System.Drawing.Text

Partial Public Class frmPOS4
    Inherits Form

    Private Delegate Sub UpdateFormDelegate()

#Region " variables "

    ''' <summary>
    ''' With no explicit values, members are numbered 0 through 16 in declaration order, so
    ''' inserting or reordering one shifts every later value.
    ''' </summary>
    Public Enum selCtrl_enum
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

#End Region

End Class
