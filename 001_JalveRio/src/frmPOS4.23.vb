' Partial code for the frmPOS4 point-of-sale form. It holds two plain data classes, posLayout and
' receiptPayment, and handlers that build small dialogs and panels in code at runtime.
' refreshPOSAlert sets the alert button image from an unread count. pos_btnExactClick records a
' payment equal to the outstanding balance by passing it to pos_btnCashClick through the shared
' posReceipt state. The installment handlers create one named panel inside panelReceiptProp on
' first use and then toggle its visibility.
Imports JalveRio.modGlobals
Imports System.IO.Ports
Imports System.Drawing.Printing
Imports System.Management
Imports System.Net.Sockets
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports System.Threading.Thread
Imports Zen.Barcode
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports DevExpress.XtraEditors.Repository
Imports WinSCP

Partial Public Class frmPOS4
    Inherits System.Windows.Forms.Form

#Region "class"
    ''' <summary>
    ''' Plain holder with public fields only and no logic. Boolean fields are true/false switches,
    ''' Integer fields hold sizes or split values, and txtTransRemarkTop holds text.
    ''' </summary>
    Public Class posLayout
        Public showDate As Boolean
        Public receiptNo As Boolean
        Public Contact As Boolean
        Public Contact_ReadOnly As Boolean
        Public Contact_Search As Boolean
        Public table As Boolean
        Public tableFontSize As Integer
        Public Pax As Boolean
        Public OpenedBy As Boolean
        Public OpenedByFontSize As Integer
        Public Currency As Boolean
        Public PosStatus As Boolean
        Public SplitPay As Boolean
        Public AdvanceSearch As Boolean
        Public pager As Boolean
        Public template As Boolean
        Public searchItem As Boolean
        Public stickyCursor As Boolean
        Public scanTextBox As Boolean
        Public scanTextBox2 As Boolean
        Public topMenu As Boolean
        Public topMenuStrip As Boolean
        Public btnLocker As Boolean
        Public btnLayout As Boolean
        Public btnAlert As Boolean
        Public btnPriceChecker As Boolean
        Public btnPaymentDetail As Boolean
        Public splitPOS As Integer
        Public splitItems As Integer
        Public splitFrontButtons As Integer
        Public frontRoundUp As Boolean
        Public frontTendered As Boolean
        Public frontChange As Boolean
        Public frontExtraDisc As Boolean
        Public frontOrder As Boolean
        Public frontOther As Boolean
        Public frontExact As Boolean
        Public frontCash As Boolean
        Public tabReceipt As Boolean
        Public tabDate As Boolean
        Public tabOther As Boolean
        Public tabAttach As Boolean
        Public tabVehicle As Boolean
        Public tabPet As Boolean
        Public memberInfo As Boolean
        Public webcam As Boolean
        Public chkOrder As Boolean
        Public btnOrderKioskInfo As Boolean
        Public btnTransRemarkTop As Boolean
        Public txtTransRemarkTop As String
        Public setBtn As Boolean
        Public keyboard As Boolean
        Public editGrid As Boolean
        Public itemFontSize As Integer
    End Class
    ''' <summary>
    ''' Payment values for a receipt. taxAmt is a String while the other amounts are Double, so
    ''' callers must convert it before doing arithmetic.
    ''' </summary>
    Public Class receiptPayment
        Public tableNo As Integer
        Public bankAmt As Double
        Public bankValue As Double
        Public currencyRate As Double
        Public curentPrepaid As Double
        Public otherValue As Double
        Public taxAmt As String
        Public tourismTax As Boolean
    End Class
#End Region
#Region "Declaration"

