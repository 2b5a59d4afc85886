' Manages a list of extra receipt printers kept in
' WELSALIXAdmin3x.varMoreReceiptPrintersSettingList as entries joined by ";", each of the form
' name~copies~order~cash~layout. On load, layoutMorePrinters parses that string into the grid.
' Adding and deleting change the grid, then saveMorePrinterSetting turns the whole grid back into
' the string and calls saveSetting_Adhoc. Each printer's dialog settings are also serialized to a
' file named after the printer in SettingLoc, and deleting a printer removes that file.
Imports System.IO
Imports System.IO.Ports
Imports System.Runtime.Serialization.Formatters.Binary

Public Class frmMoreReceiptPrinters
    ''' <summary>
    ''' Rebuilds the columns from scratch and fills rows from the stored string. The "printer"
    ''' column is not stored; it is looked up again through getMorePrinterSetting on each load.
    ''' </summary>
    Private Sub layoutMorePrinters()
        dgwMorePrinters.Rows.Clear()
        dgwMorePrinters.Columns.Clear()
        dgwMorePrinters.Columns.Add("no", "No")
        dgwMorePrinters.Columns("no").Width = 50
        dgwMorePrinters.Columns.Add("printername", "Printer Name")
        dgwMorePrinters.Columns("printername").Width = 150
        dgwMorePrinters.Columns.Add("printer", "Printer")
        dgwMorePrinters.Columns("printer").Width = 100
        dgwMorePrinters.Columns.Add("copy", "Copy")
        dgwMorePrinters.Columns("copy").Width = 50
        dgwMorePrinters.Columns.Add("order", "Order")
        dgwMorePrinters.Columns("order").Width = 50
        dgwMorePrinters.Columns.Add("cash", "Cash")
        dgwMorePrinters.Columns("cash").Width = 50
        dgwMorePrinters.Columns.Add("layout", "Layout")
        dgwMorePrinters.Columns("layout").Width = 50

        Dim listMorePrinters As String() = WELSALIXAdmin3x.varMoreReceiptPrintersSettingList.Split(";")
        Dim no As Integer

        no = 1
        For Each listprinter As String In listMorePrinters
            ' Skips empty pieces, such as those from a trailing ";" or an empty list.
            If (listprinter <> "") Then
                Dim value As String() = listprinter.Split("~")
                Dim layout = ""
                ' Entries with only four fields get "80mm". For example, "Kitchen~2~1~0" loads as
                ' copies 2, order Yes, cash No, layout 80mm.
                If value.Count = 5 Then
                    layout = value(4)
                Else
                    layout = "80mm"
                End If
                Dim myList As String() = {no, value(0), WELSALIXAdmin3x.getMorePrinterSetting(value(0)).PrinterName, value(1), If(value(2) = "1", "Yes", "No"), If(value(3) = "1", "Yes", "No"), layout}
                dgwMorePrinters.Rows.Add(myList)
                no = no + 1
            End If

        Next
    End Sub
    ''' <summary>
    ''' Does nothing while the name box is empty. The printer settings file is named after the typed
    ''' name, so the key filter on txtPrinterName keeps that name to letters and digits.
    ''' </summary>
    Private Sub btnAdd_Click(sender As Object, e As EventArgs) Handles btnAdd.Click
        If txtPrinterName.Text <> "" Then
            PrinterDlg.ShowDialog()
            Dim inputFileStream As FileStream = New FileStream(SettingLoc & "\" & txtPrinterName.Text & ".vxd", FileMode.OpenOrCreate)
            Dim binaryformatter As BinaryFormatter = New BinaryFormatter()
            binaryformatter.Serialize(inputFileStream, PrinterDlg.PrinterSettings.Clone())
            inputFileStream.Close()

            ' Shown in the grid only. The saved string keeps the printer name, not the device.
            txtPrinter.Text = PrinterDlg.PrinterSettings.PrinterName.ToString

            Dim layout = ""
            If rdoReceiptA4.Checked Then
                layout = "A4"
            Else
                layout = "80mm"
            End If
            Dim myList As String() = {dgwMorePrinters.Rows.Count + 1, txtPrinterName.Text, txtPrinter.Text, numCopy.Value, If(chkPrintWhenOrder.Checked = True, "Yes", "No"),
                If(chkPrintWhenCash.Checked = True, "Yes", "No"), layout}
            dgwMorePrinters.Rows.Add(myList)
            ' Renumbers every row so "no" stays sequential from 1.
            For i = 0 To dgwMorePrinters.Rows.Count - 1
                dgwMorePrinters.Item("no", i).Value = i + 1
            Next
            saveMorePrinterSetting()
        End If

    End Sub

    Private Sub txtPrinterName_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtPrinterName.KeyPress
        ' Allows digits, A–Z, a–z and codes up to 8, which include backspace. All other keys are
        ' swallowed. And binds tighter than Or, so each range test pairs correctly.
        If Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57 Or Asc(e.KeyChar) >= 65 And Asc(e.KeyChar) <= 90 Or Asc(e.KeyChar) >= 97 And Asc(e.KeyChar) <= 122 Or Asc(e.KeyChar) <= 8 Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        clear()
    End Sub

    Private Sub frmMorePrinters_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost

        Try
            Call layoutMorePrinters()
            clear()

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Saving the order, cash and layout columns maps "Yes" to "1" and anything else to "0", the
    ''' reverse of loading. Two rows therefore become, for example, "A~1~1~0~80mm;B~2~0~1~A4".
    ''' </summary>
    Private Sub saveMorePrinterSetting()
        Dim result As String = ""
        For i = 0 To dgwMorePrinters.RowCount - 1
            Dim printername As String = dgwMorePrinters.Item("printername", i).Value & "~"
            Dim copy As String = dgwMorePrinters.Item("copy", i).Value & "~"
            Dim order As String = If(dgwMorePrinters.Item("order", i).Value = "Yes", "1", "0") & "~"
            Dim cash As String = If(dgwMorePrinters.Item("cash", i).Value = "Yes", "1", "0") & "~"
            Dim layout As String = dgwMorePrinters.Item("layout", i).Value

            Dim detail = printername & copy & order & cash & layout

            If result = "" Then
                result = detail
            Else
                result = result & ";" & detail
            End If


        Next
        ' The global string must be set before saveSetting_Adhoc runs, so that the persisted
        ' settings include it.
        WELSALIXAdmin3x.varMoreReceiptPrintersSettingList = result
        WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
    End Sub
    ''' <summary>
    ''' Resets the inputs but leaves the layout radio buttons as they are.
    ''' </summary>
    Private Sub clear()
        txtPrinterName.Text = ""
        txtPrinter.Text = ""
        numCopy.Value = 1
        chkPrintWhenOrder.Checked = False
        chkPrintWhenCash.Checked = False
    End Sub

    ''' <summary>
    ''' Uses the current row's name to find its settings file, then removes the row, renumbers, and
    ''' saves.
    ''' </summary>
    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        Try
            If File.Exists(SettingLoc & "\" & dgwMorePrinters.Item("printername", dgwMorePrinters.CurrentRow.Index).Value & ".vxd") Then
                File.Delete(SettingLoc & "\" & dgwMorePrinters.Item("printername", dgwMorePrinters.CurrentRow.Index).Value & ".vxd")
            End If
            dgwMorePrinters.Rows.RemoveAt(dgwMorePrinters.CurrentCellAddress.Y)
            For i = 0 To dgwMorePrinters.Rows.Count - 1
                dgwMorePrinters.Item("no", i).Value = i + 1
            Next
            saveMorePrinterSetting()
            clear()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Only closes the form. Adding and deleting have already saved their changes.
    ''' </summary>
    Private Sub tsBtnSave_Click(sender As Object, e As EventArgs) Handles tsBtnSave.Click
        Me.Close()
    End Sub
End Class
