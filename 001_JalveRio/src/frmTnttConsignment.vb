' Provides a form for entering, listing, saving and printing consignment notes kept in the
' tntt_printed_history SQLite table. On load it fills sender defaults from tnttcls, restores a
' saved printer from a binary file, and lists history rows into both the grid and the receiver
' combo. Entering a grid cell loads that record through tnttcls.openConsignment. That call also
' sets the tnttcls.consignmentno and histuuid that the save, save-new, preview and print handlers
' compare against or pass on. Save updates the loaded record only while its number is unchanged,
' whereas save-new needs a different number that selectConsignmentNo does not find in the table.
Imports System.Data.SQLite
Imports System.IO
Imports System.Runtime.Serialization
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Reflection
Imports System.Drawing.Printing

Public Class frmTnttConsignment

    ''' <summary>
    ''' Built from JalveRio.generalTnttSetting. Besides the settings, it holds the record last
    ''' opened, whose consignmentno and histuuid the save, preview and print handlers rely on.
    ''' </summary>
    Dim tnttcls As New clsTntt(JalveRio.generalTnttSetting)

    ''' <summary>
    ''' Stays Nothing until the load handler reads it back from file or the user picks a printer in
    ''' btnSelConsignPrinter_Click.
    ''' </summary>
    Dim ConsignPrinter As PrinterSettings = Nothing

    ''' <summary>
    ''' Restricts deserialization to types in the assembly that defines PrinterSettings whose full
    ''' name starts with System.Drawing.Printing. Any other type throws SerializationException,
    ''' which the load handler's Catch absorbs, leaving ConsignPrinter as Nothing.
    ''' </summary>
    Private NotInheritable Class PrinterSettingsBinder
        Inherits SerializationBinder

        Public Overrides Function BindToType(ByVal assemblyName As String, ByVal typeName As String) As Type
            Dim printingAssembly As System.Reflection.Assembly = GetType(PrinterSettings).Assembly
            ' Only the simple assembly name is compared, so a saved file still binds when the
            ' version or public key token in assemblyName differs.
            If New AssemblyName(assemblyName).Name = printingAssembly.GetName().Name AndAlso typeName.StartsWith("System.Drawing.Printing.", StringComparison.Ordinal) Then
                ' Passing False makes GetType return Nothing for an unknown name instead of
                ' throwing, so that case also reaches the exception below.
                Dim t As Type = printingAssembly.GetType(typeName, False)
                If t IsNot Nothing Then
                    Return t
                End If
            End If
            Throw New SerializationException("Unexpected type in printer settings: " & typeName)
        End Function
    End Class

    Private Sub frmTnttConsignment_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost

        Dim EncodingCode As String = "544e5454205041434b41474553204558505245535320202048756e74696e67204c696e653a203630332d3531393133383337"


        Dim actualString As String = ""
        Dim singleCode As String
        ' Each pass takes two hex digits, parses them as a base-16 number and appends the
        ' character with that code, so the string must have an even length.
        For i As Integer = 0 To EncodingCode.Length - 1 Step 2
            singleCode = EncodingCode.Substring(i, 2)

            actualString &= Convert.ToChar(Convert.ToUInt32(singleCode, 16)).ToString()
        Next

        Me.Text = actualString

        txtAccountNo.Text = tnttcls.varTnttAccountNo
        txtSenderAddress.Text = tnttcls.varTnttSenderAddress
        nuPaperHeight.Value = tnttcls.varTnttPaperHeight
        nuPaperWidth.Value = tnttcls.varTnttPaperWidth


        ' The file exists only after a printer has been chosen with btnSelConsignPrinter, which
        ' writes it.
        If File.Exists(JalveRio.SettingLoc & "\prtConsign.vxd") Then
            Try
                Dim stream As New FileStream(JalveRio.SettingLoc & "\prtConsign.vxd", FileMode.Open)
                Dim reader As New BinaryFormatter
                reader.Binder = New PrinterSettingsBinder()

                ' If reading fails, for example on a corrupt file or a type the binder rejects,
                ' the exception is ignored and ConsignPrinter stays Nothing, so the printer box
                ' stays empty.
                ConsignPrinter = CType(reader.Deserialize(stream), PrinterSettings)
                stream.Close()
            Catch ex As Exception

            End Try
            If ConsignPrinter IsNot Nothing Then
                txtConsignPrinter.Text = ConsignPrinter.PrinterName
            End If

        End If


        ' clearAll runs after the list is filled and empties the account and sender address boxes
        ' set above, so the form opens blank apart from the paper sizes.
        populateConsignNo()
        clearAll()

    End Sub

    ''' <summary>
    ''' An empty searchstring lists every history row. Otherwise one parameter, wrapped in %
    ''' wildcards, is matched with LIKE against five text columns. The adapter opens and closes the
    ''' connection itself during Fill.
    ''' </summary>
    Private Sub populateConsignNo(Optional ByVal searchstring As String = "")
        Dim sqliteconnect As New SQLiteConnection(sqliteDBloc)
        Dim sqlitecmd As New SQLiteCommand(sqliteconnect)
        Dim sqliteadapter As New SQLiteDataAdapter(sqlitecmd)
        Dim sqlStr As String
        Dim dt As DataTable

        Dim sqlsearchstring As String = ""

        If searchstring <> "" Then
            sqlsearchstring = " and (sender_date_txt like @search or consignmentno like @search or receiveraddress like @search or telno like @search or attn like @search) "
            sqlitecmd.Parameters.AddWithValue("@search", "%" & searchstring & "%")
        End If

        ' "where 1=1" lets the optional filter be appended with a leading "and". The constant 0
        ' column is a placeholder for the row number filled in below, and rows come newest first
        ' by date_created.
        sqlStr = "Select 0 as no, histuuid, sender_date_txt, consignmentno, receiveraddress, telno, attn from tntt_printed_history where 1=1 " & sqlsearchstring & " order by date_created desc;"
        sqlitecmd.CommandText = sqlStr

        dt = New DataTable

        Try
            sqliteadapter.Fill(dt)
        Catch ex As Exception
            ' On failure the message is shown and the empty table is still bound below.
            MsgBox(ex.Message)
        End Try


        Dim i As Int32 = 1
        ' Numbers rows 1 to n in query order, so the newest row is shown as 1.
        For i = 0 To dt.Rows.Count - 1
            dt.Rows(i).Item(0) = i + 1
        Next

        ' The column indexes follow the select list. The Name values set here are what
        ' dgConsigmentNote_CellEnter uses to read the hidden histuuid.
        dgConsigmentNote.DataSource = dt
        dgConsigmentNote.Columns(0).HeaderText = "no"
        dgConsigmentNote.Columns(0).Width = 35
        dgConsigmentNote.Columns(1).HeaderText = "histuuid"
        dgConsigmentNote.Columns(1).Name = "histuuid"
        dgConsigmentNote.Columns(1).Width = 65
        dgConsigmentNote.Columns(1).Visible = False

        dgConsigmentNote.Columns(2).HeaderText = "Date."
        dgConsigmentNote.Columns(2).Name = "sender_date"
        dgConsigmentNote.Columns(2).Width = 80
        dgConsigmentNote.Columns(2).Visible = True

        dgConsigmentNote.Columns(3).HeaderText = "Consign."
        dgConsigmentNote.Columns(3).Name = "consignmentno"
        dgConsigmentNote.Columns(3).Width = 80
        dgConsigmentNote.Columns(3).Visible = True

        dgConsigmentNote.Columns(4).HeaderText = "Receiver."
        dgConsigmentNote.Columns(4).Name = "receiveraddress"
        dgConsigmentNote.Columns(4).Width = 90
        dgConsigmentNote.Columns(4).Visible = True

        dgConsigmentNote.Columns(5).HeaderText = "Tel."
        dgConsigmentNote.Columns(5).Name = "telno"
        dgConsigmentNote.Columns(5).Width = 80
        dgConsigmentNote.Columns(5).Visible = True

        dgConsigmentNote.Columns(6).HeaderText = "Attn."
        dgConsigmentNote.Columns(6).Name = "attn"
        dgConsigmentNote.Columns(6).Width = 80
        dgConsigmentNote.Columns(6).Visible = True

        ' The same table feeds the receiver combo, and SelectedIndex -1 leaves no receiver picked
        ' after each refresh.
        cboReceiver.DataSource = dt
        cboReceiver.DisplayMember = "receiveraddress"
        cboReceiver.ValueMember = "histuuid"
        cboReceiver.SelectedIndex = -1
        cboReceiver.AutoCompleteSource = AutoCompleteSource.ListItems
        cboReceiver.ResumeLayout()
    End Sub

    Private Sub btnSetup_Click(sender As Object, e As EventArgs) Handles btnSetup.Click
        frmTnttSetup.ShowDialog()
        ' Reloads the settings after the setup dialog closes so that any edits made there show in
        ' the boxes.
        tnttcls.readSetting()
        txtAccountNo.Text = tnttcls.varTnttAccountNo
        txtSenderAddress.Text = tnttcls.varTnttSenderAddress
        nuPaperHeight.Value = tnttcls.varTnttPaperHeight
        nuPaperWidth.Value = tnttcls.varTnttPaperWidth
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        ' An update is allowed only while the number in the box matches the one loaded by the last
        ' grid selection. An empty number is rejected even when both values match.
        If tnttcls.consignmentno = txtConsignNo.Text Then
            If txtConsignNo.Text = "" Then
                MsgBox("Please enter a consignment note number")
                Exit Sub
            End If

            If txtConsignNo.Text <> tnttcls.consignmentno And selectConsignmentNo(txtConsignNo.Text) Then
                MsgBox("Duplicate consignment note number")
            Else
                ' Val reads only the leading numeric part of each box; for example, "12kg" gives
                ' 12 and "" gives 0.
                tnttcls.updateConsignment(tnttcls.histuuid, txtAccountNo.Text, txtConsignNo.Text, txtSenderAddress.Text, txtSenderName.Text, txtSenderDept.Text, txtsenderDate.Text, txtSenderTelNo.Text, txtOrigin.Text, Val(txtnopcs.Text), Val(txtWeight.Text), Val(txtcm1.Text), Val(txtcm2.Text), Val(txtcm3.Text), txtDestCode.Text, txtReceiverAddress.Text, txtTelNo.Text, txtAttn.Text, txtPostCode.Text, txtShipmentInsurance.Text, txtOtherService.Text)
                populateConsignNo()
                MsgBox("Consignment Note updated")
            End If
        Else
            MsgBox("You can not change the consignment number, please save a new copy")
        End If
    End Sub

    Private Sub populateConsignmentNote(ByVal histuuid As String)

        ' openConsignment loads the record into tnttcls properties, which are then copied into the
        ' boxes. This is also what sets the consignmentno and histuuid used by the save and print
        ' handlers.
        tnttcls.openConsignment(histuuid)

        txtAccountNo.Text = tnttcls.accountno
        txtConsignNo.Text = tnttcls.consignmentno
        txtSenderAddress.Text = tnttcls.sender_address
        txtsenderDate.Text = tnttcls.sender_date
        txtSenderName.Text = tnttcls.sender_name
        txtSenderDept.Text = tnttcls.sender_dept
        txtSenderTelNo.Text = tnttcls.sender_telno
        txtOrigin.Text = tnttcls.origin
        txtnopcs.Text = Val(tnttcls.noofpcs)
        txtWeight.Text = tnttcls.weight
        txtcm1.Text = tnttcls.dimension1
        txtcm2.Text = tnttcls.dimension2
        txtcm3.Text = tnttcls.dimension3
        txtDestCode.Text = tnttcls.destinationcode
        txtReceiverAddress.Text = tnttcls.receiveraddress
        txtTelNo.Text = tnttcls.telno
        txtAttn.Text = tnttcls.attn
        txtPostCode.Text = tnttcls.postcode
        txtShipmentInsurance.Text = tnttcls.shipmentinsurance
        txtOtherService.Text = tnttcls.otherinstruction

    End Sub

    Private Sub dgConsigmentNote_CellEnter(sender As Object, e As DataGridViewCellEventArgs) Handles dgConsigmentNote.CellEnter
        Dim histuuid As String
        ' Reads histuuid from the current row rather than from e.RowIndex. The handler runs on
        ' every cell entered, including when the grid is rebound after a refresh.
        histuuid = dgConsigmentNote("histuuid", dgConsigmentNote.CurrentRow.Index).Value.ToString
        populateConsignmentNote(histuuid)
    End Sub

    Private Sub btnSaveNew_Click(sender As Object, e As EventArgs) Handles btnSaveNew.Click
        ' A new copy requires a number that differs from the loaded record's, is not empty, and is
        ' not already in the table.
        If tnttcls.consignmentno <> txtConsignNo.Text Then
            If txtConsignNo.Text = "" Then
                MsgBox("Please enter a consignment note number")
                Exit Sub
            End If

            If selectConsignmentNo(txtConsignNo.Text) Then
                MsgBox("Duplicate consignment note number")
            Else
                tnttcls.saveNewConsignment(txtAccountNo.Text, txtConsignNo.Text, txtSenderAddress.Text, txtSenderName.Text, txtSenderDept.Text, txtsenderDate.Text, txtSenderTelNo.Text, txtOrigin.Text, Val(txtnopcs.Text), Val(txtWeight.Text), Val(txtcm1.Text), Val(txtcm2.Text), Val(txtcm3.Text), txtDestCode.Text, txtReceiverAddress.Text, txtTelNo.Text, txtAttn.Text, txtPostCode.Text, txtShipmentInsurance.Text, txtOtherService.Text)
                populateConsignNo()
                MsgBox("Consignment Note Saved")
            End If
        Else
            MsgBox("Please insert new consignment number")
        End If

    End Sub

    Private Sub btnSelConsignPrinter_Click(sender As Object, e As EventArgs) Handles btnSelConsignPrinter.Click
        PrinterDlg.ShowDialog()
        Dim stream As New FileStream(JalveRio.SettingLoc & "\prtConsign.vxd", FileMode.OpenOrCreate)
        Dim writer As New BinaryFormatter
        ' A clone of the dialog's settings is written. The load handler reads this file back
        ' through PrinterSettingsBinder.
        writer.Serialize(stream, PrinterDlg.PrinterSettings.Clone)
        stream.Close()

        txtConsignPrinter.Text = PrinterDlg.PrinterSettings.PrinterName.ToString
        ' Keeps a live reference so that later preview and print calls use the new printer without
        ' rereading the file.
        ConsignPrinter = PrinterDlg.PrinterSettings
    End Sub

    Private Sub btnPreview_Click(sender As Object, e As EventArgs) Handles btnPreview.Click
        If txtConsignNo.Text = "" Then
            If tnttcls.consignmentno <> txtConsignNo.Text Then
                MsgBox("Please save before printing")
                Exit Sub
            End If
        End If


        ' The preview is built from the printer and the histuuid of the loaded record. Print and
        ' export are disabled in the preview, so actual printing goes through btnPrint.
        Dim tnttprnfile As New clsTnttPrinter(ConsignPrinter, tnttcls.histuuid)
        frmReportPreview.prtPreview.Document = tnttprnfile.printDoc
        frmReportPreview.prtPreview.InvalidatePreview()
        frmReportPreview.prtPreview.StartPage = 0
        frmReportPreview.btnPrint.Enabled = False
        frmReportPreview.btnExport.Enabled = False
        frmReportPreview.ShowDialog()
    End Sub

    Private Sub btnPrint_Click(sender As Object, e As EventArgs) Handles btnPrint.Click
        Dim nuWidth, nuHeight As Int32
        ' PaperSize takes hundredths of an inch, so a width of 4 gives 400, which is 4 inches.
        nuWidth = nuPaperWidth.Value * 100
        nuHeight = nuPaperHeight.Value * 100

        ' Runs once per copy in nuConfigCopy, so a value of 0 prints nothing. Each copy gets its
        ' own clsTnttPrinter with the custom paper size set on ConsignPrinter first.
        For x As Integer = 1 To nuConfigCopy.Value
            ConsignPrinter.DefaultPageSettings.PaperSize = New PaperSize("Custom", nuWidth, nuHeight)
            Dim tnttprnfile As New clsTnttPrinter(ConsignPrinter, tnttcls.histuuid)
            tnttprnfile.print()
        Next
    End Sub

    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click
        ' An empty search box falls back to listing every row.
        If txtSearch.Text <> "" Then
            populateConsignNo(txtSearch.Text)
        Else
            populateConsignNo()
        End If
    End Sub

    Private Sub btnReset_Click(sender As Object, e As EventArgs) Handles btnReset.Click
        txtSearch.Text = ""
        populateConsignNo()
    End Sub

    Private Sub btnClear_Click(sender As Object, e As EventArgs) Handles btnClear.Click
        clearAll()

    End Sub

    ''' <summary>
    ''' Only the boxes are cleared, not tnttcls. The last opened consignmentno therefore still
    ''' governs btnSave and btnSaveNew afterwards.
    ''' </summary>
    Private Sub clearAll()

        txtAccountNo.Text = ""
        txtOrigin.Text = ""
        txtnopcs.Text = ""
        txtWeight.Text = ""
        txtcm1.Text = ""
        txtcm2.Text = ""
        txtcm3.Text = ""
        txtDestCode.Text = ""
        txtConsignNo.Text = ""
        txtSenderAddress.Text = ""
        txtSenderName.Text = ""
        txtsenderDate.Text = ""
        txtSenderDept.Text = ""
        txtSenderTelNo.Text = ""
        txtReceiverAddress.Text = ""
        txtTelNo.Text = ""
        txtAttn.Text = ""
        txtPostCode.Text = ""
        txtOtherService.Text = ""
        txtShipmentInsurance.Text = ""

    End Sub

    ''' <summary>
    ''' Checks for an exact match on consignmentno and returns True when at least one row exists.
    ''' </summary>
    Private Function selectConsignmentNo(ByVal consignmentNo As String)
        Dim dt As New DataTable
        Dim sqliteconnect As New SQLiteConnection(sqliteDBloc)
        Dim sqlitecmd As New SQLiteCommand(sqliteconnect)
        sqliteconnect.Open()
        sqlitecmd.CommandText = "select consignmentno from tntt_printed_history where consignmentno = @consignmentno;"
        sqlitecmd.Parameters.AddWithValue("@consignmentno", consignmentNo)
        Dim sqliteadapter As New SQLiteDataAdapter(sqlitecmd)

        sqliteadapter.Fill(dt)
        sqliteconnect.Close()
        If dt.Rows.Count > 0 Then
            Return True
        End If
        Return False
    End Function
End Class