#End Region
    ''' <summary>
    ''' Builds a new modal Pax dialog in code on every click, so no dialog state carries over
    ''' between clicks.
    ''' </summary>
    Private Sub btnPax_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPax.Click
        Dim frmPax As New Form
        Dim txtPax As TextBox
        Dim btnOk As Button
        Dim lblPax As Label

        With frmPax
            .Name = "Pax"
            .Text = "Pax"
            .Width = 510
            .Height = 150
        End With

        'label
        lblPax = New Label
        With lblPax
            .Name = "lblpax"
            .Width = 120
            .Text = "PAX"
            .Font = New Font("Microsoft Sans Serif", 12, FontStyle.Regular)
            .Padding = New Padding(2, 2, 2, 2)
            .Location = New System.Drawing.Point(20, 20)
        End With

        'Textbox
        txtPax = New TextBox
        With txtPax
            .Name = "txtPax"
            .Width = 150
            ' Prefills the box from the current receipt, so an existing pax value is shown for
            ' editing.
            .Text = posReceipt.pax_store_as_customerid
            .Font = New Font("Microsoft Sans Serif", 12, FontStyle.Regular)
            ' Puts the box just right of the label, at X = 20 + 120 = 140 and the same Y of 20.
            .Location = New Point(lblPax.Location.X + lblPax.Width, lblPax.Location.Y)
        End With

        'Button
        btnOk = New Button
        With btnOk
            .Name = "btnPaxOk"
            .Text = "OK"
            .Width = 80
            .Height = 30
            ' Puts the button under the box: X = 140 and Y = label top + label height + 5. For
            ' example, a 23-pixel label gives Y = 48.
            .Location = New System.Drawing.Point(lblPax.Location.X + lblPax.Width, lblPax.Location.Y + lblPax.Height + 5)
        End With

        With frmPax
            .Controls.Add(lblPax)
            .Controls.Add(txtPax)
            .Controls.Add(btnOk)
        End With
        ' ShowDialog blocks until the dialog is closed, so the handler ends only after the user
        ' dismisses it.
        frmPax.ShowDialog()
    End Sub
    ''' <summary>
    ''' Chooses the alert button image by index in imgList. When the permission check passes, image
    ''' 0 is used; otherwise the unread count is the index.
    ''' </summary>
    Public Sub refreshPOSAlert()
        If WELSALIX3x.getPermission(WELSALIX3x.perm_disable_view_alert) Then
            btnAlert.Image = imgList.Images(0)
        Else
            Dim alert As Integer = alert_dll.getUnreadAlertCount_All
            ' Counts above 99 share index 100, so imgList needs at least 101 images. A count of 5
            ' uses image 5, and a count of 250 uses image 100.
            If alert > 99 Then
                btnAlert.Image = imgList.Images(100)
            Else
                btnAlert.Image = imgList.Images(alert)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns Yes once the payment is recorded and No when the user declines or the cash routine
    ''' returns "False". On the expired path Exit Function returns the enum default 0, which is
    ''' neither Yes nor No.
    ''' </summary>
    Public Function pos_btnExactClick(Optional ByVal suppressMsgBox As Boolean = False, Optional ByVal disableAllPrintJob As Boolean = False) As MsgBoxResult
        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Function
        End If

        Dim msgResult As MsgBoxResult = MsgBoxResult.No
        ' Asks for confirmation only when the exact-payment setting is on and the caller has not
        ' suppressed message boxes.
        If WELSALIXAdmin3x.varExactConfirm AndAlso suppressMsgBox = False Then
            msgResult = MsgBox("Please make sure you are receiving exact payment.", MsgBoxStyle.YesNo + MsgBoxStyle.Information, "XW POS")
            If msgResult = MsgBoxResult.No Then
                Return msgResult
            End If
        End If

        ' Change is zero because an exact payment gives no change.
        posReceipt.change = 0
        ' Tendered becomes the outstanding balance rounded to two decimals through the "0.00"
        ' format. For example, roundUp 25.50 minus paidHist 10.00 gives 15.5.
        posReceipt.tendered = Val((posReceipt.roundUp - posReceipt.paidHist).ToString("0.00"))
        If Val(posReceipt.tendered) < Val((posReceipt.roundUp - posReceipt.paidHist).ToString("0.00")) Then
            msgResult = MsgBox("Please make sure you are receiving exact payment.", MsgBoxStyle.YesNo + MsgBoxStyle.Information, "XW POS")
            If msgResult = MsgBoxResult.No Then
                Return msgResult
            End If
        End If

        ' Hands the actual posting to pos_btnCashClick and passes through the caller's print and
        ' message-box flags. Its String result is the new receipt uuid or the text "False".
        posReceipt.posuuid = pos_btnCashClick(POSds, False, disableAllPrintJob, suppressMsgBox, False, "")
        ' The "False" result is cleared to an empty string so posReceipt.posuuid never holds that
        ' text after a failed post.
        If posReceipt.posuuid = "False" Then
            posReceipt.posuuid = ""
            Return MsgBoxResult.No
        Else
            Return MsgBoxResult.Yes
        End If
    End Function
    ''' <summary>
    ''' Searches panelReceiptProp recursively by name. The first click creates the panel already
    ''' visible, and later clicks flip its visibility.
    ''' </summary>
    Private Sub btnInstallment_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInstallment.Click
        Dim pInstallment() = panelReceiptProp.Controls.Find("pInstallment", True)
        If pInstallment.Length > 0 Then
            Dim p As Panel = pInstallment(0)
            If p.Visible = True Then
                p.Visible = False
            Else : p.Visible = True
            End If
        Else
            panelInstallment()
        End If
    End Sub
    ''' <summary>
    ''' Creates the installment panel only if none named "pInstallment" exists yet, so repeated
    ''' calls never add a second copy.
    ''' </summary>
    Private Sub panelInstallment()
        Dim pInstallment() = panelReceiptProp.Controls.Find("pInstallment", True)
        If pInstallment.Length <= 0 Then
            Dim lblInstall As New Label
            With lblInstall
                .Name = "lblinstall"
                .Width = 100
                .Text = "Installment"
                .Location = New System.Drawing.Point(20, 20)
            End With

            Dim chkInstallment As New CheckBox
            With chkInstallment
                .Name = "chkInstallment"
                .Width = 200
                ' Sits right of the label at X = 20 + 100 = 120 and 4 pixels higher (Y = 16),
                ' which lines the checkbox up with the label text.
                .Location = New System.Drawing.Point(lblInstall.Location.X + lblInstall.Width, lblInstall.Location.Y - 4)
            End With

            Dim labelRemind As New Label
            With labelRemind
                .Name = "lblinstallRemind"
                .Width = 100
                .Text = "Reminder"
                ' Child controls are placed relative to the previous row, so moving lblInstall
                ' moves the whole layout.
                .Location = New System.Drawing.Point(lblInstall.Location.X, lblInstall.Location.Y + lblInstall.Height)
            End With

            Dim numInstallmentRemind As New NumericUpDown
            With numInstallmentRemind
                .Name = "chkInstallment"
                .Width = 200
                .Location = New System.Drawing.Point(labelRemind.Location.X + labelRemind.Width, labelRemind.Location.Y - 4)
            End With

            Dim btnInstallmentHist As New Button
            With btnInstallmentHist
                .Name = "btnOpenInstallment"
                .Text = "History"
                .Width = 80
                .Height = 30
                .Location = New System.Drawing.Point(labelRemind.Location.X, labelRemind.Location.Y + labelRemind.Height)
                AddHandler .Click, Sub()
                                   End Sub
            End With

            Dim pInstallment1 As New Panel
            With pInstallment1
                .Name = "pInstallment"
                .Height = 100
                .BackColor = Color.PaleTurquoise
                ' Docking to the top stretches the 100-pixel-high panel across the width of
                ' panelReceiptProp.
                .Dock = DockStyle.Top
                .Visible = True
                .Controls.Add(lblInstall)
                .Controls.Add(chkInstallment)
                .Controls.Add(labelRemind)
                .Controls.Add(numInstallmentRemind)
                .Controls.Add(btnInstallmentHist)
            End With

            ' Once added, the panel can be found by its name "pInstallment", which is what the
            ' toggle in btnInstallment_Click and the guard above depend on.
            panelReceiptProp.Controls.Add(pInstallment1)

        End If

    End Sub
End Class
