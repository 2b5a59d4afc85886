' Lists customers in an editable grid with their prepaid reset settings, prepaid, internal credit
' and redeem balances, and writes the user's edits back to the customer table. populateItemType
' first rebuilds pos_total_sales_temp with each receiver's summed amount_given, then fills
' creditBalanceDT from a customer query joined to it, and layoutItemType formats the grid that is
' bound to that table. The user can edit cells one by one, fill a chosen column for every selected
' row, or load rows from a CSV in the same column order that Export writes. Update saves only the
' reset settings, while Adjust also applies the three adjust columns through clsContact3x. Both
' end by reloading, which sets the adjust columns back to '0'.
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Mask
Imports DevExpress.Utils
Imports ixlavel
Imports ixlavel.WelsalixOnline
Imports System.IO

Public Class frmContactPrepaidReset
    ''' <summary>
    ''' Grid rows for the form. The form's only instance is registered in Welsalix3xDataSet under
    ''' the name "credit_balance", and the grid binds to that registered table, so any code that
    ''' replaces this object must register it again.
    ''' </summary>
    Dim creditBalanceDT As New DataTable
    ''' <summary>
    ''' Optional filter, pasted as-is inside "in ( ... )" in both queries, so it must already be a
    ''' comma-separated list of quoted uuids. Empty means every customer.
    ''' </summary>
    Public selectedCustomeruuid As String = ""

    Private Sub frmItemType_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.TopMost = WELSALIXAdmin3x.varTopMost
        ' The name "credit_balance" is the key used to find, remove and re-add this table in the
        ' shared data set.
        creditBalanceDT = New DataTable("credit_balance")
        If Not Welsalix3xDataSet.Tables.Contains("credit_balance") Then Welsalix3xDataSet.Tables.Add(creditBalanceDT)
        populateItemType()

    End Sub

    Private Sub populateItemType()

        ' Unbinding and clearing the columns first lets the grid create new columns from the
        ' reloaded table. The remove and re-add makes the data set hold the current
        ' creditBalanceDT object, which the import restore path replaces.
        gcCreditBalance.DataSource = Nothing
        gvCreditBalance.Columns.Clear()
        If Welsalix3xDataSet.Tables.Contains("credit_balance") Then
            Welsalix3xDataSet.Tables.Remove("credit_balance")
            Welsalix3xDataSet.Tables.Add(creditBalanceDT)
        End If

        Dim SQL As String = ""
        ' Two connections are needed because the reader on cmd holds its connection open while
        ' cmd2 runs the inserts for each row it reads.
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim cmd2 As SqlClient.SqlCommand = getCmd()
        cmd2.Connection.Open()

        SQL = ""
        ' Empties the staging table so that only totals from this run are joined below.
        SQL = "delete from pos_total_sales_temp;"
        cmd.CommandText = SQL
        cmd.ExecuteNonQuery()

        Dim strCondition As String = ""
        ' Limits the commission totals to the selected customers, keyed by receiver_uuid.
        If selectedCustomeruuid <> "" Then
            strCondition = strCondition & " and receiver_uuid in ("
            strCondition = strCondition & selectedCustomeruuid
            strCondition = strCondition & ") "
        End If

        SQL = ""
        ' One row per receiver with the total of amount_given, for example three rows of 10, 5 and
        ' 2.5 give redeem 17.5. Each total is staged in ttlitemsales, keyed by zposuuid.
        SQL = "Select receiver_uuid, coalesce(sum(amount_given), 0) as redeem From affiliate_commission_history ach where 1=1 " & strCondition & " group by receiver_uuid;"
        cmd.CommandText = SQL
        Dim rdr3 As SqlClient.SqlDataReader = cmd.ExecuteReader
        While rdr3.Read
            SQL = ""
            SQL = "insert into pos_total_sales_temp(zposuuid, ttlitemsales, zitemuuid, zpayment_types) values(@zposuuid, @ttlitemsales, '0', '');"
            cmd2.CommandText = SQL
            cmd2.Parameters.Clear()
            cmd2.Parameters.AddWithValue("@zposuuid", rdr3("receiver_uuid").ToString)
            cmd2.Parameters.AddWithValue("@ttlitemsales", rdr3("redeem").ToString)
            cmd2.ExecuteNonQuery()
        End While
        rdr3.Close()

        cmd.Connection.Close()
        cmd2.Connection.Close()

        strCondition = ""
        If selectedCustomeruuid <> "" Then
            strCondition = strCondition & " and c.customeruuid in ("
            strCondition = strCondition & selectedCustomeruuid
            strCondition = strCondition & ") "
        End If

        SQL = ""
        ' The left join gives redeem 0 to customers with no commission rows. Customers whose
        ' offline is '3' are left out. The three adjust columns start as the literal '0' and hold
        ' user input only; they are never read from the database. disable_collect_redeem is
        ' converted to text so the grid can show it as Yes or No.
        SQL = "SELECT '' AS no, c.customeruuid, c.comname, coalesce(c.credit_balance_reset_value, 0) as credit_balance_reset_value, " & _
              "c.credit_balance_reset_frequency, coalesce(c.credit_balance_decimal, 0) as credit_balance_decimal, '0' as prepaid_balance_adjust_value, coalesce(c.credit_balance_company, 0) as credit_balance_company, " & _
              "'0' as company_balance_adjust_value, convert(nvarchar(10), coalesce(disable_collect_redeem, 0)) as disable_collect_redeem, coalesce(r.ttlitemsales, 0) AS redeem, " & _
              "'0' as redeem_balance_adjust_value " & _
              "FROM customer c left join pos_total_sales_temp as r on r.zposuuid = c.customeruuid " & _
              "WHERE (offline IS NULL OR offline != '3') " & strCondition & ";"
        ' The query text passes through tsql_mysql.t_my_select before the adapter runs it.
        SQL = tsql_mysql.t_my_select(SQL)
        Dim parentDA As SqlClient.SqlDataAdapter = getAdp(SQL)

        ' Clearing before Fill stops a reload from adding rows to the old ones. Columns come from
        ' the first fill.
        creditBalanceDT.Clear()
        parentDA.Fill(creditBalanceDT)

        gcCreditBalance.DataSource = Welsalix3xDataSet.Tables("credit_balance").DefaultView
        gcCreditBalance.RefreshDataSource()
        gvCreditBalance.RefreshData()
        gvCreditBalance.OptionsView.ShowAutoFilterRow = True

        layoutItemType()

    End Sub

    ''' <summary>
    ''' Sets caption, width, alignment and editability for each column by field name, so it must run
    ''' after the grid has been bound and its columns created. The balance columns loaded from the
    ''' database are read-only. The reset value, frequency, disable flag and adjust columns stay
    ''' editable. The hidden customeruuid column has a blank caption, which becomes the empty first
    ''' header field in the exported CSV.
    ''' </summary>
    Private Sub layoutItemType()

        '--Column no--
        gvCreditBalance.Columns("no").Width = 40
        gvCreditBalance.Columns("no").Caption = "No."
        gvCreditBalance.Columns("no").OptionsColumn.ReadOnly = True

        '--Column customeruuid--
        gvCreditBalance.Columns("customeruuid").Visible = False
        gvCreditBalance.Columns("customeruuid").Caption = " "

        '--Column comname--
        gvCreditBalance.Columns("comname").Width = 100
        gvCreditBalance.Columns("comname").Caption = "Customer"
        gvCreditBalance.Columns("comname").OptionsColumn.ReadOnly = True
        gvCreditBalance.Columns("comname").AppearanceCell.TextOptions.HAlignment = HorzAlignment.Near

        '--Column credit_balance_reset_value--
        gvCreditBalance.Columns("credit_balance_reset_value").Width = 100
        gvCreditBalance.Columns("credit_balance_reset_value").Caption = "Prepaid Reset"
        gvCreditBalance.Columns("credit_balance_reset_value").AppearanceCell.TextOptions.HAlignment = HorzAlignment.Far

        '--Column credit_balance_reset_frequency--
        gvCreditBalance.Columns("credit_balance_reset_frequency").Width = 80
        gvCreditBalance.Columns("credit_balance_reset_frequency").Caption = "Frequency"

        '--Column credit_balance_decimal--
        gvCreditBalance.Columns("credit_balance_decimal").Width = 60
        gvCreditBalance.Columns("credit_balance_decimal").Caption = "Prepaid"
        gvCreditBalance.Columns("credit_balance_decimal").OptionsColumn.ReadOnly = True
        gvCreditBalance.Columns("credit_balance_decimal").OptionsColumn.AllowEdit = False
        gvCreditBalance.Columns("credit_balance_decimal").DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        gvCreditBalance.Columns("credit_balance_decimal").DisplayFormat.FormatString = "0.00"

        '--Column prepaid_balance_adjust_value--
        gvCreditBalance.Columns("prepaid_balance_adjust_value").Width = 100
        gvCreditBalance.Columns("prepaid_balance_adjust_value").Caption = "Adjust For Prepaid"
        gvCreditBalance.Columns("prepaid_balance_adjust_value").AppearanceCell.TextOptions.HAlignment = HorzAlignment.Far

        '--Column credit_balance_company--
        gvCreditBalance.Columns("credit_balance_company").Width = 60
        gvCreditBalance.Columns("credit_balance_company").Caption = "Internal Credit"
        gvCreditBalance.Columns("credit_balance_company").OptionsColumn.ReadOnly = True
        gvCreditBalance.Columns("credit_balance_company").OptionsColumn.AllowEdit = False
        gvCreditBalance.Columns("credit_balance_company").DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        gvCreditBalance.Columns("credit_balance_company").DisplayFormat.FormatString = "0.00"

        '--Column company_balance_adjust_value--
        gvCreditBalance.Columns("company_balance_adjust_value").Width = 100
        gvCreditBalance.Columns("company_balance_adjust_value").Caption = "Adjust For Internal"
        gvCreditBalance.Columns("company_balance_adjust_value").AppearanceCell.TextOptions.HAlignment = HorzAlignment.Far

        '--Column disable_collect_redeem--
        gvCreditBalance.Columns("disable_collect_redeem").Width = 100
        gvCreditBalance.Columns("disable_collect_redeem").Caption = "Disable Collect Redeem"

        '--Column redeem--
        gvCreditBalance.Columns("redeem").Width = 60
        gvCreditBalance.Columns("redeem").Caption = "Redeem"
        gvCreditBalance.Columns("redeem").OptionsColumn.ReadOnly = True
        gvCreditBalance.Columns("redeem").DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        gvCreditBalance.Columns("redeem").DisplayFormat.FormatString = "0.00"
        gvCreditBalance.Columns("redeem").OptionsColumn.AllowEdit = False

        '--Column redeem_balance_adjust_value--
        gvCreditBalance.Columns("redeem_balance_adjust_value").Width = 100
        gvCreditBalance.Columns("redeem_balance_adjust_value").Caption = "Adjust For Redeem"
        gvCreditBalance.Columns("redeem_balance_adjust_value").AppearanceCell.TextOptions.HAlignment = HorzAlignment.Far

    End Sub

    ''' <summary>
    ''' Saves reset frequency, reset value and the disable-collect-redeem flag for every selected
    ''' row, and marks each customer offline = '2'. Adjust values are not applied here and are lost
    ''' on the reload that follows.
    ''' </summary>
    Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnUpdate.Click

        If gvCreditBalance.SelectedRowsCount > 0 Then

            ' Commits any value still in an open cell editor so the loop reads it.
            gvCreditBalance.CloseEditor()

            Dim SQL As String
            Dim cmd As SqlClient.SqlCommand = getCmd()
            cmd.Connection.Open()

            SQL = ""
            For i = 0 To gvCreditBalance.SelectedRowsCount - 1
                ' The flag is written as '1' only when the cell's display text is exactly "Yes";
                ' any other text writes '0'. Frequency and reset value are sent as display text,
                ' so an empty frequency is stored as an empty string.
                SQL = "update customer set " &
                       "credit_balance_reset_frequency = @frequency, " &
                       "credit_balance_reset_value = @reset_value, " &
                       "disable_collect_redeem = '" & If(gvCreditBalance.GetRowCellDisplayText(gvCreditBalance.GetSelectedRows(i), "disable_collect_redeem").ToString = "Yes", "1", "0") & "', " &
                       "offline = '2' " &
                       "where customeruuid = @customeruuid;"
                cmd.CommandText = SQL
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@frequency", gvCreditBalance.GetRowCellDisplayText(gvCreditBalance.GetSelectedRows(i), "credit_balance_reset_frequency").ToString)
                cmd.Parameters.AddWithValue("@reset_value", gvCreditBalance.GetRowCellDisplayText(gvCreditBalance.GetSelectedRows(i), "credit_balance_reset_value").ToString)
                cmd.Parameters.AddWithValue("@customeruuid", gvCreditBalance.GetDataRow(gvCreditBalance.GetSelectedRows(i))("customeruuid").ToString)
                cmd.ExecuteNonQuery()
            Next

            cmd.Connection.Close()

            ' Reloads from the database so the grid shows the stored values and the adjust columns
            ' return to '0'.
            populateItemType()

        End If

    End Sub

    ''' <summary>
    ''' Draws the row number and the Yes/No text. It changes only what is painted, not the stored
    ''' cell value.
    ''' </summary>
    Private Sub gvItemType_CustomDrawCell(ByVal sender As Object, ByVal e As RowCellCustomDrawEventArgs) Handles gvCreditBalance.CustomDrawCell

        If e.RowHandle >= 0 Then
            If e.Column.FieldName = "no" Then
                ' Row handles start at 0, so handle 0 shows "1". Negative handles, such as the
                ' auto-filter row, are skipped by the check above.
                e.DisplayText = (e.RowHandle + 1).ToString
            ElseIf e.Column.FieldName = "disable_collect_redeem" Then
                ' The stored value "1" or an edited "Yes" is shown as Yes. Anything else,
                ' including "0", "No" and empty, is shown as No.
                e.DisplayText = If(e.DisplayText = "1" Or e.DisplayText = "Yes", "Yes", "No")
            End If
        End If

    End Sub

    ''' <summary>
    ''' Picks an editor per column for data rows only. Frequency and the disable flag get combo
    ''' boxes with typing turned off, so only the listed values can be chosen.
    ''' </summary>
    Private Sub gvCreditBalance_CustomRowCellEdit(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.CustomRowCellEditEventArgs) Handles gvCreditBalance.CustomRowCellEdit

        If e.RowHandle > -1 Then
            Select Case e.Column.FieldName
                Case "credit_balance_reset_frequency"

                    Dim cbo As New RepositoryItemComboBox
                    With cbo
                        .Items.AddRange(New Object() {"", "Annually", "Monthly", "Weekly", "Daily"})
                        .NullText = ""
                        .TextEditStyle = TextEditStyles.DisableTextEditor
                    End With
                    e.RepositoryItem = cbo
                Case "credit_balance_reset_value"
                    ' The numeric mask limits typed input for the reset value, and an empty cell
                    ' shows "0".
                    Dim neTu As New RepositoryItemTextEdit
                    With neTu
                        .NullText = "0"
                        .Mask.EditMask = MaskType.Numeric
                    End With
                    e.RepositoryItem = neTu
                Case "disable_collect_redeem"
                    Dim cbo As New RepositoryItemComboBox
                    With cbo
                        .Items.AddRange(New Object() {"Yes", "No"})
                        .NullText = ""
                        .TextEditStyle = TextEditStyles.DisableTextEditor
                    End With
                    e.RepositoryItem = cbo
                Case Else
            End Select
        End If

    End Sub

    ''' <summary>
    ''' Writes the grid to resetCredit.csv under SettingLoc. For the export, the row-number column
    ''' is hidden and customeruuid is shown first, so field 0 is the uuid and field 1 is the
    ''' customer name. This is the layout btnImport_Click expects.
    ''' </summary>
    Private Sub btnExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnExport.Click

        ' Hiding "no" and placing customeruuid and comname at visible indexes 1 and 2 puts them
        ' first in the file.
        gvCreditBalance.Columns("no").Visible = False
        gvCreditBalance.Columns("customeruuid").Visible = True
        gvCreditBalance.Columns("customeruuid").VisibleIndex = 1
        gvCreditBalance.Columns("comname").VisibleIndex = 2
        gvCreditBalance.ExportToCsv(SettingLoc & "resetCredit.csv")
        ' Restores the on-screen layout once the file has been written.
        gvCreditBalance.Columns("no").Visible = True
        gvCreditBalance.Columns("customeruuid").Visible = False

        MsgBox("Successfully exported to resetCredit.csv in welsalix folder.")

    End Sub

    ''' <summary>
    ''' Replaces the grid rows with rows read from a CSV, checking each row's fields. If any check
    ''' fails, the rows from before the import are restored. The rows exist only in the grid until
    ''' Update or Adjust is pressed.
    ''' </summary>
    Private Sub btnImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnImport.Click

        ' If the dialog is cancelled, FileName is empty, so nothing is read, but the grid is still
        ' rebound and every row selected.
        OpenFileDlg.ShowDialog()
        Dim backupCreditBalanceDT As New DataTable

        Try
            If OpenFileDlg.FileName <> "" And File.Exists(OpenFileDlg.FileName) Then

                Dim sTextDelimiter As String = ","
                Dim iCustomHeaderCount As Integer = 1

                Dim sExpectHeader As String = ",Customer,Prepaid Reset,Frequency,Prepaid,Adjust For Prepaid,Disable Collect Redeem,Redeem,Adjust For Redeem"
                Dim arrExpectHeaderItem() As String = sExpectHeader.Split(",")

                ' The copy keeps the table name and rows so the catch block can put them back.
                backupCreditBalanceDT = creditBalanceDT.Copy
                creditBalanceDT.Rows.Clear()
                Dim delimeter() As Char = {""""}
                ' Quoted fields are recognised only when WELSALIXAdmin3x.varTextDelimiter is not
                ' empty.
                Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(OpenFileDlg.FileName)
                    MyReader.TextFieldType = FileIO.FieldType.Delimited
                    MyReader.SetDelimiters(sTextDelimiter)
                    If Not WELSALIXAdmin3x.varTextDelimiter = "" Then
                        MyReader.HasFieldsEnclosedInQuotes = True
                    End If
                    Dim iCsvLineCounter As Integer = 1
                    While Not MyReader.EndOfData
                        Try
                            Dim currentRow As String() = MyReader.ReadFields()
                            ' Has one more slot than the file has fields. Slot 0 takes the row
                            ' number and field k goes to table column k+1, so fields must follow
                            ' the export order: uuid, customer, reset value, frequency, and so on.
                            Dim orderItemRow(currentRow.Count) As Object
                            Dim orderItemMsg As String = ""
                            Dim iColInt As Integer
                            ' Skips the exported header line, found by its Customer and Prepaid
                            ' Reset captions in fields 1 and 2.
                            If currentRow(2) = "Prepaid Reset" And currentRow(1) = "Customer" Then
                            Else
                                For iColInt = 0 To currentRow.Count - 1
                                    ' Retrieve column value
                                    If iColInt <= currentRow.Count - 1 Then
                                        orderItemRow(iColInt + 1) = currentRow(iColInt)
                                    Else
                                        orderItemRow(iColInt + 1) = ""
                                    End If
                                    ' Case numbers are table column positions. 4 is frequency, 9
                                    ' is the disable flag, 6 and 11 are the prepaid and redeem
                                    ' adjust values, and 8 is the internal adjust value. Other
                                    ' columns are copied without checks.
                                    Select Case (iColInt + 1)
                                        ' Must match the frequency combo list; an empty value is
                                        ' allowed.
                                        Case 4
                                            If Not currentRow(iColInt) = "" And Not currentRow(iColInt) = "Annually" And Not currentRow(iColInt) = "Monthly" And Not currentRow(iColInt) = "Weekly" And Not currentRow(iColInt) = "Daily" Then
                                                Throw New Exception(currentRow(2) & ": Frequency must be Annually, Monthly, Weekly, Daily or empty.")
                                            End If
                                        ' In the file the flag must be the raw "0" or "1", not
                                        ' Yes/No. For example, "Yes" throws. Each error message is
                                        ' prefixed with field 2 of the row.
                                        Case 9
                                            If Not currentRow(iColInt) = "0" And Not currentRow(iColInt) = "1" Then
                                                Throw New Exception(currentRow(2) & ": Disable collect redeem must be 0 or 1.")
                                            End If
                                        Case 6, 11
                                            Dim result As Double
                                            If Not Double.TryParse(currentRow(iColInt), result) Then
                                                Throw New Exception(currentRow(2) & ": Prepaid value and redeem value must be numeric.")
                                            End If
                                        ' After the internal adjust value has been checked as
                                        ' numeric, the row is also checked against a prepaid total
                                        ' built with Val from fields 5 and 6. Field positions are
                                        ' fixed, so a file with a different column order fails
                                        ' these checks or passes wrong values.
                                        Case 8
                                            Dim intTtlCouponToAdd As Double
                                            If Not Double.TryParse(currentRow(iColInt), intTtlCouponToAdd) Then
                                                Throw New Exception(currentRow(2) & ": Internal value must be numeric.")
                                            End If
                                            Dim dblNewPrepaid As Double = Val(currentRow(5)) + Val(currentRow(6))
                                            If Val(currentRow(iColInt)) + Val(currentRow(7)) > dblNewPrepaid Then
                                                Throw New Exception(currentRow(2) & ": Internal value must be lesser or equal to prepaid value.")
                                            End If
                                    End Select
                                Next

                                ' Numbers the added rows from 1, counting only data lines, so the
                                ' header line does not use a number.
                                orderItemRow(0) = iCsvLineCounter
                                iCsvLineCounter += 1
                                creditBalanceDT.Rows.Add(orderItemRow)
                            End If
                        Catch ex As Microsoft.VisualBasic.FileIO.MalformedLineException
                        End Try
                    End While
                End Using
            End If
        Catch ex As Exception
            ' Any exception other than a malformed line stops the whole import. Lines already
            ' added are dropped in favour of the backup, and the backup object is registered in
            ' the data set in place of the old table.
            MsgBox(ex.Message)
            creditBalanceDT = backupCreditBalanceDT.Copy
            gcCreditBalance.DataSource = Nothing
            gvCreditBalance.Columns.Clear()
            If Welsalix3xDataSet.Tables.Contains("credit_balance") Then
                Welsalix3xDataSet.Tables.Remove("credit_balance")
                Welsalix3xDataSet.Tables.Add(creditBalanceDT)
            End If
        End Try
        ' Runs both after a successful import and after a restore, then reapplies the layout.
        gcCreditBalance.DataSource = Welsalix3xDataSet.Tables("credit_balance").DefaultView
        gcCreditBalance.RefreshDataSource()
        gvCreditBalance.RefreshData()
        gvCreditBalance.OptionsView.ShowAutoFilterRow = True

        layoutItemType()
        ' Selecting every row lets Update or Adjust act on all imported rows without further
        ' clicks.
        gvCreditBalance.SelectAll()

    End Sub

    ''' <summary>
    ''' Applies the three adjust columns through clsContact3x, then saves the same reset fields as
    ''' Update, for every selected row.
    ''' </summary>
    Private Sub tsBtnAdjust_Click(sender As Object, e As EventArgs) Handles tsBtnAdjust.Click

        If gvCreditBalance.SelectedRowsCount > 0 Then

            gvCreditBalance.CloseEditor()

            ' Without the permission, the password dialog is opened for that permission. The
            ' adjustment goes ahead if either the dialog reports permission_authenticated or the
            ' permission check passes.
            If Not (WELSALIX3x.getPermission(WELSALIX3x.perm_allow_adjust_prepaid_credit)) Then
                frmPassword3x.permission_to_verify = WELSALIX3x.perm_allow_adjust_prepaid_credit
                frmPassword3x.ShowDialog()
            End If

            If Not frmPassword3x.permission_authenticated And Not WELSALIX3x.getPermission(WELSALIX3x.perm_allow_adjust_prepaid_credit) Then
                MsgBox("You do not have permission to adjust prepaid credit.", MsgBoxStyle.OkOnly, "")
            Else

                gvCreditBalance.CloseEditor()

                Dim SQL As String
                Dim cmd As SqlClient.SqlCommand = getCmd()
                cmd.Connection.Open()

                SQL = ""
                For i = 0 To gvCreditBalance.SelectedRowsCount - 1
                    ' This local variable hides the form field of the same name inside the loop.
                    Dim selectedCustomeruuid As String = gvCreditBalance.GetDataRow(gvCreditBalance.GetSelectedRows(i))("customeruuid")
                    Dim selectedCustomerName As String = gvCreditBalance.GetDataRow(gvCreditBalance.GetSelectedRows(i))("comname")

                    ' Val reads the leading number of each display text and returns 0 for empty
                    ' text, so a blank or 0 adjust value makes no change.
                    Dim dblOldPrepaid As Double = Val(gvCreditBalance.GetRowCellDisplayText(gvCreditBalance.GetSelectedRows(i), "credit_balance_decimal").ToString)
                    Dim dblInputPrepaid As Double = Val(gvCreditBalance.GetRowCellDisplayText(gvCreditBalance.GetSelectedRows(i), "prepaid_balance_adjust_value").ToString)
                    Dim dblInputRedeem As Double = Val(gvCreditBalance.GetRowCellDisplayText(gvCreditBalance.GetSelectedRows(i), "redeem_balance_adjust_value").ToString)
                    Dim dblOldInternal As Double = Val(gvCreditBalance.GetRowCellDisplayText(gvCreditBalance.GetSelectedRows(i), "credit_balance_company").ToString)
                    Dim dblInputInternal As Double = Val(gvCreditBalance.GetRowCellDisplayText(gvCreditBalance.GetSelectedRows(i), "company_balance_adjust_value").ToString)

                    Dim con As New clsContact3x
                    ' The prepaid and redeem adjustments are applied whether or not the internal
                    ' check below passes.
                    If dblInputPrepaid <> 0 Then
                        con.updateCreditBalance(dblInputPrepaid, selectedCustomeruuid, "ADJUST", "Bulk Adjust")
                    End If

                    If dblInputRedeem <> 0 Then
                        con.updateRedeemBalance(dblInputRedeem, selectedCustomeruuid, "Bulk Adjust")
                    End If

                    If dblInputInternal <> 0 Then
                        ' The internal balance may not end above the prepaid balance. Both sides
                        ' use the grid's values from before this run. For example, prepaid 100
                        ' with adjust +20 gives 120; internal 90 with adjust +40 gives 130, which
                        ' is above 120, so only a failure alert is logged. An alert is also logged
                        ' when the adjustment succeeds.
                        If dblOldInternal + dblInputInternal > dblOldPrepaid + dblInputPrepaid Then
                            alert_dll.insertAlert(selectedCustomeruuid, "", "", selectedCustomerName & "(" & dblInputInternal.ToString & ") internal credit adjust failed, resulting internal more than prepaid.", clsAlert3x.alertType.AdminAdjustInternal, WELSALIX3x.currentAdminUUID, "", 1, False)
                        Else
                            con.updateCompanyBalance(dblInputInternal, selectedCustomeruuid)
                            alert_dll.insertAlert(selectedCustomeruuid, "", "", selectedCustomerName & "(" & dblInputInternal.ToString & ") internal credit adjusted.", clsAlert3x.alertType.AdminAdjustInternal, WELSALIX3x.currentAdminUUID, "", 1, False)
                        End If
                    End If

                    ' Same customer update as the Update button, run on this connection after the
                    ' clsContact3x calls for the row.
                    SQL = "update customer set " &
                           "credit_balance_reset_frequency = @frequency, " &
                           "credit_balance_reset_value = @reset_value, " &
                           "disable_collect_redeem = '" & If(gvCreditBalance.GetRowCellDisplayText(gvCreditBalance.GetSelectedRows(i), "disable_collect_redeem").ToString = "Yes", "1", "0") & "', " &
                           "offline = '2' " &
                           "where customeruuid = @customeruuid;"
                    cmd.CommandText = SQL
                    cmd.Parameters.Clear()
                    cmd.Parameters.AddWithValue("@frequency", gvCreditBalance.GetRowCellDisplayText(gvCreditBalance.GetSelectedRows(i), "credit_balance_reset_frequency").ToString)
                    cmd.Parameters.AddWithValue("@reset_value", gvCreditBalance.GetRowCellDisplayText(gvCreditBalance.GetSelectedRows(i), "credit_balance_reset_value").ToString)
                    cmd.Parameters.AddWithValue("@customeruuid", gvCreditBalance.GetDataRow(gvCreditBalance.GetSelectedRows(i))("customeruuid").ToString)
                    cmd.ExecuteNonQuery()
                Next

                cmd.Connection.Close()

                clsTopMostMessageBox.Show("", "Credit adjusted", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)

                ' The reload sets the adjust columns back to '0', so pressing Adjust again does
                ' not repeat the same amounts.
                populateItemType()

            End If

        End If

    End Sub

    ''' <summary>
    ''' Shows the value editor suited to the chosen column caption: a text box for numbers, or a
    ''' combo filled with the allowed values. Both editors are cleared first, so no value from an
    ''' earlier column is carried over.
    ''' </summary>
    Private Sub cboColumn_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboColumn.SelectedIndexChanged

        txtValue.Visible = False
        txtValue.Text = ""
        cboValue.Visible = False
        cboValue.Text = ""

        If cboColumn.Text = "Prepaid Reset" Then
            txtValue.Visible = True
        ElseIf cboColumn.Text = "Frequency" Then
            cboValue.Visible = True
            cboValue.Properties.Items.Clear()
            cboValue.Properties.Items.Add("")
            cboValue.Properties.Items.Add("Annually")
            cboValue.Properties.Items.Add("Monthly")
            cboValue.Properties.Items.Add("Weekly")
            cboValue.Properties.Items.Add("Daily")
        ElseIf cboColumn.Text = "Adjust For Prepaid" Then
            txtValue.Visible = True
        ElseIf cboColumn.Text = "Adjust For Internal" Then
            txtValue.Visible = True
        ElseIf cboColumn.Text = "Disable Collect Redeem" Then
            cboValue.Visible = True
            cboValue.Properties.Items.Clear()
            cboValue.Properties.Items.Add("Yes")
            cboValue.Properties.Items.Add("No")
        ElseIf cboColumn.Text = "Adjust For Redeem" Then
            txtValue.Visible = True
        End If
        ' The Change button is shown for any caption, including one that matches no branch above.
        btnChange.Visible = True

    End Sub

    ''' <summary>
    ''' Writes the entered value into the chosen column of every selected row, in the grid only.
    ''' Nothing is saved until Update or Adjust runs.
    ''' </summary>
    Private Sub btnChange_Click(sender As Object, e As EventArgs) Handles btnChange.Click

        For i = 0 To gvCreditBalance.SelectedRowsCount - 1
            If cboColumn.Text = "Prepaid Reset" Then
                ' Val(...).ToString turns the text into a number: "abc" gives "0" and "12.5x"
                ' gives "12.5".
                gvCreditBalance.SetRowCellValue(gvCreditBalance.GetSelectedRows(i), "credit_balance_reset_value", Val(txtValue.Text).ToString)
            ElseIf cboColumn.Text = "Frequency" Then
                gvCreditBalance.SetRowCellValue(gvCreditBalance.GetSelectedRows(i), "credit_balance_reset_frequency", cboValue.Text)
            ElseIf cboColumn.Text = "Adjust For Prepaid" Then
                gvCreditBalance.SetRowCellValue(gvCreditBalance.GetSelectedRows(i), "prepaid_balance_adjust_value", Val(txtValue.Text).ToString)
            ElseIf cboColumn.Text = "Adjust For Internal" Then
                gvCreditBalance.SetRowCellValue(gvCreditBalance.GetSelectedRows(i), "company_balance_adjust_value", Val(txtValue.Text).ToString)
            ElseIf cboColumn.Text = "Disable Collect Redeem" Then
                gvCreditBalance.SetRowCellValue(gvCreditBalance.GetSelectedRows(i), "disable_collect_redeem", cboValue.Text)
            ElseIf cboColumn.Text = "Adjust For Redeem" Then
                gvCreditBalance.SetRowCellValue(gvCreditBalance.GetSelectedRows(i), "redeem_balance_adjust_value", Val(txtValue.Text).ToString)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Limits txtValue keystrokes to numeric input and control keys.
    ''' </summary>
    Private Sub txtValue_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtValue.KeyPress

        ' And binds tighter than Or, so the test is (code 45 to 57) or (code 8 or below). That
        ' range allows '-', '.', '/' and the digits 0 to 9, plus backspace. For example, '5' (53)
        ' is accepted and 'a' (97) is blocked.
        If (Asc(e.KeyChar) >= 45 And Asc(e.KeyChar) <= 57 Or Asc(e.KeyChar) <= 8) Then
            e.Handled = False
        Else
            e.Handled = True
        End If

    End Sub

End Class
