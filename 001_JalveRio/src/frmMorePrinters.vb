Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary

''' <summary>
''' The extra item (kitchen) printers: each entry sends the items of one category to its own
''' printer. The list is kept in varMorePrintersSettingList as name~categoryuuid~copy entries split
''' by ";", and each printer's settings in SettingLoc\name.vxd, the file getMorePrinterSetting reads,
''' as frmMoreReceiptPrinters does for the receipt printers.
''' </summary>
Public Class frmMorePrinters

    Private Sub frmMorePrinters_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        Try
            Dim inv_frm_cls As New clsInvForm
            inv_frm_cls.populateCategoryRecurr(cboCategory)
            layoutMorePrinters()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub layoutMorePrinters()
        dgwMorePrinters.Rows.Clear()
        dgwMorePrinters.Columns.Clear()
        dgwMorePrinters.Columns.Add("printername", "Printer Name")
        dgwMorePrinters.Columns.Add("printer", "Printer")
        dgwMorePrinters.Columns.Add("categoryuuid", "categoryuuid")
        dgwMorePrinters.Columns.Add("category", "Category")
        dgwMorePrinters.Columns.Add("copy", "Copy")
        dgwMorePrinters.Columns("categoryuuid").Visible = False
        dgwMorePrinters.Columns("printer").Width = 160

        For Each listprinter As String In WELSALIXAdmin3x.varMorePrintersSettingList.Split(";"c)
            If listprinter <> "" Then
                Dim value As String() = listprinter.Split("~"c)
                Dim categoryuuid As String = If(value.Length > 1, value(1), "")
                Dim copy As String = If(value.Length > 2, value(2), "1")
                dgwMorePrinters.Rows.Add(value(0), WELSALIXAdmin3x.getMorePrinterSetting(value(0)).PrinterName, categoryuuid, getCategoryName(categoryuuid), copy)
            End If
        Next
    End Sub

    Private Function getCategoryName(ByVal categoryuuid As String) As String
        For Each ci As comboItem In CType(cboCategory.DataSource, List(Of comboItem))
            If ci.ID = categoryuuid Then Return ci.Name
        Next
        Return categoryuuid
    End Function

    Private Sub txtPrinterName_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles txtPrinterName.KeyPress
        ' Letters, digits and backspace only: "~" and ";" would break the list.
        e.Handled = Not (Char.IsLetterOrDigit(e.KeyChar) Or Asc(e.KeyChar) <= 8)
    End Sub

    Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAdd.Click
        If txtPrinterName.Text = "" Or cboCategory.SelectedValue Is Nothing OrElse cboCategory.SelectedValue.ToString = "" Then
            Dim msg As New frmTopMsgBox
            msg.showMsg("Please enter a printer name and choose a category", True, "Ok", True, "", False, "", False, 1300, False, True)
            Exit Sub
        End If
        If PrinterDlg.ShowDialog() <> DialogResult.OK Then Exit Sub
        Dim outputFileStream As FileStream = New FileStream(SettingLoc & "\" & txtPrinterName.Text & ".vxd", FileMode.Create)
        Dim binaryformatter As BinaryFormatter = New BinaryFormatter()
        binaryformatter.Serialize(outputFileStream, PrinterDlg.PrinterSettings.Clone())
        outputFileStream.Close()
        txtPrinter.Text = PrinterDlg.PrinterSettings.PrinterName.ToString

        dgwMorePrinters.Rows.Add(txtPrinterName.Text, txtPrinter.Text, cboCategory.SelectedValue.ToString, cboCategory.Text, numCopy.Value.ToString)
        saveMorePrinterSetting()
        txtPrinterName.Text = ""
        txtPrinter.Text = ""
        numCopy.Value = 1
    End Sub

    Private Sub saveMorePrinterSetting()
        Dim entries As New List(Of String)
        For i As Integer = 0 To dgwMorePrinters.RowCount - 1
            entries.Add(dgwMorePrinters.Item("printername", i).Value & "~" & dgwMorePrinters.Item("categoryuuid", i).Value & "~" & dgwMorePrinters.Item("copy", i).Value)
        Next
        WELSALIXAdmin3x.varMorePrintersSettingList = String.Join(";", entries)
        WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
    End Sub

    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDelete.Click
        If dgwMorePrinters.CurrentRow Is Nothing Then Exit Sub
        Try
            Dim printername As String = dgwMorePrinters.CurrentRow.Cells("printername").Value.ToString
            dgwMorePrinters.Rows.Remove(dgwMorePrinters.CurrentRow)
            ' Another entry may still use the same printer file.
            Dim stillUsed As Boolean = False
            For Each rw As DataGridViewRow In dgwMorePrinters.Rows
                If rw.Cells("printername").Value.ToString = printername Then stillUsed = True
            Next
            If Not stillUsed AndAlso File.Exists(SettingLoc & "\" & printername & ".vxd") Then
                File.Delete(SettingLoc & "\" & printername & ".vxd")
            End If
            saveMorePrinterSetting()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

End Class
