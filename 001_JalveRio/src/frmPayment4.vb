' Declares the controls and private state of a payment form: an iPay88 contact combo box, a
' requery button and grid, a tab control, a payment-type tree, redeem-point labels, card and scan
' options, and a terminal group box. Beside these it holds a receipt, a WebSocket client and a
' read index.
Imports WebSocketSharp

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPayment4
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents means any Handles clause for these controls attaches when the field is assigned
    ''' and detaches when it is replaced.
    ''' </summary>
    Friend WithEvents cboIpay88Contacts As ComboBox
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents btnIpay88Requery As Button
    Friend WithEvents gcIpay88Requery As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvIpay88Requery As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents TabPage1 As TabPage
    Friend WithEvents TabPage2 As TabPage
    Friend WithEvents TabPage3 As TabPage
    Friend WithEvents TabPage4 As TabPage
    Friend WithEvents TabPage5 As TabPage
    Friend WithEvents TabPage6 As TabPage
    Friend WithEvents TabPage7 As TabPage
    Friend WithEvents TabPage8 As TabPage
    Friend WithEvents TabPage9 As TabPage
    Friend WithEvents TabPage10 As TabPage
    Friend WithEvents TabPage11 As TabPage
    Friend WithEvents TabPage12 As TabPage
    Friend WithEvents TabPage13 As TabPage
    Friend WithEvents TabPage14 As TabPage
    Friend WithEvents TabPage15 As TabPage
    Friend WithEvents TabPage16 As TabPage
    Friend WithEvents TabPage17 As TabPage
    Friend WithEvents TabPage18 As TabPage
    Friend WithEvents treePaymentType As DevExpress.XtraTreeList.TreeList
    Friend WithEvents tlistPaymentType As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents lblRedeemPointsRequired As Label
    Friend WithEvents lblRedeemRatio As Label
    Friend WithEvents PictureBox2 As PictureBox
    Friend WithEvents TabPage19 As TabPage
    Friend WithEvents optCard As RadioButton
    Friend WithEvents optScan As RadioButton
    Friend WithEvents grpIpay88Terminal As GroupBox

    Private populatingContact As Boolean
    Private ismscls As Isms
    ''' <summary>
    ''' Holds Nothing, not an empty string, until assigned.
    ''' </summary>
    Private lastPOSuuid As String

    ''' <summary>
    ''' Public, so code outside the form can read or replace the receipt.
    ''' </summary>
    Public pReceipt As clsPOSReceipt

#Region "11.6 websocket for payment"
    ''' <summary>
    ''' Holds Nothing until a client is created.
    ''' </summary>
    Private ws As WebSocket

    ''' <summary>
    ''' Starts at 0.
    ''' </summary>
    Private mReadIndex As Integer


#End Region

End Class
