' Reassembles a framed payment-terminal reply that arrives as hex-string chunks, checks the frame,
' decodes its JSON payload, and then either shows a terminal error message or completes the
' payment on the POS form. responseIpay is meant to be called once for each chunk received. Bytes
' pile up in mOutData at mReadIndex from one call to the next. Every rejected or fully parsed
' frame resets mReadIndex to 0, so the next chunk starts a new frame.
Imports System.Data.Odbc
Imports DevExpress.XtraReports.Web.QueryBuilder
Imports System.Data.SqlServerCe
Imports System.Web.UI.WebControls.WebControl
Imports DevExpress.Utils.VisualEffects
Imports DevExpress.LookAndFeel
Imports System.Data
Imports System.Data.SqlClient
Imports DevExpress.XtraNavBar
Imports System.Windows.Forms.ComboBox
Imports DevExpress.XtraGrid.Views.Base.ViewInfo
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Views.Grid
Imports JalveRio.WELSALIXAdmin3x
Imports Zen.Barcode
Imports Oxford
Imports JalveRio.clsPOSReceipt
Imports Tamir.SharpSSH
Imports Tamir.SharpSSH.jsch
Imports WebSocketSharp

Partial Public Class frmTransInfo4x
    Inherits System.Windows.Forms.Form

    Private Enum selCtrl_enum
        cboItemName_suggest
        cboItemName_suggest_devE
        cboServiceBy
        cboContacts
        txtMfgCode2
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

    ''' <summary>
    ''' Each call appends one chunk. While the frame is still incomplete, the method returns without
    ''' resetting, so the next call continues from the same mReadIndex.
    ''' </summary>
    Public Sub responseIpay(hexstr As String)
        Dim jo As JSONOperation = New JSONOperation
        Dim data As Byte() = JSONOperation.HexStringToBytes(hexstr)
        ' A chunk that would overflow mOutData is thrown away, together with everything already
        ' buffered.
        If (data.Length > mOutData.Length - mReadIndex) Then
            mReadIndex = 0
            Exit Sub
        End If
        Array.Copy(data, 0, mOutData, mReadIndex, data.Length)

        ' s holds only the current chunk, as hex digits with the dashes removed, and the length
        ' and payload offsets below are read from it.
        Dim s As String = BitConverter.ToString(data)
        s = s.Replace("-", "")
        mReadIndex = mReadIndex + data.Length

        Dim tag_stx As Boolean = jo.checkSTX(mOutData)
        If (tag_stx) Then
            Exit Sub
        End If

        ' A length of zero or less keeps the buffer as it is and waits for the next chunk.
        Dim dataLength As Integer = jo.getDataLen(s)
        If (dataLength <= 0) Then
            Exit Sub
        End If

        ' Waits until at least dataLength + 5 bytes are buffered. For example, with dataLength 20,
        ' mReadIndex must reach 25 before the frame is checked.
        If (mReadIndex - 5 < dataLength) Then
            Exit Sub
        End If

        ' If checkETX or checkLRC returns True, the frame is dropped and the buffer is reset.
        Dim tag_etx As Boolean = jo.checkETX(mOutData, dataLength)
        If (tag_etx) Then
            mReadIndex = 0
            Exit Sub
        End If

        Dim tag_lrc As Boolean = jo.checkLRC(mOutData, dataLength)
        If (tag_lrc) Then
            mReadIndex = 0
            Exit Sub
        End If

        ' Protects the Substring below. The payload starts 6 hex characters in, so if s has 50
        ' characters, at most (50 - 6) \ 2 = 22 bytes fit, and a dataLength of 23 is rejected.
        If (dataLength > (s.Length - 6) \ 2) Then
            mReadIndex = 0
            Exit Sub
        End If

        Dim data_hex_str As String
        data_hex_str = s.Substring(6, dataLength * 2)

        ' The buffer is reset before parsing, so the outcome of parsing has no effect on reading
        ' the next frame.
        mReadIndex = 0 ' reset

        Dim data_hex() As Byte
        data_hex = JSONOperation.HexStringToBytes(data_hex_str)
        Dim result As String = System.Text.Encoding.Default.GetString(data_hex)

        Dim parser As JSONParser = New JSONParser()
        'response
        Dim resp As ResponseBean = parser.FromJson(result)

        ' If the parser returns Nothing, no message is shown and no payment is recorded.
        Dim tMsg As New frmTopMsgBox
        If (Not IsNothing(resp)) Then
            ' The listed result codes only show their message. Any other code falls through to
            ' Case Else and completes the sale.
            Select Case resp.resultCode
                Case "D03"
                    tMsg.showMsg("The original transaction has been VOID", True, "OK", True, "No", False, "", False, 800, False, True)
                Case "D11"
                    tMsg.showMsg("Duplicate order number", True, "OK", True, "No", False, "", False, 800, False, True)
                Case "E19"
                    tMsg.showMsg("The original transaction not found", True, "OK", True, "No", False, "", False, 800, False, True)
                Case "400"
                    tMsg.showMsg("Unknown", True, "OK", True, "No", False, "", False, 800, False, True)
                Case "401"
                    tMsg.showMsg("transaction(failed)", True, "OK", True, "No", False, "", False, 800, False, True)
                Case "402"
                    tMsg.showMsg("Invalid app type", True, "OK", True, "No", False, "", False, 800, False, True)
                Case "405"
                    tMsg.showMsg("Invalid original reference number", True, "OK", True, "No", False, "", False, 800, False, True)
                Case "406"
                    tMsg.showMsg("Invalid original voucher number", True, "OK", True, "No", False, "", False, 800, False, True)
                Case "407"
                    tMsg.showMsg("Invalid trans type", True, "OK", True, "No", False, "", False, 800, False, True)
                Case "409"
                    tMsg.showMsg("Invalid(amount)", True, "OK", True, "No", False, "", False, 800, False, True)
                Case "412"
                    tMsg.showMsg("Logon(failed)", True, "OK", True, "No", False, "", False, 800, False, True)
                Case "413"
                    tMsg.showMsg("transaction(Timeout)", True, "OK", True, "No", False, "", False, 800, False, True)
                Case "414"
                    tMsg.showMsg("SDK initialized failed", True, "OK", True, "No", False, "", False, 800, False, True)
                Case "416"
                    tMsg.showMsg("Invalid original transaction date", True, "OK", True, "No", False, "", False, 800, False, True)
                Case "417"
                    tMsg.showMsg("Unknown", True, "OK", True, "No", False, "", False, 800, False, True)
                Case "418"
                    tMsg.showMsg("transaction(cancel)", True, "OK", True, "No", False, "", False, 800, False, True)
                Case "421"
                    tMsg.showMsg("Logoff(failed)", True, "OK", True, "No", False, "", False, 800, False, True)
                Case "425"
                    tMsg.showMsg("Transaction number limit", True, "OK", True, "No", False, "", False, 800, False, True)
                Case "426"
                    tMsg.showMsg("Transaction function close", True, "OK", True, "No", False, "", False, 800, False, True)
                Case "427"
                    tMsg.showMsg("Transaction repeated call", True, "OK", True, "No", False, "", False, 800, False, True)
                Case Else
                    Dim paramval As String = frmPOS4.pos_btnCashClick(frmPOS4.POSds, False, False, False, False, "")

                    ' The call returns the text "False" on failure, and then nothing more happens.
                    ' Any other value is stored as posuuid on both the receipt and this form
                    ' before the buttons are disabled.
                    If paramval <> "False" Then

                        pReceipt.posuuid = paramval
                        posuuid = paramval

                        disabledBtn()

                        dontClear = False
                        Dim msg As New frmTopMsgBox
                        msg.showMsg("Payment done.", True, "OK", False, "No", False, "", False, 800, True, True)
                    End If
            End Select
        End If
    End Sub

End Class
