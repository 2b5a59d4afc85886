Imports System.Data.SqlClient

''' <summary>
''' The barcode sets (a_barcode_setting): where the item code, price and quantity sit in a scale or
''' price-embedded barcode. New rows are added with inventory3x_cls.insertBarcodeSet and changed
''' rows saved with updateBarcodeSet, in the array order those functions read.
''' </summary>
Public Class frmBarcodeSetup3x

    ' Grid column, in the order of the barcode set array (index 0 is the uuid).
    Private ReadOnly setColumns As String() = {"barcodeuuid", "barcode_set_name", "days_expiry", "mfgcode_start", "mfgcode_end", "price_start", "price_end", "decimal", "qty_start", "qty_end", "qty_decimal"}
    Private ReadOnly setHeaders As String() = {"", "Set Name", "Days Expiry", "Code From", "Code To", "Price From", "Price To", "Price Decimal", "Qty From", "Qty To", "Qty Decimal"}

    Private Sub frmBarcodeSetup3x_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.VisibleChanged
        If Not Me.Visible Then Exit Sub
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        populateBarcodeSet()
    End Sub

    Private Sub populateBarcodeSet()
        Try
            dgvBarcodeSet.Columns.Clear()
            dgvBarcodeSet.Rows.Clear()
            For i As Integer = 0 To setColumns.Length - 1
                dgvBarcodeSet.Columns.Add(setColumns(i), setHeaders(i))
                dgvBarcodeSet.Columns(i).Width = If(i = 1, 140, 60)
            Next
            dgvBarcodeSet.Columns("barcodeuuid").Visible = False

            Dim cmd As SqlCommand = getCmd()
            cmd.Connection.Open()
            cmd.CommandText = "select barcodeuuid, barcode_set_name, days_expiry, mfgcode_start, mfgcode_end, price_start, price_end, [decimal], qty_start, qty_end, qty_decimal from a_barcode_setting where companyid = @companyid and (offline is null or offline != '3') order by barcode_set_name"
            cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
            Dim dr As SqlDataReader = cmd.ExecuteReader()
            While dr.Read()
                Dim values(setColumns.Length - 1) As Object
                For i As Integer = 0 To setColumns.Length - 1
                    values(i) = dr(i).ToString
                Next
                dgvBarcodeSet.Rows.Add(values)
            End While
            dr.Close()
            cmd.Connection.Close()
        Catch ex As Exception
            Dim msg As New frmTopMsgBox
            msg.showMsg(ex.Message, True, "Ok", True, "", False, "", False, 1300, False, True)
        End Try
    End Sub

    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSave.Click
        dgvBarcodeSet.EndEdit()
        Try
            For Each rw As DataGridViewRow In dgvBarcodeSet.Rows
                If rw.IsNewRow OrElse (rw.Cells("barcode_set_name").Value & "").Trim = "" Then Continue For
                Dim barcodeSet(setColumns.Length - 1) As String
                For i As Integer = 0 To setColumns.Length - 1
                    barcodeSet(i) = (rw.Cells(i).Value & "").Trim
                    If i >= 2 AndAlso barcodeSet(i) = "" Then barcodeSet(i) = "0"
                Next
                If barcodeSet(0) = "" Then
                    rw.Cells("barcodeuuid").Value = inventory3x_cls.insertBarcodeSet(barcodeSet)
                Else
                    inventory3x_cls.updateBarcodeSet(barcodeSet)
                End If
            Next
            Dim msg As New frmTopMsgBox
            msg.showMsg("Data saved", 1300)
            populateBarcodeSet()
        Catch ex As Exception
            Dim msg As New frmTopMsgBox
            msg.showMsg(ex.Message, True, "Ok", True, "", False, "", False, 1300, False, True)
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

End Class
