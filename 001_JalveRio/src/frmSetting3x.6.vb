' Builds data for a settings form and saves two groups of device settings. populateStocks lists
' stock items, each marked Yes or No by whether it appears in
' WELSALIXAdmin3x.varDualScreenStockItemList. isContactUniquebyname checks for repeated customer
' names, and populateGLAccLE binds a GL account lookup editor. The two save routines find controls
' by name anywhere under Me.container, copy their values into WELSALIXAdmin3x fields and then
' persist everything with saveSetting_Adhoc. Each named control must exist, because Find(...)(0)
' throws when nothing matches.
Imports System.Data.SqlClient
Partial Public Class frmSetting3x
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns Nothing when WELSALIX3x is not set; otherwise one row per item with columns no,
    ''' itemcode, itemuuid and display.
    ''' </summary>
    Private Function populateStocks() As DataTable
        If WELSALIX3x Is Nothing Then Exit Function

        populatingStocks = True
        Dim locationselect As String = ""
        Dim sql As String
        ' Grouping on itemuuid and itemcode folds the rows that the price and location joins
        ' repeat, so each item appears once.
        Dim groupbysql As String = " group by i.itemuuid, i.itemcode "
        Dim locuuid As String = WELSALIX3x.locuuid

        ' A non-empty REDEMPTION_ITEM setting adds a filter that compares it against itemuuid, so
        ' that item is left out of the list.
        Dim stkitmcode As String = WELSALIX3x.getConfigPara("REDEMPTION_ITEM")
        If stkitmcode <> "" Then
            locationselect &= " and i.itemuuid <> @redemptionitem "
        End If

        ' An item is kept if it has no price row, or if at least one price row is not offline '3'.
        ' The constant no and display columns are filled in by the loop below.
        sql = "Select 0 as no, i.itemcode, i.itemuuid, '' as display " & _
        "From inventoryitem i " & _
        "Left Join itemcategory c On i.categoryuuid = c.categoryuuid " & _
        "Left Join  itemprice p On i.itemuuid = p.itemuuid " & _
        "Left Join inventorylocation L On p.locuuid = L.locuuid " & _
        "where i.companyid=@companyid and (p.offline <> '3' or p.offline is null) " & locationselect & groupbysql & " order by i.itemcode;"
        Dim adp As SqlDataAdapter = getAdp(sql)
        adp.SelectCommand.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        If stkitmcode <> "" Then
            adp.SelectCommand.Parameters.AddWithValue("@redemptionitem", stkitmcode)
        End If

        Dim dt As New DataTable

        Try
            ' A failed fill is only shown to the user. The method then goes on with whatever rows
            ' dt holds, which may be none.
            adp.Fill(dt)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        Dim i As Integer

        Dim dict As New Dictionary(Of String, String)
        ' Entries are comma-separated, and only the text before the first "|" is used as the key.
        ' For example, "A|x,B|y," gives the keys A and B, and the empty piece after the trailing
        ' comma is skipped. A key that appears twice makes Dictionary.Add throw.
        Dim arr() As String = WELSALIXAdmin3x.varDualScreenStockItemList.Split(",")
        If arr.Length > 0 Then
            For Each itemstr As String In arr
                If itemstr = "" Then Continue For
                Dim itemarr() As String = itemstr.Split("|")
                dict.Add(itemarr(0), "1")
            Next
        End If

        i = 1
        ' Numbers the rows 1, 2, 3… in itemcode order, replacing the constant 0 from the query.
        For i = 0 To dt.Rows.Count - 1
            dt.Rows(i).Item(0) = i + 1

            Dim stkitm As String
            stkitm = ""

            ' Column 2 is itemuuid, so it is matched against the keys taken from the stock item
            ' list.
            If dict.TryGetValue(CStr(dt.Rows(i).Item(2)), stkitm) Then
                dt.Rows(i).Item(3) = "Yes"
            Else
                dt.Rows(i).Item(3) = "No"
            End If

        Next

        Return dt
    End Function

    Function isContactUniquebyname() As Boolean
        '--contact
        Dim chk As Integer
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        ' The inner query counts rows for each comname. The outer query counts the names that
        ' occur more than once, so two customers both named "X" make chk 1.
        cmd.CommandText = "select count(duplicatecount) from (Select count(comname) as duplicatecount From customer group by comname) a where a.duplicatecount > 1;"

        chk = 0
        Try
            ' If the scalar query fails, chk stays 0 and the function reports the names as unique.
            chk = CInt(cmd.ExecuteScalar)
        Catch ex As Exception
        End Try

        cmd.Connection.Close()
        If chk > 0 Then
            Return False
        Else
            Return True
        End If
    End Function


    Private Sub populateGLAccLE(ByRef ctrl As DevExpress.XtraEditors.LookUpEdit)
        Dim clsRepDB As New clsReportDB
        Dim dt As DataTable
        ' The data comes from the "Account Code" report source and must include GLacc, glaccuuid
        ' and accdesc for the binding and column setup below.
        dt = clsRepDB.getReportDataSource("Account Code", "", "", Nothing, "")

        With ctrl
            .Properties.DataSource = Nothing
            .Properties.DataSource = dt
            .Properties.DisplayMember = "GLacc"
            .Properties.ValueMember = "glaccuuid"
            ' ForceInitialize and PopulateColumns build one lookup column per data-source field so
            ' the loop below can configure them.
            .Properties.ForceInitialize()
            .Properties.PopulateColumns()
            .Properties.PopupWidth = 550
            .Properties.NullText = ""
        End With
        Dim col1 As DevExpress.XtraEditors.Controls.LookUpColumnInfo
        ' Every column is hidden except GLacc, which is sorted ascending, and accdesc.
        For Each col1 In ctrl.Properties.Columns
            col1.Visible = False
            Select Case col1.FieldName
                Case "GLacc"
                    col1.Visible = True
                    col1.SortOrder = DevExpress.Data.ColumnSortOrder.Ascending

                Case "accdesc"
                    col1.Visible = True
            End Select
        Next
    End Sub

    Private Sub saveCashDrawerTrigger()
        ' Each Find searches all nested children and takes the first control with that name.
        WELSALIXAdmin3x.varCashDrawer = CType(Me.container.Controls.Find("chkEnableCashDrawerTrigger", True)(0), CheckBox).Checked
        WELSALIXAdmin3x.varAutoOpenDrawerOrder = CType(Me.container.Controls.Find("chkAutoOpenCashDrawerWhenOrder", True)(0), CheckBox).Checked
        WELSALIXAdmin3x.varAutoOpenCashDrawer = CType(Me.container.Controls.Find("chkAutoOpenCashDrawerWhenExec_Cash", True)(0), CheckBox).Checked
        ' cboPort and cboBaud also supply varCommPort and varBaudRate in saveCustomerDisplay, so
        ' both settings come from the same two combo boxes.
        WELSALIXAdmin3x.varCashDrawerPort = CType(Me.container.Controls.Find("cboPort", True)(0), ComboBox).Text
        WELSALIXAdmin3x.varCashDrawerBaud = CType(Me.container.Controls.Find("cboBaud", True)(0), ComboBox).Text
        WELSALIXAdmin3x.varOpenDrawerOnlyCash = CType(Me.container.Controls.Find("chkOnlyOpenWhenPaymentTypeIsCash", True)(0), CheckBox).Checked
        WELSALIXAdmin3x.varEnableCashDrawerKickCommand = CType(Me.container.Controls.Find("chkEnableCashDrawerKickCommand", True)(0), CheckBox).Checked
        WELSALIXAdmin3x.varCashDrawerKickCommandPrinter = CType(Me.container.Controls.Find("txtCashDrawerKickCommandPrinter", True)(0), TextBox).Text
        WELSALIXAdmin3x.varCashDrawerKickCommand = CType(Me.container.Controls.Find("txtCashDrawerKickCommand", True)(0), TextBox).Text

        ' Writes all WELSALIXAdmin3x settings at once, not only the cash drawer fields set above.
        WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        MsgBox("Cash Drawer Trigger Setting Saved")
    End Sub

    Private Sub saveCustomerDisplay()
        WELSALIXAdmin3x.varEnableStandDisplay = CType(Me.container.Controls.Find("chkEnableStandDisplay", True)(0), CheckBox).Checked

        Dim AmtOrIOU As Boolean = CType(Me.container.Controls.Find("rdoDisplayItemInfo", True)(0), RadioButton).Checked
        Dim AmtORMove As Boolean = CType(Me.container.Controls.Find("rdoDisplayTotal", True)(0), RadioButton).Checked
        ' If neither radio button is checked, the mode stays "iteminfo". If both are checked, item
        ' info wins because it is tested first.
        Dim display1 As String = "iteminfo"

        If AmtOrIOU = True Then
            display1 = "iteminfo"
        ElseIf AmtORMove = True Then
            display1 = "roundup"
        End If
        WELSALIXAdmin3x.varStandDisplay1Display = display1

        WELSALIXAdmin3x.varSt1ShowDiscPrice = CType(Me.container.Controls.Find("chkShowDiscountPrice", True)(0), CheckBox).Checked

        WELSALIXAdmin3x.varCommPort = CType(Me.container.Controls.Find("cboPort", True)(0), ComboBox).Text
        WELSALIXAdmin3x.varBaudRate = CType(Me.container.Controls.Find("cboBaud", True)(0), ComboBox).Text
        WELSALIXAdmin3x.varCharPerLine = CType(Me.container.Controls.Find("cboCharPerLine", True)(0), ComboBox).Text
        ' An empty character count is stored as "20".
        If WELSALIXAdmin3x.varCharPerLine = "" Then WELSALIXAdmin3x.varCharPerLine = "20"
        WELSALIXAdmin3x.varDisplayLine1 = CType(Me.container.Controls.Find("txtLine1", True)(0), TextBox).Text
        WELSALIXAdmin3x.varDisplayLine2 = CType(Me.container.Controls.Find("txtLine2", True)(0), TextBox).Text
        WELSALIXAdmin3x.varStandDisplayLineBreak = CType(Me.container.Controls.Find("cboLineBreak", True)(0), ComboBox).Text

        Dim displaytype As String = CType(Me.container.Controls.Find("cboDisplayType", True)(0), ComboBox).Text
        ' Both flags are cleared first, so any display type other than the two named ones leaves
        ' both False.
        WELSALIXAdmin3x.varLEDDisplay = False
        If displaytype = "LED Display" Then WELSALIXAdmin3x.varLEDDisplay = True
        WELSALIXAdmin3x.var7SegLEDDisplay = False
        If displaytype = "7 Segment LED" Then WELSALIXAdmin3x.var7SegLEDDisplay = True

        WELSALIXAdmin3x.varEnableStandDisplay2 = CType(Me.container.Controls.Find("chkEnableStandDisplay2", True)(0), CheckBox).Checked
        Dim AmtOrIOU2 As Boolean = CType(Me.container.Controls.Find("rdoDisplayItemInfo2", True)(0), RadioButton).Checked
        Dim AmtORMove2 As Boolean = CType(Me.container.Controls.Find("rdoDisplayTotal2", True)(0), RadioButton).Checked
        Dim display2 As String = "iteminfo"
        ' The second stand display follows the same defaulting rule as the first.
        If AmtOrIOU2 = True Then
            display2 = "iteminfo"
        ElseIf AmtORMove2 = True Then
            display2 = "roundup"
        End If
        WELSALIXAdmin3x.varStandDisplay2Display = display2
        WELSALIXAdmin3x.varSt2ShowDiscPrice = CType(Me.container.Controls.Find("chkShowDiscountPrice2", True)(0), CheckBox).Checked

        WELSALIXAdmin3x.varCommPort2 = CType(Me.container.Controls.Find("cboPort2", True)(0), ComboBox).Text
        WELSALIXAdmin3x.varBaudRate2 = CType(Me.container.Controls.Find("cboBaud2", True)(0), ComboBox).Text
        WELSALIXAdmin3x.varCharPerLine2 = CType(Me.container.Controls.Find("cboCharPerLine2", True)(0), ComboBox).Text
        ' The second display's empty character count also becomes "20".
        If WELSALIXAdmin3x.varCharPerLine2 = "" Then WELSALIXAdmin3x.varCharPerLine2 = "20"

        ' Persists every setting, including the cash drawer values currently held in
        ' WELSALIXAdmin3x.
        WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        MsgBox("Customer Display Setting Saved")
    End Sub

End Class
