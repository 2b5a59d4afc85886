' Resets the point-of-sale screen between sales through a single method on the partial frmPOS4
' form. pos_btnClearClick first sends the idle text to the customer displays. It then empties the
' voucher and bank-charge tables, calls clear, and resets receipt, table, alert and payment state
' held on this form, rcpPayment and other forms. Its optional flags let a caller skip the first
' display update or keep the table assignment. It ends by reloading any selected template, tidying
' shared-table layouts, resetting tourism tax and restarting the clock timer.
Imports System.Deployment.Application
Imports ixlavel.clsAdmin3x
Imports ixlavel.clsOfflineSetting
Imports MySql.Data.MySqlClient
Imports System.Data.SqlServerCe

Partial Public Class frmPOS4
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Passing showTransform as True skips the first display and is forwarded to clear; passing
    ''' skipClearTable as True keeps the table number, table button and layout customer and event
    ''' fields.
    ''' </summary>
    Public Sub pos_btnClearClick(Optional ByVal showTransform As Boolean = False, Optional ByVal skipClearTable As Boolean = False)

        If showTransform = False Then
            'Send to 2daway 
            pos_cls.sendToDisplay1(WELSALIXAdmin3x.varDisplayLine1, WELSALIXAdmin3x.varDisplayLine2)
        End If

        'send to LCD
        If getPOSfrm.SerialPortDisplay2.IsOpen Then
            pos_cls.clearStandDisplay2(SerialPortDisplay2)
            SerialPortDisplay2.Write(CType(pos_cls.stringStandDisplay2(WELSALIXAdmin3x.varDisplayLine1), String))
            SerialPortDisplay2.Write(CType(pos_cls.stringStandDisplay2(WELSALIXAdmin3x.varDisplayLine2), String))
        End If

        cvoucheroffline.Rows.Clear()

        thirdPartyVoucher.Rows.Clear()

        ccBankCharges.Rows.Clear()
        otherExtraCharges = 0
        clear(showTransform)
        ' The receipt button shows the prefix followed by the running number, so prefix "R" and
        ' number 105 give "R105".
        btnReceiptNo.Text = WELSALIXAdmin3x.varPrefix & runningReceiptNo
        If skipClearTable = False Then
            rcpPayment.tableNo = 0
            btnTable.Text = ""
            btnTable.Tag = ""
            frmLayout3x.customerName = ""
            frmLayout3x.eventbody = ""
            frmLayout3x.eventuuid = ""
        End If

        updateReceipt = 0

        'clear disabled button state
        getPOSfrm.btnUpdateAttach.Visible = False
        frmTransInfo3x.btnUpdateReceipt.Enabled = False
        checkPettyCashOverLimitBlockTransaction()

        'Remove shipping label
        Dim controlsInfo As Control() = frm2ndDisplay3x.picScfreenImg.Controls.Find("lblInfo", True)
        ' Find searches child controls recursively, and only the first match is removed.
        If controlsInfo.Count > 0 Then
            frm2ndDisplay3x.picScfreenImg.Controls.Remove(controlsInfo(0))
        End If

        'remove qr  code
        Dim controlsQRCode As Control() = frm2ndDisplay3x.picScfreenImg.Controls.Find("picQR", True)
        If controlsQRCode.Count > 0 Then
            frm2ndDisplay3x.picScfreenImg.Controls.Remove(controlsQRCode(0))
        End If

        frm2ndDisplay3x.picScfreenImg.SendToBack()

        ' All three alert pickers get the same fixed date, so no alert from the previous sale
        ' carries over.
        getPOSfrm.dtpAlert1.Value = "1900-01-01 00:00:00"
        getPOSfrm.dtpAlert2.Value = "1900-01-01 00:00:00"
        getPOSfrm.dtpAlert3.Value = "1900-01-01 00:00:00"

        getPOSfrm.dtpAlert1.CustomFormat = "dd/MM/yyyy hh:mm tt"
        getPOSfrm.dtpAlert2.CustomFormat = "dd/MM/yyyy hh:mm tt"
        getPOSfrm.dtpAlert3.CustomFormat = "dd/MM/yyyy hh:mm tt"

        getPOSfrm.dtpNewReceiptDate.CustomFormat = "dd MMM yyyy hh:mm:ss tt "
        getPOSfrm.dtpNewReceiptDate.Value = Date.Now

        frmdocPIM3x.clearPIMSavedValues()
        rcpPayment.bankAmt = "0"
        rcpPayment.bankValue = "0"
        rcpPayment.otherValue = "0"
        ' clear location and timeslot
        selectedLocation = ""
        selectedTimeSlot = ""
        frmPOS25x.btnOrderKioskSearchContact.Text = "Scan Member Card"
        frmPOS25x.btnOrderKioskInfo.Text = ""

        ' In kiosk ordering mode the Home button is clicked in code.
        If WELSALIXAdmin3x.varWELSALIXModule = WELSALIXModule.Kiosk_Ordering Then
            frmPOS25x.btnHome.PerformClick()
        End If

        Dim strTemplateName As String = frmPOS25x.cboTemplate.SelectedValue.ToString
        ' A bound combo can return its row object's type name instead of a value, so that text and
        ' an empty string are both treated as no template.
        If strTemplateName <> "System.Data.DataRowView" And strTemplateName <> "" Then
            frmPosTemplate.loadTemplateToPos(frmPOS25x.cboTemplate.SelectedValue)
        End If

        getPOSfrm.txtPet.Text = ""
        getPOSfrm.txtPet.Tag = ""
        getPOSfrm.txtPetJobSheet.Text = ""
        getPOSfrm.txtPetJobSheet.Tag = ""

        If WELSALIXAdmin3x.varAbleShareTable = True Then
            Dim layout As New clsLayout3x(generalLayoutFile)
            layout.scrappedUnoccupiedLayouts()
        End If

        ' Reset tourism tax
        If WELSALIXAdmin3x.varTourismTaxEnabled = True And WELSALIXAdmin3x.varTourismTaxAmount > 0 Then
            frmPOS25x.rcpPayment.tourismTax = True
        Else
            frmPOS25x.rcpPayment.tourismTax = False
        End If
        frmPOS25x.tsLblTourismTax.Text = 0

        ' Reset the tooltip on the sales by combo box
        frmPOS25x.ToolTip1.SetToolTip(frmPOS25x.cboServiceBy, "Opened By")

        ' Display the current time when the clear button is pressed
        frmPOS25x.Timer_time.Start()

    End Sub

End Class
