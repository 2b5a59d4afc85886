Imports System.Data.SqlClient
Imports System.IO

Partial Public Class frmLayout3x
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The slip layout the online-order QR is printed with once it has been designed; its data set
    ''' is the report data "Online Order QR" (the receipt's posuuid as the where part).
    ''' </summary>
    Private ReadOnly Property onlineQRLayoutFile() As String
        Get
            Return SettingLoc & "xreports\onlineOrderQR.repx"
        End Get
    End Property

    Private Sub designQRLayout()
        frmReportDesigner.reportTag = "Online Order QR"
        frmReportDesigner.autoLoadReport = onlineQRLayoutFile
        frmReportDesigner.autoConnDetails = ""
        frmReportDesigner.Show()
    End Sub

    ''' <summary>
    ''' Prints the self-service ordering QR of a receipt again. useIPAddress puts the shop's
    ''' outside IP in the link in place of its DDNS name.
    ''' </summary>
    Private Sub reprintQR(ByVal posuuid As String, ByVal useIPAddress As Boolean)
        If posuuid = "" Then
            ixlavel.WelsalixOnline.clsTopMostMessageBox.Show("", "No open receipt on this table.", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        Try
            If File.Exists(onlineQRLayoutFile) Then
                Dim reportDB As clsReportDB = New clsReportDB
                Dim xtrareports As DevExpress.XtraReports.UI.XtraReport = DevExpress.XtraReports.UI.XtraReport.FromFile(onlineQRLayoutFile, True)
                xtrareports.Tag = "Online Order QR"
                reportDB.setReportDataSource(xtrareports, posuuid, useIPAddress.ToString, Nothing, "")
                Dim printTool As DevExpress.XtraReports.UI.ReportPrintTool = New DevExpress.XtraReports.UI.ReportPrintTool(xtrareports)
                printTool.Print(WELSALIXAdmin3x.varReceiptPrinterSetting.PrinterName)
            Else
                ' No slip designed yet: the QR goes out on the receipt printer as an image line,
                ' the way the receipt footer prints its QR.
                Dim reportDB As clsReportDB = New clsReportDB
                Dim ds As DataSet = reportDB.getReportDataSource("Online Order QR", posuuid, useIPAddress.ToString, Nothing, "")
                Dim qrPath As String = generalImgPath & "\onlineOrderQR.png"
                CType(ds.Tables("qrcode").Rows(0)("qrcode"), Image).Save(qrPath, System.Drawing.Imaging.ImageFormat.Png)

                Dim str As String = "~~column size~~1|800|1" & vbCrLf & "~~alignDef~~C|C|C" & vbCrLf
                If ds.Tables("pos").Rows.Count > 0 Then
                    str = str & "|" & ds.Tables("pos").Rows(0)("table_name").ToString & "|" & vbCrLf
                    str = str & "|" & ds.Tables("pos").Rows(0)("transno").ToString & "|" & vbCrLf
                End If
                str = str & "|~~imgpathstart~~" & qrPath & "~~imgpathend~~|" & vbCrLf
                str = str & "|Scan to order|" & vbCrLf

                Dim reportPrinter As clsReportPrinter3x = New clsReportPrinter3x(WELSALIXAdmin3x.varReceiptPrinterSetting)
                reportPrinter.g_dataToPrint = str
                reportPrinter.print()
            End If
        Catch ex As Exception
            ixlavel.WelsalixOnline.clsTopMostMessageBox.Show("", "Error: " & ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Prints the ordering QR for a table. An occupied table uses its unpaid receipt; a free table
    ''' first gets an empty receipt of its own, so the orders placed through the QR land on it.
    ''' </summary>
    Private Sub generateQRCode(ByVal tableNo As Integer, ByVal occupied As Boolean, ByVal useIPAddress As Boolean)
        If tableNo <= 0 Then Exit Sub
        Dim posuuid As String = ""
        If occupied Then
            posuuid = runningReceipt3x.findReceiptByTable_notpaid(tableNo, "", "")
        End If

        If posuuid = "" Then
            Try
                posuuid = Guid.NewGuid.ToString
                Dim receiptNo As String = WELSALIXAdmin3x.varPrefix & runningReceipt3x.getReceiptNo()
                Dim todaydate As String = Date.Now.ToString("yyyy-MM-dd HH:mm:ss")
                Dim cmd As SqlCommand = getCmd()
                cmd.Connection.Open()
                cmd.CommandText = "insert into pos(posuuid, companyid, branchuuid, transno, personid, insertby, transdate, updatedate, offline, tableno, currency, terminal_no) " &
                                  "values(@posuuid, @companyid, @branchuuid, @transno, @adminid, @adminid, @date, @date, 1, @tableno, @currency, @terminal);"
                cmd.Parameters.AddWithValue("@posuuid", posuuid)
                cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
                cmd.Parameters.AddWithValue("@branchuuid", If(WELSALIX3x.currentBranchUUID, ""))
                cmd.Parameters.AddWithValue("@transno", receiptNo)
                cmd.Parameters.AddWithValue("@adminid", WELSALIX3x.currentAdminID)
                cmd.Parameters.AddWithValue("@date", todaydate)
                cmd.Parameters.AddWithValue("@tableno", tableNo.ToString)
                cmd.Parameters.AddWithValue("@currency", If(WELSALIXAdmin3x.varCurrency, ""))
                cmd.Parameters.AddWithValue("@terminal", WELSALIXAdmin3x.varTerminalNo.ToString)
                cmd.ExecuteNonQuery()

                ' The payment row with nothing due is what marks the receipt as open on the
                ' table until items are added and paid.
                cmd.CommandText = "insert into pos_payment(transno, companyid, posuuid, payment_type, amount, paidamount, insertby, insertdate) values(@transno, @companyid, @posuuid, 0, 0, 0, @adminid, @date);"
                cmd.ExecuteNonQuery()
                cmd.Connection.Close()

                ' Moves the running receipt number on past the one just used.
                runningReceipt3x.updateTransNo(posuuid, receiptNo, False)
                pos_cls.savePosLayoutLog(posuuid, tableNo.ToString)
            Catch ex As Exception
                ixlavel.WelsalixOnline.clsTopMostMessageBox.Show("", "Error: " & ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try
        End If

        reprintQR(posuuid, useIPAddress)
        tableOccupied()
    End Sub

End Class
