' Lets the user pick an item category from one POS transaction and prints that transaction's
' kitchen items for it. The caller sets posuuid before the form loads; load fills the combo from
' the transaction's items, and printing builds output according to the configured item printer
' layout.
Imports ixlavel
Imports System.Data.SqlClient
Imports System.Drawing.Drawing2D
Public Class frmPrintCategory
    Public posuuid As String = ""
    Private Sub frmPrintCategory_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        TopMost = WELSALIXAdmin3x.varTopMost

        ' With an empty posuuid the combo stays unbound and the print button does nothing.
        If posuuid <> "" Then
            populateCategoryCbo(posuuid)
        End If

    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub populateCategoryCbo(posuuid As String)

        Dim dt As New DataTable
        Dim sqlstr As String = ""
        ' Left joins keep POS lines whose items have no category, giving a group with a null
        ' categoryuuid; max picks one name per category ID.
        sqlstr = "select max(c.category) as category, c.categoryuuid from pos p left join posdetail pd on pd.posuuid = p.posuuid left join inventoryitem i on i.itemuuid = pd.itemuuid left join itemcategory c on c.categoryuuid = i.categoryuuid where p.companyid = @companyid and p.posuuid = @posuuid group by c.categoryuuid;"
        Dim adp As SqlDataAdapter = getAdp(sqlstr)
        adp.SelectCommand.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        adp.SelectCommand.Parameters.AddWithValue("@posuuid", posuuid)
        adp.Fill(dt)

        ' Adds a blank row, filled in the table's column order of category then categoryuuid, as
        ' an empty choice.
        dt.Rows.Add("", "")

        cboCategory.DataSource = dt
        cboCategory.DisplayMember = "category"
        cboCategory.ValueMember = "categoryuuid"
        ' Starts with no selection, so SelectedValue is Nothing until the user picks an entry.
        cboCategory.SelectedIndex = -1
        cboCategory.AutoCompleteSource = AutoCompleteSource.ListItems


    End Sub

    Private Sub btnPrint_Click(sender As Object, e As EventArgs) Handles btnPrint.Click
        If posuuid <> "" Then
            Dim reportPrint As New clsReportPrinter3x(WELSALIXAdmin3x.varItemPrinterSetting)
            reportPrint.fontsize = WELSALIXAdmin3x.varItemFontSize
            Dim strKitchenPrint As String = ""
            Dim dt As Object
            ' Only Layout 1 and Custom Layout go through the method that takes dt; Layout 2 and 3
            ' produce text alone, and any other layout name leaves strKitchenPrint empty.
            If WELSALIXAdmin3x.varItemPrinterLayout = "Layout 1" Or WELSALIXAdmin3x.varItemPrinterLayout = "Custom Layout" Then
                strKitchenPrint = reportPrint.prepareKitchenItemString(posuuid, "", cboCategory.SelectedValue, "", False, dt, 0, 0)

            ElseIf WELSALIXAdmin3x.varItemPrinterLayout = "Layout 2" Then
                strKitchenPrint = reportPrint.prepareKitchenItemStringLayout2(posuuid, "", cboCategory.SelectedValue, "", 0, 0)

            ElseIf WELSALIXAdmin3x.varItemPrinterLayout = "Layout 3" Then
                strKitchenPrint = reportPrint.prepareKitchenItemStringLayout3(posuuid, "", cboCategory.SelectedValue, "", 0, 0)

            End If
            If WELSALIXAdmin3x.varItemPrinterLayout = "Custom Layout" Then 'Custom Layout
                Dim rptDB As New clsReportDB
                ' The custom report is loaded from the file path in settings and bound to the dt
                ' that was passed to prepareKitchenItemString above.
                Dim rpt As DevExpress.XtraReports.UI.XtraReport = DevExpress.XtraReports.UI.XtraReport.FromFile(WELSALIXAdmin3x.varKitchenCustomLayoutCustomer, True)
                rpt.DataSource = dt
                Dim printtool As New DevExpress.XtraReports.UI.ReportPrintTool(rpt)
                printtool.Print(WELSALIXAdmin3x.varItemPrinterSetting.PrinterName)
            Else
                ' Non-custom layouts print the prepared text string through clsReportPrinter3x.
                reportPrint.g_dataToPrint = strKitchenPrint

                reportPrint.print()
            End If
        End If
    End Sub

End Class
