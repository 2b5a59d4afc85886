' Kitchen screen that lists receipts for the current company and branch, summarises how far each
' receipt's items have got, and shows item lines in a DevExpress grid where staff record progress.
' Progress is never updated in place: each status change appends a row to pos_progress_status, and
' the row with the latest create_date for a detail line is read as that line's current status.
' Load restores the saved window geometry, fills the staff combo, runs the search and starts
' tmRefresh. The timer recounts statuses and compares pos.updatedate against a snapshot that
' btnSearch fills on a worker thread, so it can flag changed receipts. The flags lstBoxUpdate and
' isPopulating stop the list-selection and layout-saving handlers from reacting while code itself
' rebinds the list or grid.
Imports System.Data.SqlClient
Imports System.Threading
Imports DevExpress.XtraEditors.Repository
Imports ixlavel
Public Class frmReceiptStatus
    ''' <summary>
    ''' Category uuid this window is tied to when each category gets its own window. It is the key
    ''' of this window's entry in varKitchenSplitEachCategoryWindowState and the filter used by
    ''' showDetail and refreshCategory in split mode. While it is empty, no geometry is saved or
    ''' restored.
    ''' </summary>
    Public loadedCategory As String = ""
    Dim adminButton(255) As Button
    ''' <summary>
    ''' True only while populateAdminCbo rebinds cboAdmin, which marks that the combo's bindings are
    ''' being rebuilt.
    ''' </summary>
    Dim populatingAdminCbo As Boolean = False
    ''' <summary>
    ''' When False, lstReceipts_SelectedIndexChanged returns at once. Code sets it False around
    ''' every assignment to lstReceipts.DataSource or SelectedValue, so a programmatic change does
    ''' not trigger a second getPrevNextQty/showDetail round.
    ''' </summary>
    Dim lstBoxUpdate As Boolean = True
    Dim fromRowCell As Boolean = False
    ''' <summary>
    ''' Receipt that insertProgress writes statuses against. Row clicks and list selection set it,
    ''' btnSearch clears it, and insertProgress does nothing while it is empty.
    ''' </summary>
    Dim selectedPosuuid As String = ""
    Dim selectedPosDetailuuid As String = ""
    Dim selectedItemCount As Integer = 0
    ''' <summary>
    ''' Snapshot of posuuid to pos.updatedate, filled by loadReceiptsDic. tmRefresh_Tick treats a
    ''' receipt as changed when its current updatedate is later than the stored one, or when its
    ''' posuuid is not a key here.
    ''' </summary>
    Dim dic_receipt_status As New Dictionary(Of String, Date)
    ''' <summary>
    ''' True while loadReceiptsDic is clearing and refilling dic_receipt_status, and tmRefresh_Tick
    ''' skips change detection during that time.
    ''' </summary>
    Dim isLoadDic As Boolean = False
    ''' <summary>
    ''' True while showDetail or resetColumns rebuild the grid, so the ColumnWidthChanged and
    ''' ColumnPositionChanged handlers do not save a layout that is only partly applied.
    ''' </summary>
    Dim isPopulating As Boolean = False

    ''' <summary>
    ''' In the Kitchen module, closing this form logs the user out and brings the login form back,
    ''' pre-filled for auto login when it is configured. In every module it then stores this
    ''' window's geometry under loadedCategory and stops the refresh timer, so the tick cannot run
    ''' against a closed form.
    ''' </summary>
    Private Sub frmReceiptStatus_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        If WELSALIXAdmin3x.varWELSALIXModule = clsAdmin3x.welsalixModule.Kitchen Then
            WELSALIX3x.clearUser()
            With frmLogin4x
                .txtStatus.Text = ""
                .picFP.Image = Nothing
                .txtPrompt.Text = ""
                .Show()
                .txtUserName.Focus()
                ' Credentials are copied only when both the username and the password are stored.
                ' The auto-login timer and its cancel button come up only when varAuto_loginUse is
                ' also set.
                If WELSALIXAdmin3x.varAuto_loginUsername <> "" And WELSALIXAdmin3x.varAuto_loginPassword <> "" Then
                    .txtUserName.Text = WELSALIXAdmin3x.varAuto_loginUsername
                    .txtPassword.Text = WELSALIXAdmin3x.varAuto_loginPassword
                    If WELSALIXAdmin3x.varAuto_loginUse Then
                        .btnCancelAutoLogin.Visible = True
                        .tmAutoLogin.Enabled = True
                        .tmAutoLogin.Start()
                    End If
                End If
            End With
        End If

        ' The setting holds entries separated by "~", and each entry is
        ' "category,left,top,windowstate,width,height". frmReceiptStatus_Load reads the same
        ' layout back, so the field order here and there must match.
        If loadedCategory <> "" Then
            If True Then
                ' For example, category "c1" at Left 100, Top 50, Normal, 1024 by 768 gives
                ' "c1,100,50,Normal,1024,768".
                Dim categoryStr As String = loadedCategory & "," & Me.Left.ToString & "," & Me.Top.ToString & "," & Me.WindowState.ToString & "," & Me.Width.ToString & "," & Me.Height.ToString
                Dim old() As String = Nothing
                Dim old1() As String = Nothing
                Dim newSetting As String = ""
                ' Both Contains calls are substring tests on the whole setting string. The outer
                ' one asks whether the category text appears anywhere. The inner one skips the
                ' rewrite and the database save when exactly this entry is already stored, meaning
                ' the window did not move or resize.
                If WELSALIXAdmin3x.varKitchenSplitEachCategoryWindowState.Contains(loadedCategory) Then
                    If Not WELSALIXAdmin3x.varKitchenSplitEachCategoryWindowState.Contains(categoryStr) Then
                        newSetting = ""
                        ' Rebuilds the setting one entry at a time, putting categoryStr in place
                        ' of any entry whose first field is loadedCategory and keeping every other
                        ' entry in its original order. For example,
                        ' "a,1,1,Normal,5,5~b,2,2,Normal,6,6" with b closed at 3,3 and 6 by 6
                        ' becomes "a,1,1,Normal,5,5~b,3,3,Normal,6,6".
                        old = WELSALIXAdmin3x.varKitchenSplitEachCategoryWindowState.Split("~")
                        For Each str As String In old
                            old1 = str.Split(",")
                            If old1(0) = loadedCategory Then
                                If newSetting = "" Then
                                    newSetting = categoryStr
                                Else
                                    newSetting &= "~" & categoryStr
                                End If
                            Else
                                If newSetting = "" Then
                                    newSetting = str
                                Else
                                    newSetting &= "~" & str
                                End If
                            End If
                        Next
                        WELSALIXAdmin3x.varKitchenSplitEachCategoryWindowState = newSetting
                        WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
                    End If
                Else
                    ' No entry for this category yet, so one is appended. The "~" separator goes
                    ' in only when the setting already holds something, so the string never starts
                    ' with a separator.
                    If WELSALIXAdmin3x.varKitchenSplitEachCategoryWindowState = "" Then
                        WELSALIXAdmin3x.varKitchenSplitEachCategoryWindowState = categoryStr
                    Else
                        WELSALIXAdmin3x.varKitchenSplitEachCategoryWindowState &= "~" & categoryStr
                    End If
                    WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
                End If
            End If
        End If

        tmRefresh.Stop()

    End Sub

    ''' <summary>
    ''' Page Up and Page Down act as the Prev and Next buttons. Home and End have empty cases and do
    ''' nothing. While show-all mode has disabled the buttons, PerformClick raises no Click, so the
    ''' keys have no effect then either.
    ''' </summary>
    Private Sub frmReceiptStatus_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case Val(e.KeyValue)
            Case 33 'page up
                btnPrev.PerformClick()
            Case 34 'page down
                btnNext.PerformClick()
            Case 35 'END
            Case 36 'HOME
        End Select
    End Sub

    ''' <summary>
    ''' The order of steps matters. Geometry is restored first, and the staff combo and the
    ''' table-name cache are filled before btnSearch runs, because showDetail reads
    ''' pos_cls.dic_tableno_tablename to fill the Table column. The timer starts only after the
    ''' first search has loaded the list.
    ''' </summary>
    Private Sub frmReceiptStatus_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.TopMost = WELSALIXAdmin3x.varTopMost

        ' Uses the first entry whose first field equals loadedCategory. Any window state other
        ' than "Normal", including a saved Minimized, comes back as Maximized.
        If WELSALIXAdmin3x.varKitchenSplitEachCategoryWindowState.Contains(loadedCategory) And loadedCategory <> "" Then
            Dim old() As String = Nothing
            Dim old1() As String
            old = WELSALIXAdmin3x.varKitchenSplitEachCategoryWindowState.Split("~")
            For Each str As String In old
                old1 = str.Split(",")
                If old1(0) = loadedCategory Then
                    Me.Left = CInt(old1(1))
                    Me.Top = CInt(old1(2))
                    Me.WindowState = If(old1(3) = "Normal", FormWindowState.Normal, FormWindowState.Maximized)
                    Me.Width = CInt(old1(4))
                    Me.Height = CInt(old1(5))
                    Exit For
                End If
            Next
        End If
        ' In show-all mode the grid already holds every listed receipt, so Prev and Next
        ' navigation is switched off.
        If WELSALIXAdmin3x.varKitchenShowAllReceiptItems = True Then
            btnPrev.Enabled = False
            btnNext.Enabled = False
        End If

        populateAdminCbo()
        pos_cls.dic_tableno_tablename = inventory3x_cls.cache_table_tablename()
        btnSearch.PerformClick()

        refreshCategory()

        ' varKitchenRefreshFrequency is in seconds. For example, 15 gives an interval of 15000 ms.
        tmRefresh.Interval = WELSALIXAdmin3x.varKitchenRefreshFrequency * 1000
        tmRefresh.Start()

        tsLblNotification.Text = ""
    End Sub

    ''' <summary>
    ''' Fills the item grid for one or more receipts. posuuid may be a comma-separated list, and
    ''' each comma becomes "','", so "a,b" becomes the SQL list ('a','b'). Stages: read detail
    ''' lines, attach each line's latest status and chef (dropping COMPLETED lines when
    ''' hide-completed is on), append one extra row per CANCEL progress entry, bind, then fill the
    ''' derived columns. Returns True whenever it does not throw.
    ''' </summary>
    Function showDetail(posuuid As String) As Boolean

        isPopulating = True
        Dim SQL As String
        ' These aliases become the grid's columns and must match the names used in
        ' layoutPosDetailNew. Placeholders such as no, tablename, progress_status, chef and chefID
        ' are filled in later in this method. percent is the discount as a share of line value:
        ' price 10, qty 2, discount 4 gives 4/10/2*100 = 20.
        Dim sqlScr As String = "'' as no,i.itemcode,posdtl.price,posdtl.itemqty,(posdtl.price*posdtl.itemqty- posdtl.discount) as amount,posdtl.itemuuid,posdtl.discount,CASE posdtl.price WHEN 0 THEN 0 WHEN NULL THEN 0 WHEN '' THEN 0 ELSE ROUND(posdtl.discount/posdtl.price/posdtl.itemqty*100, 2) END as [percent],posdtl.parent_itemuuid,posdtl.locuuid,posdtl.unituuid,posdtl.remark,'' as options,'' as optionuuid,'' as serial,c.voucher,'' as serialuuid,i.serial_ctrl,posdtl.posdetailuuid,dtlext.adminuuid,admin.usercode,posdtl.setid,posdtl.itemcode as dtlitemcode,'' as progress_status,p.status,p.tableno,'' as tablename,0 as chefID,'' as chef,p.void,p.transno,p.posuuid"
        Dim sqlCatName As String = ""

        ' With no queue categories configured there is no category filter. Split mode limits the
        ' query to loadedCategory. Otherwise the comma list is quoted, so "x,y" becomes 'x','y'
        ' inside IN.
        If WELSALIXAdmin3x.varKitchenQueueCategory <> "" Then
            If WELSALIXAdmin3x.varKitchenSplitEachCategory = True Then
                sqlCatName = " and c.categoryuuid = '" & loadedCategory & "' "
            Else
                Dim catList As String = ""
                Dim item() As String = WELSALIXAdmin3x.varKitchenQueueCategory.Split(",")
                For Each str As String In item
                    If catList = "" Then
                        catList = "'" & str & "'"
                    Else
                        catList &= ",'" & str & "'"
                    End If
                Next
                sqlCatName = " and c.categoryuuid in (" & catList & ") "
            End If
        End If

        SQL = ""
        SQL = "Select " & sqlScr _
            & " From pos p " _
            & "Left Join posdetail posdtl on p.posuuid = posdtl.posuuid " _
            & "Inner Join inventoryitem i On posdtl.itemuuid = i.itemuuid " _
            & "Left Join itemcategory c On i.categoryuuid = c.categoryuuid " _
            & "Left Join pos_detail_ext dtlext On posdtl.posdetailuuid = dtlext.posdtluuid " _
            & "Left Join admin On dtlext.adminuuid = admin.adminuuid where " _
            & "p.companyid=" & WELSALIX3x.companyid & " and p.posuuid in ('" & posuuid.Replace(",", "','") & "') " _
            & sqlCatName _
            & " order by posdtl.itemid_drink"
        SQL = tsql_mysql.t_my_select(SQL)
        Dim dt As New DataTable
        Dim adp As Object = getAdp(SQL)
        adp.Fill(dt)

        Dim adpInner As SqlClient.SqlDataAdapter
        ' The loop runs backwards because RemoveAt shifts every later row down one place. Going
        ' from the end keeps the indexes of rows not yet visited valid.
        For i As Integer = dt.Rows.Count - 1 To 0 Step -1
            Dim dtInner As New DataTable
            Dim posdetailuuid As String = dt.Rows(i)("posdetailuuid")
            ' Takes the newest progress row while ignoring CANCEL and ADD entries, so those two
            ' statuses never become the line's displayed progress. CANCEL entries show up instead
            ' as the separate rows added below.
            SQL = "select top(1) [status], insert_by from pos_progress_status where posdtluuid = '" & posdetailuuid & "' and ([status] != 'CANCEL' and [status] != 'ADD') order by create_date desc"
            SQL = tsql_mysql.t_my_select(SQL)
            adpInner = getAdp(SQL)
            adpInner.Fill(dtInner)
            Dim progress_status As String = ""
            ' Defaults for a line with no progress row: an empty status and chefID -1. The -1
            ' fails the later "> 0" test, so no chef name is looked up.
            Dim chefID As Integer = -1
            If dtInner.Rows.Count = 1 Then
                progress_status = dtInner(0)("status")
                chefID = dtInner(0)("insert_by")
            End If
            dt.Rows(i)("progress_status") = progress_status
            dt.Rows(i)("chefID") = chefID
            If WELSALIXAdmin3x.varKitchenHideCompleted AndAlso progress_status = "COMPLETED" Then
                dt.Rows.RemoveAt(i)
            End If
        Next

        ' Each CANCEL entry for these receipts becomes its own grid row. The data comes from
        ' pos_progress_status rather than posdetail, so the row is assembled column by column to
        ' fit dt's schema.
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "select pgs.status, pgs.itemcode, pgs.itemqty, p.tableno, p.transno from pos_progress_status pgs left join inventoryitem i on i.itemuuid = pgs.itemuuid left join pos p on p.posuuid = pgs.posuuid where pgs.companyid = '" & WELSALIX3x.companyid & "' and pgs.posuuid in ('" & posuuid.Replace(",", "','") & "') and pgs.status = 'CANCEL';"
        Dim rdr As SqlClient.SqlDataReader = cmd.ExecuteReader
        While rdr.Read
            ' Only itemcode, itemqty, progress_status (always CANCEL here) and transno come from
            ' the reader. tablename is blank, other string-typed columns get "", and all remaining
            ' columns get 0, which Rows.Add converts to each column's type. A cancel row therefore
            ' has void 0 and no table.
            Dim value(dt.Columns.Count - 1) As String
            Dim i As Integer = 0
            For Each column As DataColumn In dt.Columns
                If column.ColumnName = "itemcode" Then
                    value(i) = rdr("itemcode")
                ElseIf column.ColumnName = "itemqty" Then
                    value(i) = rdr("itemqty")
                ElseIf column.ColumnName = "progress_status" Then
                    value(i) = rdr("status")
                ElseIf column.ColumnName = "tablename" Then
                    value(i) = ""
                ElseIf column.ColumnName = "transno" Then
                    value(i) = rdr("transno")
                ElseIf column.DataType.ToString = "System.String" Then
                    value(i) = ""
                Else
                    value(i) = 0
                End If
                i += 1
            Next
            dt.Rows.Add(value)
        End While
        rdr.Close()
        cmd.Connection.Close()

        ' Bound through DefaultView, so the grid follows the view's sort and filter. The loop
        ' below walks grid row handles, meaning the order the view shows, not dt's row order.
        gcReceiptStatus.DataSource = dt.DefaultView
        gcReceiptStatus.RefreshDataSource()
        gvReceiptStatus.RefreshData()
        gvReceiptStatus.OptionsView.ShowAutoFilterRow = True

        ' Applies captions, widths and the saved layout before the numbering loop, which reads
        ' rows through gvReceiptStatus.
        layoutPosDetailNew()
        Try
            Dim i As Integer = 1
            Dim totalItemCount As Double = 0

            Dim index As Integer = 1
            ' Numbering covers only top-level rows, those with a blank parent_itemuuid. Those with
            ' setid "0", "" or "3" get a running number and other setids get a blank, while child
            ' rows keep the "" from the query. For example, top-level setids "0", "5", "0" are
            ' numbered "1", "", "2".
            For i = 0 To gvReceiptStatus.RowCount - 1
                Dim SetID As String
                If Trim(gvReceiptStatus.GetDataRow(i)("parent_itemuuid").ToString) = "" Then
                    SetID = gvReceiptStatus.GetDataRow(i)("setid").ToString
                    If SetID = "0" Or SetID = "" Or SetID = "3" Then
                        gvReceiptStatus.GetDataRow(i)("no") = index.ToString
                        index = index + 1
                    Else
                        gvReceiptStatus.GetDataRow(i)("no") = ""
                    End If

                End If
                ' Table numbers are turned into names from the cache filled in Load. A number
                ' missing from the cache leaves tablename blank.
                If gvReceiptStatus.GetDataRow(i)("tableno").ToString <> "" Then
                    If pos_cls.dic_tableno_tablename.ContainsKey(gvReceiptStatus.GetDataRow(i)("tableno")) Then
                        gvReceiptStatus.GetDataRow(i)("tablename") = pos_cls.dic_tableno_tablename(gvReceiptStatus.GetDataRow(i)("tableno"))
                    End If
                End If
                If gvReceiptStatus.GetDataRow(i)("chefID").ToString <> "" And Val(gvReceiptStatus.GetDataRow(i)("chefID").ToString) > 0 Then
                    gvReceiptStatus.GetDataRow(i)("chef") = WELSALIX3x.getAdminUserCodeFromAdminID(gvReceiptStatus.GetDataRow(i)("chefID").ToString)
                End If
                ' A void receipt shows "VOID" as progress, whatever its status rows say.
                If gvReceiptStatus.GetDataRow(i)("void").ToString = "1" Then
                    gvReceiptStatus.GetDataRow(i)("progress_status") = "VOID"
                End If
            Next
        Catch ex As Exception
            ' Any error while filling the derived columns is shown in a message box. Execution
            ' then continues, so isPopulating is still reset below.
            MsgBox(ex.Message)
        End Try

        isPopulating = False
        Return True

    End Function

    ''' <summary>
    ''' Sets default caption, width and visibility for each column. The layout saved by
    ''' clsLayoutSetting is applied on top of these defaults, so a user's own widths and order win.
    ''' Every column name here has to be an alias selected by showDetail.
    ''' </summary>
    Private Sub layoutPosDetailNew()
        gcReceiptStatus.Dock = DockStyle.Fill
        gvReceiptStatus.Columns("no").Caption = "No"
        gvReceiptStatus.Columns("no").Width = 35
        ' no is pinned at the left edge and itemcode at the right edge, so both stay in view while
        ' the grid scrolls sideways.
        gvReceiptStatus.Columns("no").Fixed = DevExpress.XtraGrid.Columns.FixedStyle.Left
        gvReceiptStatus.Columns("no").OptionsColumn.AllowMove = False
        gvReceiptStatus.Columns("no").Visible = False

        gvReceiptStatus.Columns("itemcode").Caption = "Item"
        gvReceiptStatus.Columns("itemcode").Width = 150
        gvReceiptStatus.Columns("itemcode").Visible = True
        gvReceiptStatus.Columns("itemcode").Fixed = DevExpress.XtraGrid.Columns.FixedStyle.Right

        gvReceiptStatus.Columns("price").Caption = "Price"
        gvReceiptStatus.Columns("price").Width = 50
        gvReceiptStatus.Columns("price").Visible = False
        gvReceiptStatus.Columns("price").OptionsColumn.ShowInCustomizationForm = False

        gvReceiptStatus.Columns("itemqty").Caption = "Qty"
        gvReceiptStatus.Columns("itemqty").Width = 40
        gvReceiptStatus.Columns("itemqty").Visible = True

        gvReceiptStatus.Columns("amount").Caption = "Amount"
        gvReceiptStatus.Columns("amount").Width = 50
        gvReceiptStatus.Columns("amount").Visible = False
        gvReceiptStatus.Columns("amount").OptionsColumn.ShowInCustomizationForm = False

        gvReceiptStatus.Columns("itemuuid").Caption = "itemuuid"
        gvReceiptStatus.Columns("itemuuid").Visible = False
        gvReceiptStatus.Columns("itemuuid").OptionsColumn.ShowInCustomizationForm = False

        gvReceiptStatus.Columns("discount").Caption = "Disc"
        gvReceiptStatus.Columns("discount").Visible = False
        gvReceiptStatus.Columns("discount").Width = 45
        gvReceiptStatus.Columns("discount").OptionsColumn.ShowInCustomizationForm = False

        gvReceiptStatus.Columns("percent").Caption = "%"
        gvReceiptStatus.Columns("percent").Visible = False
        gvReceiptStatus.Columns("percent").Width = 45
        gvReceiptStatus.Columns("percent").OptionsColumn.ShowInCustomizationForm = False

        gvReceiptStatus.Columns("parent_itemuuid").Caption = "parent_itemuuid"
        gvReceiptStatus.Columns("parent_itemuuid").Visible = False
        gvReceiptStatus.Columns("parent_itemuuid").OptionsColumn.ShowInCustomizationForm = False

        gvReceiptStatus.Columns("locuuid").Caption = "locuuid"
        gvReceiptStatus.Columns("locuuid").Visible = False
        gvReceiptStatus.Columns("locuuid").OptionsColumn.ShowInCustomizationForm = False

        gvReceiptStatus.Columns("unituuid").Caption = "unituuid"
        gvReceiptStatus.Columns("unituuid").Visible = False
        gvReceiptStatus.Columns("unituuid").OptionsColumn.ShowInCustomizationForm = False

        gvReceiptStatus.Columns("remark").Caption = "Remark"
        gvReceiptStatus.Columns("remark").Width = 110
        gvReceiptStatus.Columns("remark").Visible = True

        gvReceiptStatus.Columns("options").Caption = "Option"
        gvReceiptStatus.Columns("options").Visible = False
        gvReceiptStatus.Columns("options").Width = 50
        gvReceiptStatus.Columns("options").OptionsColumn.ShowInCustomizationForm = False

        gvReceiptStatus.Columns("optionuuid").Caption = "optionuuid"
        gvReceiptStatus.Columns("optionuuid").Visible = False
        gvReceiptStatus.Columns("optionuuid").OptionsColumn.ShowInCustomizationForm = False

        gvReceiptStatus.Columns("serial").Caption = "serial"
        gvReceiptStatus.Columns("serial").Width = 60
        gvReceiptStatus.Columns("serial").Visible = False
        gvReceiptStatus.Columns("serial").OptionsColumn.ShowInCustomizationForm = False

        gvReceiptStatus.Columns("voucher").Caption = "voucher"
        gvReceiptStatus.Columns("voucher").Width = 80
        gvReceiptStatus.Columns("voucher").Visible = False
        gvReceiptStatus.Columns("voucher").OptionsColumn.ShowInCustomizationForm = False

        gvReceiptStatus.Columns("serialuuid").Caption = "serialuuid"
        gvReceiptStatus.Columns("serialuuid").Visible = False
        gvReceiptStatus.Columns("serialuuid").OptionsColumn.ShowInCustomizationForm = False

        gvReceiptStatus.Columns("serial_ctrl").Caption = "serial_ctrl"
        gvReceiptStatus.Columns("serial_ctrl").Visible = False
        gvReceiptStatus.Columns("serial_ctrl").OptionsColumn.ShowInCustomizationForm = False

        gvReceiptStatus.Columns("posdetailuuid").Caption = "posdetailuuid"
        gvReceiptStatus.Columns("posdetailuuid").Visible = False
        gvReceiptStatus.Columns("posdetailuuid").OptionsColumn.ShowInCustomizationForm = False

        gvReceiptStatus.Columns("adminuuid").Caption = "adminuuid"
        gvReceiptStatus.Columns("adminuuid").Visible = False
        gvReceiptStatus.Columns("adminuuid").OptionsColumn.ShowInCustomizationForm = False

        gvReceiptStatus.Columns("usercode").Caption = "Serv By"
        gvReceiptStatus.Columns("usercode").Visible = False
        gvReceiptStatus.Columns("usercode").OptionsColumn.ShowInCustomizationForm = False

        gvReceiptStatus.Columns("setid").Caption = "setid"
        gvReceiptStatus.Columns("setid").Visible = False
        gvReceiptStatus.Columns("setid").OptionsColumn.ShowInCustomizationForm = False

        gvReceiptStatus.Columns("dtlitemcode").Caption = "dtlitemcode"
        gvReceiptStatus.Columns("dtlitemcode").Visible = False
        gvReceiptStatus.Columns("dtlitemcode").OptionsColumn.ShowInCustomizationForm = False

        gvReceiptStatus.Columns("progress_status").Caption = "Progress"
        gvReceiptStatus.Columns("progress_status").Width = 80
        gvReceiptStatus.Columns("progress_status").Visible = True

        gvReceiptStatus.Columns("status").Caption = "Receipt Status"
        gvReceiptStatus.Columns("status").Width = 70
        gvReceiptStatus.Columns("status").Visible = True

        gvReceiptStatus.Columns("tableno").Caption = "tableno"
        gvReceiptStatus.Columns("tableno").Visible = False
        gvReceiptStatus.Columns("status").OptionsColumn.ShowInCustomizationForm = False

        gvReceiptStatus.Columns("tablename").Caption = "Table"
        gvReceiptStatus.Columns("tablename").Width = 70
        gvReceiptStatus.Columns("tablename").OptionsColumn.ReadOnly = True
        gvReceiptStatus.Columns("tablename").Visible = True

        gvReceiptStatus.Columns("chefID").Caption = "chefID"
        gvReceiptStatus.Columns("chefID").Visible = False
        gvReceiptStatus.Columns("chefID").OptionsColumn.ShowInCustomizationForm = False

        gvReceiptStatus.Columns("chef").Caption = "Chef"
        gvReceiptStatus.Columns("chef").Width = 60
        gvReceiptStatus.Columns("chef").Visible = True

        gvReceiptStatus.Columns("void").Caption = "Void"
        gvReceiptStatus.Columns("void").Visible = False
        gvReceiptStatus.Columns("void").OptionsColumn.ShowInCustomizationForm = False

        gvReceiptStatus.Columns("transno").Caption = "Receipt No."
        gvReceiptStatus.Columns("transno").Width = 80
        gvReceiptStatus.Columns("transno").Visible = True

        gvReceiptStatus.Columns("posuuid").Caption = "posuuid"
        gvReceiptStatus.Columns("posuuid").Visible = False
        gvReceiptStatus.Columns("posuuid").OptionsColumn.ShowInCustomizationForm = False

        ' Tall rows of 50 pixels. showDetail turns the auto filter row on before calling this
        ' method, and this line turns it off again before the saved layout is loaded.
        gvReceiptStatus.RowHeight = 50
        gvReceiptStatus.OptionsView.ShowAutoFilterRow = False
        Dim SettingGrid As New clsLayoutSetting(SettingLoc)
        SettingGrid.loadSetting(gvReceiptStatus, clsLayoutSetting.GridName.ReceiptStatusKitchen)
        ' With this permission set, users cannot show or hide any column, whatever the loaded
        ' layout allows.
        If WELSALIX3x.getPermission(WELSALIX3x.perm_disable_all_column_chooser) = True Then
            Dim column As DevExpress.XtraGrid.Columns.GridColumn
            For Each column In gvReceiptStatus.Columns
                column.OptionsColumn.AllowShowHide = False
            Next
        End If

        ' Rebuilds the single-column grids for service staff, options and serials that the
        ' row-click handlers fill.
        layoutServiceBy()
        layoutOption()
        layoutSerial()
    End Sub

    Private Sub tsClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Builds the receipt list. A non-empty searchStr, matched against transno with LIKE, takes
    ''' precedence over posuuid. The date pickers add a day range. Grouping by posuuid and transdate
    ''' with max() collapses the payment and detail joins to one row per receipt, and
    ''' sum(pdl.itemqty) totals its quantity. The latest status of each detail line is then tallied
    ''' to build the extrastatus text the list shows.
    ''' </summary>
    Function loadReceipts(Optional ByVal searchStr As String = "", Optional ByVal posuuid As String = "") As DataTable
        Dim SQL As String = ""
        Dim cmd As SqlClient.SqlCommand
        Dim cmdInner As SqlClient.SqlCommand
        Dim adp As SqlClient.SqlDataAdapter

        Dim searchStr1 As String = ""
        If searchStr <> "" Then
            ' The search text goes through qualifySQL and is wrapped in % on both sides, so "12"
            ' matches any transno containing 12.
            searchStr1 &= " and pos.transno like '%" & qualifySQL(searchStr) & "%' "
        ElseIf posuuid <> "" Then
            searchStr1 &= " and pos.posuuid = '" & posuuid & "' "
        End If
        ' The from date starts at 00:00:00 and the to date ends at 23:59:59, so both chosen days
        ' are included in full.
        If dtpReceiptFrom.Text <> "" Then
            searchStr1 &= " and (pos.transdate>='" & dtpReceiptFrom.Value.ToString("yyyy-MM-dd") & " 00:00:00' "
        End If
        If dtpReceiptto.Text <> "" Then
            searchStr1 &= " and pos.transdate<='" & dtpReceiptto.Value.ToString("yyyy-MM-dd") & " 23:59:59') "
        End If

        SQL = "Select 0, max(pos.transno) as transno, " _
              & "CONVERT(nvarchar(50), pos.transdate, 20) As date, " _
              & " pos.posuuid, max(c.comname) as comname, max(c.customeruuid) as customeruuid, max(pos_payment.amount) as amount, " _
              & " COALESCE(max(pos_payment.paidamount),'0.00') as pos_payment,max(ptype.payment_type) as payment_type " _
              & " ,'' as empty1,max(pos.personid) as personid,max(pl.pos_layout_name) as tablename,'' as empty2,max(pos.insertby) as insertby, " _
              & " COALESCE(max(c.custom_member_no),'') as custom_member_no, max(pos.void) as void, max(pos_payment.otax_type) as otax_type," _
              & "max(pos_payment.otax_amount) as otax_amount,max(pos_payment.s_charge_type) as s_charge_type,  max(pos_payment.s_charge_amount) as s_charge_amount, " _
              & " CONVERT(nvarchar(50), max(pos.duedate), 20) As pickup_date, " _
              & " CONVERT(nvarchar(50), max(pos.warrantydate), 20) As warranty_date, " _
              & " CONVERT(nvarchar(50), max(pos.servicedate), 20) As service_date, max(pos.tableno) as tableno, " _
              & " max(pos.voiddate) as voiddate, max(pos.refund) as refund, sum(pdl.itemqty) As ItemQty,'' as extrastatus, max(updatedate) as updatedate  From pos " _
              & " Left Join customer c On pos.customeruuid = c.customeruuid " _
              & " Left Join pos_payment On pos.posuuid = pos_payment.posuuid " _
              & " Left Join pos_payment_type ptype On pos_payment.payment_type = ptype.payment_type_id " _
              & " Left Join pos_layout pl On pl.pos_layout_id = pos.tableno " _
              & " Left Join posdetail pdl On pos.posuuid = pdl.posuuid " _
              & " Where pos.companyid='" & WELSALIX3x.companyid & "' " _
              & " AND pos.branchuuid='" & WELSALIX3x.currentBranchUUID & "'" &
               searchStr1 _
              & " group by pos.posuuid, pos.transdate order by pos.transdate asc"
        SQL = tsql_mysql.t_my_select(SQL)

        Dim dt As New DataTable
        adp = getAdp(SQL)
        adp.Fill(dt)

        ' Two commands are opened because cmdInner keeps a reader open on its connection while cmd
        ' runs a scalar query for each detail line. Without Multiple Active Result Sets, one
        ' SqlClient connection cannot do both at once.
        cmd = getCmd()
        cmd.Connection.Open()
        cmdInner = getCmd()
        cmdInner.Connection.Open()
        Dim cs As String
        ' Runs backwards so that RemoveAt for hidden, fully completed receipts does not shift the
        ' indexes still to be visited.
        For i As Integer = dt.Rows.Count - 1 To 0 Step -1
            cs = dt.Rows(i)("posuuid")
            Dim t As String = dt.Rows(i)("transno")
            SQL = "Select * from posdetail where posuuid='" & cs & "'"
            cmdInner.CommandText = SQL
            Dim rdrInner As SqlClient.SqlDataReader = cmdInner.ExecuteReader
            Dim allitemnotinprogress As Integer = 0
            Dim allitemincompleted As Integer = 0
            Dim allitemcopnfirmed As Integer = 0
            Dim allitemnoprogress As Integer = 0
            Dim allitemnA As Integer = 0
            Dim allitemReject As Integer = 0
            Dim allItemCount As Integer = 0
            Dim totalQty As Integer = 0
            Do While rdrInner.Read
                Dim posdetailuuid As String = rdrInner("posdetailuuid").ToString
                ' Unlike showDetail, this takes the newest row of any status, so a CANCEL or ADD
                ' entry can decide the line's state here.
                SQL = "select top(1) status from pos_progress_status where posdtluuid = '" & posdetailuuid & "' order by create_date DESC"
                SQL = tsql_mysql.t_my_select(SQL)
                cmd.CommandText = SQL
                Dim status As String = ""
                ' ExecuteScalar gives Nothing when there is no row, which falls through to the
                ' last branch. A NULL status cannot be converted to String, and the Catch turns it
                ' into "".
                Try
                    status = cmd.ExecuteScalar
                Catch ex As Exception
                    status = ""
                End Try

                ' The counters are named loosely: allitemnotinprogress counts IN PROGRESS and
                ' allitemcopnfirmed counts IN QUEUE. Anything else, including no row, CANCEL or
                ' ADD, counts as no progress.
                If status = "IN PROGRESS" Then
                    allitemnotinprogress += 1
                ElseIf status = "COMPLETED" Then
                    allitemincompleted += 1
                ElseIf status = "IN QUEUE" Then
                    allitemcopnfirmed += 1
                ElseIf status = "REJECT" Then
                    allitemReject += 1
                ElseIf status = "NOT AVAILABLE" Then
                    allitemnA += 1
                Else
                    allitemnoprogress += 1
                End If
                allItemCount += 1
                totalQty += Val(rdrInner("itemqty").ToString)

            Loop
            rdrInner.Close()
            Dim extrastr As String = ""
            ' The first category that covers every line wins, and the checks run in this order. A
            ' receipt with no detail lines has all counters at 0 and matches the first test,
            ' giving "All in progress". A mixed receipt with 4 lines, 1 of them completed, reads
            ' "1 completed,3 other".
            If allitemnotinprogress = allItemCount Then
                extrastr = "All in progress"
            ElseIf allitemincompleted = allItemCount Then
                extrastr = "All completed"
                ' When hide-completed is on, a receipt whose every line is COMPLETED is dropped
                ' from the list.
                If WELSALIXAdmin3x.varKitchenHideCompleted Then
                    dt.Rows.RemoveAt(i)
                    Continue For
                End If
            ElseIf allitemcopnfirmed = allItemCount Then
                extrastr = "All queue"
            ElseIf allitemReject = allItemCount Then
                extrastr = "All rejected"
            ElseIf allitemnA = allItemCount Then
                extrastr = "Not available"
            ElseIf allitemnoprogress = allItemCount Then
                extrastr = "No status"
            Else
                extrastr = allitemincompleted.ToString & " completed," & (allItemCount - allitemincompleted).ToString & " other"
            End If
            ' The list shows the receipt number followed by the summary, for example "R100 All
            ' completed".
            dt.Rows(i)("extrastatus") = dt.Rows(i)("transno") & " " & extrastr
        Next

        cmdInner.Connection.Close()
        cmd.Connection.Close()

        ' Rebinding changes the selection, so the selection handler is held off here and the
        ' detail grid is not reloaded as a side effect.
        lstBoxUpdate = False
        lstReceipts.DataSource = dt
        lstReceipts.DisplayMember = "extrastatus"
        lstReceipts.ValueMember = "posuuid"
        lstBoxUpdate = True

        Return dt
    End Function

    ''' <summary>
    ''' Starts loadReceiptsDic on a worker thread to take the updatedate snapshot while the list
    ''' loads on the UI thread. In show-all mode every listed receipt goes to showDetail as one
    ''' comma list. Otherwise the earliest receipt is shown and becomes the current one in
    ''' txtReceiptNo. selectedPosuuid is cleared, so the status buttons do nothing until a row or
    ''' list item is picked.
    ''' </summary>
    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        tsLblNotification.Text = ""
        Dim th As New Threading.Thread(AddressOf loadReceiptsDic)
        th.Start()
        lstBoxUpdate = False
        ' The receipt box text serves as the transno filter. In single mode it is overwritten
        ' below with the first result's number, so the next search filters on that.
        Dim dt As DataTable = loadReceipts(txtReceiptNo.Text)
        lstBoxUpdate = True

        selectedPosuuid = ""
        selectedItemCount = 0

        If dt.Rows.Count > 0 Then
            Dim s_pos As String = ""
            If WELSALIXAdmin3x.varKitchenShowAllReceiptItems = True Then
                For Each r In dt.Rows
                    If s_pos = "" Then
                        s_pos = r("posuuid")
                    Else
                        s_pos &= "," & r("posuuid")
                    End If
                Next
                showDetail(s_pos)
            Else
                s_pos = dt(0)("posuuid")
                txtReceiptNo.Text = dt(0)("transno")
                txtReceiptNo.Tag = dt(0)("posuuid")
                Dim prevQty As Integer
                Dim nextQty As Integer

                getPrevNextQty(txtReceiptNo.Tag, prevQty, nextQty)
                showDetail(s_pos)
            End If
        End If
        ' Runs one tick at once so the status counts show without waiting for the timer. If the
        ' snapshot thread is still running, isLoadDic makes that tick skip change detection.
        tmRefresh_Tick(sender, e)
    End Sub

    ''' <summary>
    ''' Moves to the receipt right after the current one: receipts later than the current transdate,
    ''' ascending, first row taken. With no current receipt there is no lower bound, so it lands on
    ''' the earliest receipt in range. The list selection is moved with its handler held off, and
    ''' then the detail grid and the counts are refreshed.
    ''' </summary>
    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
        Dim SQL As String = ""
        Dim nextQty, prevQty As Integer
        Dim dt As DataTable

        Dim searchStr As String = ""
        Dim searchStr1 As String = ""
        Dim cmdInner As SqlClient.SqlCommand
        Dim transdate As String = ""
        ' An empty or unset Tag compares equal to "" in Visual Basic, so the lower bound is added
        ' only when a current receipt exists.
        If txtReceiptNo.Tag <> "" Then
            cmdInner = getCmd()
            cmdInner.Connection.Open()
            Dim cSql As String = ""
            cSql = "select convert(nvarchar(50), transdate, 20) from pos where posuuid = '" & txtReceiptNo.Tag & "'"
            cmdInner.CommandText = cSql
            transdate = cmdInner.ExecuteScalar
            cmdInner.Connection.Close()
            ' The transdate is compared as text in style 20 (yyyy-mm-dd hh:mi:ss). Because the
            ' test is strict, another receipt stamped with the very same second is not taken as
            ' the next one.
            searchStr &= " and pos.transdate > '" & transdate & "' "
            searchStr1 &= " and pos.transdate < '" & transdate & "' "
        End If
        If dtpReceiptFrom.Text <> "" Then
            searchStr &= " and (pos.transdate>='" & dtpReceiptFrom.Value.ToString("yyyy-MM-dd") & " 00:00:00' "
            searchStr1 &= " and (pos.transdate>='" & dtpReceiptFrom.Value.ToString("yyyy-MM-dd") & " 00:00:00' "
        End If
        If dtpReceiptto.Text <> "" Then
            searchStr &= " and pos.transdate<='" & dtpReceiptto.Value.ToString("yyyy-MM-dd") & " 23:59:59') "
            searchStr1 &= " and pos.transdate<='" & dtpReceiptto.Value.ToString("yyyy-MM-dd") & " 23:59:59') "
        End If
        SQL = ""
        SQL = "Select 0, max(pos.transno) as transno, " _
            & "CONVERT(nvarchar(50), pos.transdate, 20) As date, " _
            & " pos.posuuid, max(c.comname) as comname, max(c.customeruuid) as customeruuid, max(pos_payment.amount) as amount, " _
            & " COALESCE(max(pos_payment.paidamount),'0.00') as pos_payment,max(ptype.payment_type) as payment_type " _
            & " ,'' as empty1,max(pos.personid) as personid,max(pl.pos_layout_name) as tablename,'' as empty2,max(pos.insertby) as insertby, " _
            & " COALESCE(max(c.custom_member_no),'') as custom_member_no, max(pos.void) as void, max(pos_payment.otax_type) as otax_type," _
            & "max(pos_payment.otax_amount) as otax_amount,max(pos_payment.s_charge_type) as s_charge_type,  max(pos_payment.s_charge_amount) as s_charge_amount, " _
            & " CONVERT(nvarchar(50), max(pos.duedate), 20) As pickup_date, " _
            & " CONVERT(nvarchar(50), max(pos.warrantydate), 20) As warranty_date, " _
            & " CONVERT(nvarchar(50), max(pos.servicedate), 20) As service_date, max(pos.tableno) as tableno, " _
            & " max(pos.voiddate) as voiddate, max(pos.refund) as refund, sum(pdl.itemqty) As ItemQty  From pos " _
            & " Left Join customer c On pos.customeruuid = c.customeruuid " _
            & " Left Join pos_payment On pos.posuuid = pos_payment.posuuid " _
            & " Left Join pos_payment_type ptype On pos_payment.payment_type = ptype.payment_type_id " _
            & " Left Join pos_layout pl On pl.pos_layout_id = pos.tableno " _
            & " Left Join posdetail pdl On pos.posuuid = pdl.posuuid " _
            & " Where pos.companyid='" & WELSALIX3x.companyid & "' " _
            & " AND pos.branchuuid='" & WELSALIX3x.currentBranchUUID & "'" &
            searchStr _
            & " group by pos.posuuid, pos.transdate order by pos.transdate asc"
        SQL = tsql_mysql.t_my_select(SQL)

        dt = New DataTable
        Dim adp As SqlClient.SqlDataAdapter = getAdp(SQL)
        adp.Fill(dt)

        ' When there is no later receipt, the current one stays and only the button counts are
        ' refreshed.
        If dt.Rows.Count > 0 Then
            txtReceiptNo.Text = dt(0)("transno")
            tsLblReceiptNo.Text = txtReceiptNo.Text
            txtReceiptNo.Tag = dt(0)("posuuid")

            lstBoxUpdate = False
            lstReceipts.SelectedValue = txtReceiptNo.Tag
            lstBoxUpdate = True

            showDetail(dt(0)("posuuid"))
        End If

        getPrevNextQty(txtReceiptNo.Tag, prevQty, nextQty)

    End Sub

    ''' <summary>
    ''' Writes the number of receipts after and before posuuid's transdate, within the date range,
    ''' into the Next and Prev captions. Note that searchStr holds the "before" condition and
    ''' searchStr1 the "after" one. For receipts at 10:00, 11:00 and 12:00 with 11:00 current, the
    ''' captions read "Next (1)&gt;" and "&lt; Prev (1)".
    ''' </summary>
    Private Sub getPrevNextQty(ByVal posuuid As String, ByRef prevQty As Integer, ByRef NextQty As Integer)
        Dim searchStr As String = ""
        Dim searchStr1 As String = ""
        Dim SQL As String = ""
        Dim cmdInner As SqlClient.SqlCommand
        Dim transdate As String = ""

        cmdInner = getCmd()
        cmdInner.Connection.Open()

        SQL = ""
        SQL = "select convert(nvarchar(50), transdate, 20) from pos where posuuid = '" & posuuid & "'"
        SQL = tsql_mysql.t_my_select(SQL)
        cmdInner.CommandText = SQL
        transdate = cmdInner.ExecuteScalar
        cmdInner.Connection.Close()

        searchStr &= " and pos.transdate < '" & transdate & "' "
        searchStr1 &= " and pos.transdate > '" & transdate & "' "

        If dtpReceiptFrom.Text <> "" Then
            searchStr1 &= " and (pos.transdate>='" & dtpReceiptFrom.Value.ToString("yyyy-MM-dd") & " 00:00:00' "
            searchStr &= " and (pos.transdate>='" & dtpReceiptFrom.Value.ToString("yyyy-MM-dd") & " 00:00:00' "
        End If
        If dtpReceiptto.Text <> "" Then
            searchStr1 &= " and pos.transdate<='" & dtpReceiptto.Value.ToString("yyyy-MM-dd") & " 23:59:59') "
            searchStr &= " and pos.transdate<='" & dtpReceiptto.Value.ToString("yyyy-MM-dd") & " 23:59:59') "
        End If

        SQL = ""
        SQL = "Select 0, max(pos.transno) as transno, " _
            & "CONVERT(nvarchar(50), pos.transdate, 20) As date, " _
            & " pos.posuuid, max(c.comname) as comname, max(c.customeruuid) as customeruuid, max(pos_payment.amount) as amount, " _
            & " COALESCE(max(pos_payment.paidamount),'0.00') as pos_payment,max(ptype.payment_type) as payment_type " _
            & " ,'' as empty1,max(pos.personid) as personid,max(pl.pos_layout_name) as tablename,'' as empty2,max(pos.insertby) as insertby, " _
            & " COALESCE(max(c.custom_member_no),'') as custom_member_no, max(pos.void) as void, max(pos_payment.otax_type) as otax_type," _
            & "max(pos_payment.otax_amount) as otax_amount,max(pos_payment.s_charge_type) as s_charge_type,  max(pos_payment.s_charge_amount) as s_charge_amount, " _
            & " CONVERT(nvarchar(50), max(pos.duedate), 20) As pickup_date, " _
            & " CONVERT(nvarchar(50), max(pos.warrantydate), 20) As warranty_date, " _
            & " CONVERT(nvarchar(50), max(pos.servicedate), 20) As service_date, max(pos.tableno) as tableno, " _
            & " max(pos.voiddate) as voiddate, max(pos.refund) as refund, sum(pdl.itemqty) As ItemQty  From pos " _
            & " Left Join customer c On pos.customeruuid = c.customeruuid " _
            & " Left Join pos_payment On pos.posuuid = pos_payment.posuuid " _
            & " Left Join pos_payment_type ptype On pos_payment.payment_type = ptype.payment_type_id " _
            & " Left Join pos_layout pl On pl.pos_layout_id = pos.tableno " _
            & " Left Join posdetail pdl On pos.posuuid = pdl.posuuid " _
            & " Where pos.companyid='" & WELSALIX3x.companyid & "' " _
            & " AND pos.branchuuid='" & WELSALIX3x.currentBranchUUID & "'" &
            searchStr1 _
            & " group by pos.posuuid, pos.transdate order by pos.transdate desc"
        SQL = tsql_mysql.t_my_select(SQL)

        Dim dt As New DataTable
        Dim adp As SqlClient.SqlDataAdapter = getAdp(SQL)
        adp.Fill(dt)
        ' The count is the number of grouped rows, meaning distinct receipts, not item lines.
        btnNext.Text = "Next (" & dt.Rows.Count.ToString & ")>"

        SQL = ""
        SQL = "Select 0, max(pos.transno) as transno, " _
            & "CONVERT(nvarchar(50), pos.transdate, 20) As date, " _
            & " pos.posuuid, max(c.comname) as comname, max(c.customeruuid) as customeruuid, max(pos_payment.amount) as amount, " _
            & " COALESCE(max(pos_payment.paidamount),'0.00') as pos_payment,max(ptype.payment_type) as payment_type " _
            & " ,'' as empty1,max(pos.personid) as personid,max(pl.pos_layout_name) as tablename,'' as empty2,max(pos.insertby) as insertby, " _
            & " COALESCE(max(c.custom_member_no),'') as custom_member_no, max(pos.void) as void, max(pos_payment.otax_type) as otax_type," _
            & "max(pos_payment.otax_amount) as otax_amount,max(pos_payment.s_charge_type) as s_charge_type,  max(pos_payment.s_charge_amount) as s_charge_amount, " _
            & " CONVERT(nvarchar(50), max(pos.duedate), 20) As pickup_date, " _
            & " CONVERT(nvarchar(50), max(pos.warrantydate), 20) As warranty_date, " _
            & " CONVERT(nvarchar(50), max(pos.servicedate), 20) As service_date, max(pos.tableno) as tableno, " _
            & " max(pos.voiddate) as voiddate, max(pos.refund) as refund, sum(pdl.itemqty) As ItemQty  From pos " _
            & " Left Join customer c On pos.customeruuid = c.customeruuid " _
            & " Left Join pos_payment On pos.posuuid = pos_payment.posuuid " _
            & " Left Join pos_payment_type ptype On pos_payment.payment_type = ptype.payment_type_id " _
            & " Left Join pos_layout pl On pl.pos_layout_id = pos.tableno " _
            & " Left Join posdetail pdl On pos.posuuid = pdl.posuuid " _
            & " Where pos.companyid='" & WELSALIX3x.companyid & "' " _
            & " AND pos.branchuuid='" & WELSALIX3x.currentBranchUUID & "'" &
            searchStr _
            & " group by pos.posuuid, pos.transdate order by pos.transdate desc"
        SQL = tsql_mysql.t_my_select(SQL)

        Dim dt1 As New DataTable
        Dim adp1 As SqlClient.SqlDataAdapter = getAdp(SQL)
        adp1.Fill(dt1)
        btnPrev.Text = "< Prev (" & dt1.Rows.Count.ToString & ")"
    End Sub

    ''' <summary>
    ''' Mirror of btnNext_Click: it takes receipts earlier than the current transdate in descending
    ''' order, so the first row is the receipt immediately before. With no current receipt it lands
    ''' on the latest receipt in range.
    ''' </summary>
    Private Sub btnPrev_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrev.Click
        Dim SQL As String = ""
        Dim prevQty, nextQty As Integer
        Dim adp As SqlClient.SqlDataAdapter
        Dim dt As DataTable
        Dim searchStr As String = ""
        Dim searchStr1 As String = ""
        Dim cmdInner As SqlClient.SqlCommand
        Dim transdate As String = ""
        If txtReceiptNo.Tag <> "" Then
            cmdInner = getCmd()
            cmdInner.Connection.Open()
            Dim cSql As String = ""
            cSql = "select convert(nvarchar(50), transdate, 20) from pos where posuuid = '" & txtReceiptNo.Tag & "'"
            cSql = tsql_mysql.t_my_select(cSql)
            cmdInner.CommandText = cSql
            transdate = cmdInner.ExecuteScalar
            cmdInner.Connection.Close()
            searchStr &= " and pos.transdate < '" & transdate & "' "
            searchStr1 &= " and pos.transdate > '" & transdate & "' "
        End If
        If dtpReceiptFrom.Text <> "" Then
            searchStr1 &= " and (pos.transdate>='" & dtpReceiptFrom.Value.ToString("yyyy-MM-dd") & " 00:00:00' "
            searchStr &= " and (pos.transdate>='" & dtpReceiptFrom.Value.ToString("yyyy-MM-dd") & " 00:00:00' "
        End If
        If dtpReceiptto.Text <> "" Then
            searchStr1 &= " and pos.transdate<='" & dtpReceiptto.Value.ToString("yyyy-MM-dd") & " 23:59:59') "
            searchStr &= " and pos.transdate<='" & dtpReceiptto.Value.ToString("yyyy-MM-dd") & " 23:59:59') "
        End If

        SQL = ""
        SQL = "Select 0, max(pos.transno) as transno, " _
            & "CONVERT(nvarchar(50), pos.transdate, 20) As date, " _
            & " pos.posuuid, max(c.comname) as comname, max(c.customeruuid) as customeruuid, max(pos_payment.amount) as amount, " _
            & " COALESCE(max(pos_payment.paidamount),'0.00') as pos_payment,max(ptype.payment_type) as payment_type " _
            & " ,'' as empty1,max(pos.personid) as personid,max(pl.pos_layout_name) as tablename,'' as empty2,max(pos.insertby) as insertby, " _
            & " COALESCE(max(c.custom_member_no),'') as custom_member_no, max(pos.void) as void, max(pos_payment.otax_type) as otax_type," _
            & "max(pos_payment.otax_amount) as otax_amount,max(pos_payment.s_charge_type) as s_charge_type,  max(pos_payment.s_charge_amount) as s_charge_amount, " _
            & " CONVERT(nvarchar(50), max(pos.duedate), 20) As pickup_date, " _
            & " CONVERT(nvarchar(50), max(pos.warrantydate), 20) As warranty_date, " _
            & " CONVERT(nvarchar(50), max(pos.servicedate), 20) As service_date, max(pos.tableno) as tableno, " _
            & " max(pos.voiddate) as voiddate, max(pos.refund) as refund, sum(pdl.itemqty) As ItemQty  From pos " _
            & " Left Join customer c On pos.customeruuid = c.customeruuid " _
            & " Left Join pos_payment On pos.posuuid = pos_payment.posuuid " _
            & " Left Join pos_payment_type ptype On pos_payment.payment_type = ptype.payment_type_id " _
            & " Left Join pos_layout pl On pl.pos_layout_id = pos.tableno " _
            & " Left Join posdetail pdl On pos.posuuid = pdl.posuuid " _
            & " Where pos.companyid='" & WELSALIX3x.companyid & "' " _
            & " AND pos.branchuuid='" & WELSALIX3x.currentBranchUUID & "'" &
            searchStr _
            & " group by pos.posuuid, pos.transdate order by pos.transdate desc"
        SQL = tsql_mysql.t_my_select(SQL)

        dt = New DataTable
        adp = getAdp(SQL)
        adp.Fill(dt)

        If dt.Rows.Count > 0 Then
            txtReceiptNo.Text = dt(0)("transno")
            txtReceiptNo.Tag = dt(0)("posuuid")
            tsLblReceiptNo.Text = txtReceiptNo.Text

            lstBoxUpdate = False
            lstReceipts.SelectedValue = txtReceiptNo.Tag
            lstBoxUpdate = True

            showDetail(dt(0)("posuuid"))
        End If

        getPrevNextQty(txtReceiptNo.Tag, prevQty, nextQty)
    End Sub

    ''' <summary>
    ''' Saves the grid layout after a user resizes a column. Changes made while isPopulating is set
    ''' are ignored, so binding and relayout do not overwrite the saved layout.
    ''' </summary>
    Private Sub gvReceiptStatus_ColumnWidthChanged(ByVal sender As System.Object, ByVal e As DevExpress.XtraGrid.Views.Base.ColumnEventArgs) Handles gvReceiptStatus.ColumnWidthChanged
        If isPopulating = True Then Exit Sub
        Dim SettingGrid As New clsLayoutSetting(SettingLoc)
        SettingGrid.saveLayout(gvReceiptStatus, clsLayoutSetting.GridName.ReceiptStatusKitchen)
    End Sub

    ''' <summary>
    ''' Fills the service, option, remark and serial panels for the clicked row, and records the
    ''' receipt and line that insertProgress will use. Outside the column captioned "Selection" the
    ''' row's selection is toggled by code. Inside it, the selection is left alone and the label
    ''' counts one ahead: 2 rows selected plus a click on an unselected row there shows "3 Item(s)
    ''' Selected".
    ''' </summary>
    Private Sub gridView1_RowClick(sender As System.Object, e As DevExpress.XtraGrid.Views.Grid.RowClickEventArgs) Handles gvReceiptStatus.RowClick
        If e.RowHandle > -1 Then
            loadServiceBy(e.RowHandle)
            loadOption(e.RowHandle)
            loadRemark(e.RowHandle)
            loadSerial(e.RowHandle)

            selectedPosuuid = gvReceiptStatus.GetDataRow(e.RowHandle)("posuuid").ToString
            selectedPosDetailuuid = gvReceiptStatus.GetDataRow(e.RowHandle)("posdetailuuid").ToString
        End If
        Dim state As Integer = 0
        If gvReceiptStatus.FocusedColumn.Caption <> "Selection" Then
            If gvReceiptStatus.IsRowSelected(e.RowHandle) = True Then
                gvReceiptStatus.UnselectRow(e.RowHandle)
            Else
                gvReceiptStatus.SelectRow(e.RowHandle)
            End If
        Else
            If gvReceiptStatus.IsRowSelected(e.RowHandle) = True Then
                state = -1
            Else
                state = 1
            End If
        End If
        gvReceiptStatus.CloseEditor()
        lblSelectedItems.Text = (gvReceiptStatus.SelectedRowsCount + state).ToString & " Item(s) Selected"
    End Sub

    ''' <summary>
    ''' Lists the usercodes of staff recorded in doc_service_by for the clicked line. Rows with
    ''' offline = 3 are left out, and rows whose offline is NULL are kept because of the explicit IS
    ''' NULL test.
    ''' </summary>
    Private Sub loadServiceBy(ByVal idx As Integer)
        Dim SQL As String
        Dim selectuuid As String
        Dim myCmd As SqlClient.SqlCommand

        Dim adp As SqlClient.SqlDataAdapter
        Dim rdr As SqlClient.SqlDataReader

        myCmd = getCmd()
        myCmd.Connection.Open()

        dgwServiceBy.Rows.Clear()
        SQL = ""
        selectuuid = gvReceiptStatus.GetDataRow(idx)("posdetailuuid").ToString
        SQL = "select a.adminuuid, a.usercode from doc_service_by doc left join admin a on a.adminuuid = doc.adminuuid where posdtluuid = '" & selectuuid & "' and (doc.offline is null or doc.offline <> 3);"
        myCmd.CommandText = SQL
        rdr = myCmd.ExecuteReader
        Do While rdr.Read
            dgwServiceBy.Rows.Add(rdr("usercode"))
        Loop
        rdr.Close()
        myCmd.Connection.Close()

    End Sub

    ''' <summary>
    ''' Lists option group names attached to the clicked line through doc_option, with the same
    ''' offline = 3 exclusion as loadServiceBy.
    ''' </summary>
    Private Sub loadOption(ByRef idx As Integer)
        Dim SQL As String
        Dim selectuuid As String
        Dim myCmd As SqlClient.SqlCommand

        Dim adp As SqlClient.SqlDataAdapter
        Dim rdr As SqlClient.SqlDataReader

        dgwOption.Rows.Clear()
        myCmd = getCmd()
        myCmd.Connection.Open()

        selectuuid = gvReceiptStatus.GetDataRow(idx)("posdetailuuid").ToString
        SQL = "SELECT groupname FROM doc_option LEFT JOIN item_group ON doc_option.itemgroupuuid = item_group.itemgroupuuid WHERE doc_option.companyid = '" & WELSALIX3x.companyid & "' AND doc_option.docuuid = '" & selectuuid & "' and (doc_option.offline is null or doc_option.offline <> 3);"
        myCmd.CommandText = SQL
        rdr = myCmd.ExecuteReader
        Do While rdr.Read
            dgwOption.Rows.Add(rdr("groupname").ToString)
        Loop
        rdr.Close()
        myCmd.Connection.Close()

    End Sub

    ''' <summary>
    ''' An empty remark leaves rtRemark as it was, so the text from an earlier row can stay visible.
    ''' </summary>
    Private Sub loadRemark(ByVal idx As Integer)
        Dim remark As String = gvReceiptStatus.GetDataRow(idx)("remark").ToString
        If remark <> "" Then
            rtRemark.Text = remark
        End If
    End Sub

    ''' <summary>
    ''' Fills the serial panel for the clicked line. A negative price is read as a voucher line,
    ''' which is matched on the receipt's posuuid and limited to voucher categories. Any other line
    ''' is matched on its own posdetailuuid. If nothing is found locally and the online-voucher
    ''' permission and internet are both present, the serials are fetched online, with serialuuid
    ''' passed along.
    ''' </summary>
    Private Sub loadSerial(ByRef idx As Integer)
        Dim selectuuid As String
        Dim myCmd As SqlClient.SqlCommand
        Dim SQL As String
        Dim rdr As SqlClient.SqlDataReader
        Dim adp As SqlClient.SqlDataAdapter

        Dim price As Double
        Dim itemuuid As String
        Dim itemcode As String
        Dim currencyRate As Double
        Dim categoryuuid As String
        Dim cat_name As String
        Dim unituuid As String
        Dim locuuid As String
        Dim adminuuid As String

        myCmd = getCmd()
        myCmd.Connection.Open()

        dgwSerial.Rows.Clear()
        price = CDbl(gvReceiptStatus.GetDataRow(idx)("price"))
        Dim serialuuid As String = ""
        SQL = ""
        If price < 0 Then
            Dim invoiceitemuuid As String = gvReceiptStatus.GetDataRow(idx)("itemuuid").ToString
            Dim invoiceposuuid As String = gvReceiptStatus.GetDataRow(idx)("posuuid").ToString
            SQL = "Select b.serial, b.serialuuid From inventory_barcode b Inner Join inventoryitem i On b.itemuuid = i.itemuuid Inner Join itemcategory c On i.categoryuuid = c.categoryuuid where i.itemuuid='" & invoiceitemuuid & "' and b.companyid=" & WELSALIX3x.companyid & " and c.voucher=1 and b.dtluuid='" & invoiceposuuid & "'"
        Else
            itemuuid = gvReceiptStatus.GetDataRow(idx)("itemuuid").ToString
            selectuuid = gvReceiptStatus.GetDataRow(idx)("posdetailuuid").ToString
            SQL = "Select b.serial, b.serialuuid From inventory_barcode b Inner Join inventoryitem i On b.itemuuid = i.itemuuid Inner Join itemcategory c On i.categoryuuid = c.categoryuuid where i.itemuuid='" & itemuuid & "' and b.companyid=" & WELSALIX3x.companyid & " and b.dtluuid='" & selectuuid & "'"
        End If
        Dim catvoucher As String = ""
        myCmd.CommandText = SQL
        rdr = myCmd.ExecuteReader
        Do While rdr.Read
            dgwSerial.Rows.Add(rdr("serial").ToString)
            ' Accumulates the serials as a comma list with a leading separator: "S1" then "S2"
            ' gives ",S1,S2". A blank serial resets the text. serialuuid is built the same way
            ' with "|~|" as the separator.
            If rdr("serial").ToString = "" Then
                catvoucher = rdr("serial").ToString
            Else
                catvoucher = catvoucher.ToString & "," & rdr("serial").ToString
            End If
            If rdr("serialuuid").ToString = "" Then
                serialuuid = rdr("serialuuid").ToString
            Else
                serialuuid = serialuuid.ToString & "|~|" & rdr("serialuuid").ToString
            End If
        Loop
        rdr.Close()

        ' The online lookup happens only when the local query returned no serial text.
        If catvoucher = "" Then
            If WELSALIX3x.getPermission(WELSALIX3x.perm_Voucher_online) = True And internet = True Then
                If price < 0 Then
                    Dim invoiceposuuid As String = gvReceiptStatus.GetDataRow(idx)("posuuid").ToString
                    Dim invoiceitemuuid As String = gvReceiptStatus.GetDataRow(idx)("itemuuid").ToString
                    catvoucher = voucher3x_cls.getVoucherSerialOnline(invoiceposuuid, invoiceitemuuid, serialuuid)
                Else
                    Dim dtluuid As String = gvReceiptStatus.GetDataRow(idx)("posdetailuuid").ToString
                    catvoucher = inventory3x_cls.getSerialOnline(dtluuid, serialuuid)
                End If
            End If
        End If
        If catvoucher = "" Then
            Dim catvoucher1() As String = catvoucher.Split(",")
            For j As Integer = 0 To catvoucher1.Count - 1
                If catvoucher1(j) <> "" Then
                    dgwSerial.Rows.Add(catvoucher1(j).ToString)
                End If
            Next
        End If
        myCmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Each side panel (service staff here, options and serials below) gets one read-only,
    ''' word-wrapping column 150 wide, cleared first so repeated layouts do not stack columns.
    ''' </summary>
    Private Sub layoutServiceBy()
        dgwServiceBy.Columns.Clear()
        dgwServiceBy.Columns.Add("Serv By", "Serv By")
        dgwServiceBy.Columns(0).Width = 150
        dgwServiceBy.Columns(0).DefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgwServiceBy.Columns(0).ReadOnly = True
    End Sub

    Private Sub layoutOption()
        dgwOption.Columns.Clear()
        dgwOption.Columns.Add("Option", "Option")
        dgwOption.Columns(0).Width = 150
        dgwOption.Columns(0).DefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgwOption.Columns(0).ReadOnly = True
    End Sub

    Private Sub layoutSerial()
        dgwSerial.Columns.Clear()
        dgwSerial.Columns.Add("Serial", "Serial")
        dgwSerial.Columns(0).Width = 150
        dgwSerial.Columns(0).DefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgwSerial.Columns(0).ReadOnly = True
    End Sub

    ''' <summary>
    ''' Fills the staff combo with the company's users whose usertype is not ADMIN, and puts a blank
    ''' row first. SelectedIndex -1 leaves nothing chosen, and in that case insertProgress records
    ''' insert_by as 0.
    ''' </summary>
    Private Sub populateAdminCbo()
        populatingAdminCbo = True

        Dim dt As New DataTable
        Dim SQL As String = ""
        SQL = "Select admin.usercode, admin.adminuuid From admin where company_id='" & WELSALIX3x.companyid & "' and usertype != 'ADMIN';"
        Dim adp As SqlClient.SqlDataAdapter = getAdp(SQL)
        adp.Fill(dt)

        ' ItemArray takes values in column order, so the two blanks fill usercode and adminuuid as
        ' selected in the query.
        Dim row() As String = {"", ""}
        Dim dr As DataRow = dt.NewRow
        dr.ItemArray = row
        dt.Rows.InsertAt(dr, 0)

        cboAdmin.DataSource = dt
        cboAdmin.DisplayMember = "usercode"
        cboAdmin.ValueMember = "adminuuid"
        cboAdmin.SelectedIndex = -1
        cboAdmin.Enabled = True

        populatingAdminCbo = False
    End Sub

    ''' <summary>
    ''' Appends one pos_progress_status row for each selected grid row, or for every row the view
    ''' shows when all is True, and then reloads the list and the detail grid so counts and statuses
    ''' update. The status text must match the strings checked in loadReceipts, showDetail and
    ''' tmRefresh_Tick. A single GUID and the current local time are used for every row written in
    ''' one call.
    ''' </summary>
    Private Sub insertProgress(progress As String, Optional all As Boolean = False)
        Dim posuuid As String = selectedPosuuid
        If posuuid = "" Then Exit Sub
        If gvReceiptStatus.RowCount <= 0 Then Exit Sub

        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim insertBy As Integer = 0
        ' The chosen staff member's admin ID goes into insert_by. showDetail reads it back as
        ' chefID and shows a chef name only when it is above 0.
        If cboAdmin.SelectedValue <> "" Then
            insertBy = WELSALIX3x.getAdminIDviaUUID(cboAdmin.SelectedValue)
        End If

        Dim prog_uuid As Guid = Guid.NewGuid
        Dim uuid As String = prog_uuid.ToString
        Dim str As String = ""
        Dim dt As DataTable
        Dim r As Integer
        Dim obj As Object
        Dim s_pos As String
        If Not all Then
            ' GetSelectedRows returns row handles, which are turned into data rows to read each
            ' line's identifiers.
            For r = 0 To gvReceiptStatus.SelectedRowsCount - 1
                Dim itemuuid As String = gvReceiptStatus.GetDataRow(gvReceiptStatus.GetSelectedRows(r))("itemuuid").ToString
                Dim posdtluuid As String = gvReceiptStatus.GetDataRow(gvReceiptStatus.GetSelectedRows(r))("posdetailuuid").ToString
                Dim itemcode As String = gvReceiptStatus.GetDataRow(gvReceiptStatus.GetSelectedRows(r))("itemcode").ToString

                str = "insert into pos_progress_status(pos_prog_uuid, companyid, posuuid, posdtluuid, status, itemuuid, itemcode, cancelnotice, create_date, insert_by, offline) " _
                    & "values('" & uuid & "', '" & WELSALIX3x.companyid & "', '" & posuuid & "', '" & posdtluuid & "', '" & progress & "', '" & itemuuid & "', N'" & qualifySQL(itemcode) & "', '0', '" & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', '" & insertBy & "', '1');"
                cmd.CommandText = str
                cmd.ExecuteNonQuery()
            Next
        Else
            ' Reads values by row handle, covering the rows the view currently shows.
            For r = 0 To gvReceiptStatus.RowCount - 1
                Dim posdtluuid As String = Convert.ToString(gvReceiptStatus.GetRowCellValue(r, gvReceiptStatus.Columns("posdetailuuid")))
                Dim itemuuid As String = Convert.ToString(gvReceiptStatus.GetRowCellValue(r, gvReceiptStatus.Columns("itemuuid")))
                Dim itemcode As String = Convert.ToString(gvReceiptStatus.GetRowCellValue(r, gvReceiptStatus.Columns("itemcode")))

                str = "insert into pos_progress_status(pos_prog_uuid, companyid, posuuid, posdtluuid, status, itemuuid, itemcode, cancelnotice, create_date, insert_by, offline) " _
                    & "values('" & uuid & "', '" & WELSALIX3x.companyid & "', '" & posuuid & "', '" & posdtluuid & "', '" & progress & "', '" & itemuuid & "', N'" & qualifySQL(itemcode) & "', '0', '" & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', '" & insertBy & "', '1');"
                cmd.CommandText = str
                cmd.ExecuteNonQuery()
            Next
        End If
        cmd.Connection.Close()

        ' Reloads the receipt list and then the grid for either every listed receipt or the
        ' current one. The receipt is then reselected in the list with the handler held off, so it
        ' is not loaded a second time.
        dt = loadReceipts()
        s_pos = ""
        If WELSALIXAdmin3x.varKitchenShowAllReceiptItems = True Then
            For Each obj In dt.Rows
                If s_pos = "" Then
                    s_pos = obj("posuuid")
                Else
                    s_pos &= "," & obj("posuuid")
                End If
            Next
            showDetail(s_pos)
        Else
            s_pos = posuuid
            showDetail(s_pos)
        End If

        lstBoxUpdate = False
        lstReceipts.SelectedValue = posuuid
        lstBoxUpdate = True

    End Sub

    Private Sub btnInProgress_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInProgress.Click
        insertProgress("IN PROGRESS")
    End Sub

    Private Sub btnCompleted_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCompleted.Click
        insertProgress("COMPLETED")
    End Sub

    ''' <summary>
    ''' Bulk completion asks first. The change is applied only when f.clicked is "2", the button
    ''' captioned Yes.
    ''' </summary>
    Private Sub btnAllComplete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAllComplete.Click
        Dim f As New frmTopMsgBox
        f.Label1.Visible = True
        f.Timer_autooff.Interval = 10000
        f.Timer_autooff.Enabled = False
        f.Button1.Text = "No"
        f.Button1.Visible = True
        f.Button2.Text = "Yes"
        f.Button2.Visible = True
        f.Label1.Text = "Are you sure to make all item completed?"
        f.ShowDialog()
        If f.clicked = "2" Then
            insertProgress("COMPLETED", True)
        End If
    End Sub

    Private Sub btnInQueue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInQueue.Click
        insertProgress("IN QUEUE")
    End Sub

    Private Sub btnReject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReject.Click
        insertProgress("REJECT")
    End Sub

    Private Sub btnNA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNA.Click
        insertProgress("NOT AVAILABLE")
    End Sub

    ''' <summary>
    ''' Counts the latest status of each detail line across the company's receipts in the date
    ''' range, without the branch or category filters used for the list. Lines with no status row,
    ''' or with any status not named here, count as In Queue. It then checks pos.updatedate against
    ''' the snapshot and reloads the list on the first changed receipt.
    ''' </summary>
    Private Sub tmRefresh_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmRefresh.Tick
        Dim myCmd As SqlClient.SqlCommand
        Dim myCmd1 As SqlClient.SqlCommand
        Dim SQL As String
        Dim rdr As SqlClient.SqlDataReader

        Dim inProgressQty As Integer = 0
        Dim completedQty As Integer = 0
        Dim inQueueQty As Integer = 0
        Dim reject As Integer = 0
        Dim NA As Integer = 0

        myCmd = getCmd()
        myCmd1 = getCmd()
        myCmd.Connection.Open()
        myCmd1.Connection.Open()

        Dim myAdp As SqlClient.SqlDataAdapter
        Dim dt As DataTable

        Dim searchstr1 As String = ""
        If dtpReceiptFrom.Text <> "" Then
            searchstr1 &= " and (pos.transdate>='" & dtpReceiptFrom.Value.ToString("yyyy-MM-dd") & " 00:00:00' "
        End If
        If dtpReceiptto.Text <> "" Then
            searchstr1 &= " and pos.transdate<='" & dtpReceiptto.Value.ToString("yyyy-MM-dd") & " 23:59:59') "
        End If
        SQL = ""
        SQL = "Select posdtl.posdetailuuid as posdetailuuid From posdetail posdtl left join pos on pos.posuuid = posdtl.posuuid where pos.companyid = '" & WELSALIX3x.companyid & "' " & searchstr1 & " group by posdtl.posdetailuuid;"
        myCmd.CommandText = SQL
        rdr = myCmd.ExecuteReader
        Dim status As String = ""
        Do While rdr.Read
            ' coalesce turns a NULL status into "", and a line with no rows gives Nothing. Both
            ' fall into the last branch.
            SQL = "select top(1) coalesce([status], '') as [status] from pos_progress_status where posdtluuid = '" & rdr("posdetailuuid") & "' order by create_date desc"
            SQL = tsql_mysql.t_my_select(SQL)
            myCmd1.CommandText = SQL
            status = myCmd1.ExecuteScalar
            If status = "IN PROGRESS" Then
                inProgressQty += 1
            ElseIf status = "COMPLETED" Then
                completedQty += 1
            ElseIf status = "IN QUEUE" Then
                inQueueQty += 1
            ElseIf status = "REJECT" Then
                reject += 1
            ElseIf status = "NOT AVAILABLE" Then
                NA += 1
            Else
                ' Unlike loadReceipts, which reports such lines as "No status", this tally counts
                ' lines with no recognised status as queued.
                inQueueQty += 1
            End If
        Loop
        rdr.Close()

        Dim isItemUpdate As Boolean = False
        ' Skipped while the worker thread is rebuilding the snapshot. Only btnSearch (directly or
        ' through the notification label) refreshes the snapshot, so a receipt flagged here is
        ' flagged again on later ticks until the user searches.
        If isLoadDic = False Then
            myCmd.CommandText = "select posuuid, updatedate from pos where pos.companyid = '" & WELSALIX3x.companyid & "' " & searchstr1
            rdr = myCmd.ExecuteReader
            Do While rdr.Read
                If dic_receipt_status.ContainsKey(rdr("posuuid")) Then
                    ' An updatedate no later than the snapshot means the receipt is unchanged. A
                    ' later one, or a posuuid missing from the snapshot, sets the notice and
                    ' reloads the list, and Exit Do stops the scan after the first such receipt.
                    If dic_receipt_status(rdr("posuuid")) >= CDate(rdr("updatedate")) Then
                        Continue Do
                    End If
                    tsLblNotification.Text = "*Item updated"
                    Dim prevQty As Integer
                    Dim nextQty As Integer
                    lstBoxUpdate = False
                    Dim dt_pos As DataTable = loadReceipts()
                    If txtReceiptNo.Tag IsNot Nothing AndAlso txtReceiptNo.Tag.ToString <> "" Then
                        getPrevNextQty(txtReceiptNo.Tag, nextQty, prevQty)
                    End If
                    lstBoxUpdate = True
                    Exit Do
                Else
                    tsLblNotification.Text = "*Item updated"
                    Dim prevQty As Integer
                    Dim nextQty As Integer
                    lstBoxUpdate = False
                    Dim dt_pos As DataTable = loadReceipts()
                    If txtReceiptNo.Tag IsNot Nothing AndAlso txtReceiptNo.Tag.ToString <> "" Then
                        getPrevNextQty(txtReceiptNo.Tag, prevQty, nextQty)
                    End If
                    lstBoxUpdate = True
                    Exit Do
                End If
            Loop
            rdr.Close()
        End If

        myCmd.Connection.Close()
        myCmd1.Connection.Close()

        lblInProgress.Text = "In progress (" & inProgressQty & ")"
        lblCompleted.Text = "Completed (" & completedQty & ")"
        lblInQueue.Text = "In Queue (" & inQueueQty & ")"
        lblReject.Text = "Reject (" & reject & ")"
        lblNA.Text = "Not Available (" & NA & ")"
    End Sub

    ''' <summary>
    ''' Ignored while code is changing the list. Otherwise the picked receipt becomes the current
    ''' one for Prev/Next and the target of the status buttons, and the grid is narrowed to that
    ''' receipt's lines, even in show-all mode.
    ''' </summary>
    Private Sub lstReceipts_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstReceipts.SelectedIndexChanged
        If lstBoxUpdate = False Then Exit Sub

        Dim prevQty As Integer
        Dim nextQty As Integer

        txtReceiptNo.Text = runningReceipt3x.getReceiptNOviaUUID(lstReceipts.SelectedValue, False)
        tsLblReceiptNo.Text = txtReceiptNo.Text
        txtReceiptNo.Tag = lstReceipts.SelectedValue

        selectedItemCount = 0
        getPrevNextQty(txtReceiptNo.Tag, prevQty, nextQty)

        selectedPosuuid = txtReceiptNo.Tag
        showDetail(txtReceiptNo.Tag)
    End Sub

    Private Sub btnAllInProgress_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAllInProgress.Click
        Dim f As New frmTopMsgBox
        f.Label1.Visible = True
        f.Timer_autooff.Interval = 10000
        f.Timer_autooff.Enabled = False
        f.Button1.Text = "No"
        f.Button1.Visible = True
        f.Button2.Text = "Yes"
        f.Button2.Visible = True
        f.Label1.Text = "Are you sure to make all item in progress?"
        f.ShowDialog()
        If f.clicked = "2" Then
            insertProgress("IN PROGRESS", True)
        End If
    End Sub

    ''' <summary>
    ''' After the settings dialog closes, show-all mode is reapplied to the navigation buttons and
    ''' the category label is rebuilt. Single mode gets fresh Prev/Next counts for the current
    ''' receipt. The list and grid are not reloaded until the next search or status change.
    ''' </summary>
    Private Sub tsSetting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsSetting.Click
        frmKitchenQueueSetting.ShowDialog()
        If WELSALIXAdmin3x.varKitchenShowAllReceiptItems = False Then
            btnPrev.Enabled = True
            btnNext.Enabled = True
            Dim prevQty As Integer
            Dim nextQty As Integer
            getPrevNextQty(txtReceiptNo.Tag, prevQty, nextQty)
        Else
            btnPrev.Enabled = False
            btnPrev.Text = "< Prev(qty)"
            btnNext.Enabled = False
            btnNext.Text = "Next (qty)>"
        End If
        refreshCategory()
    End Sub

    ''' <summary>
    ''' Shows the names of the categories this window covers: only loadedCategory in split mode, the
    ''' whole configured list otherwise. A category counts as not deleted when datedelete is NULL,
    ''' empty or earlier than the cutoff in the query, and offline 3 is excluded. Names are joined
    ''' with commas, giving for example " | Category: Drinks,Grill". With no categories configured,
    ''' the label is left as it was.
    ''' </summary>
    Private Sub refreshCategory()
        If WELSALIXAdmin3x.varKitchenQueueCategory <> "" Then
            Dim cmd As SqlClient.SqlCommand = getCmd()
            cmd.Connection.Open()

            Dim catList As String = ""
            If WELSALIXAdmin3x.varKitchenSplitEachCategory = True Then
                catList = "'" & loadedCategory & "'"
            Else
                Dim item() As String = WELSALIXAdmin3x.varKitchenQueueCategory.Split(",")
                For Each cat As String In item
                    If catList = "" Then
                        catList = "'" & cat & "'"
                    Else
                        catList &= ",'" & cat & "'"
                    End If
                Next
            End If

            Dim SQL As String = ""
            SQL = "Select category From itemcategory where  companyid=" & WELSALIX3x.companyid & " AND (datedelete is null or datedelete ='' or datedelete<'2010-01-01 00:00:01') and (offline <> '3' or offline is null) and categoryuuid in (" & catList & ");"
            cmd.CommandText = SQL
            Dim str As String = ""
            Dim rdr As SqlClient.SqlDataReader = cmd.ExecuteReader
            Do While rdr.Read
                If str = "" Then
                    str = rdr("category")
                Else
                    str &= "," & rdr("category")
                End If
            Loop
            rdr.Close()
            cmd.Connection.Close()

            tsLblListCategory.Text = " | Category: " & str
        End If

    End Sub

    ''' <summary>
    ''' Clearing both fields removes the transno filter from the next search, and leaves Prev/Next
    ''' without a current receipt to measure from.
    ''' </summary>
    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        txtReceiptNo.Text = ""
        txtReceiptNo.Tag = ""
    End Sub

    ''' <summary>
    ''' Runs on the worker thread started by btnSearch. isLoadDic is raised for the whole
    ''' clear-and-fill, so the timer does not compare against a half-built snapshot. Its company and
    ''' date filter matches the query in tmRefresh_Tick, so both work over the same receipts.
    ''' </summary>
    Function loadReceiptsDic() As DataTable
        isLoadDic = True
        Dim SQL As String = ""
        Dim adp As SqlClient.SqlDataAdapter
        Dim dt As DataTable

        Dim searchstr As String = ""
        If dtpReceiptFrom.Text <> "" Then
            searchstr &= " and (pos.transdate>='" & dtpReceiptFrom.Value.ToString("yyyy-MM-dd") & " 00:00:00' "
        End If
        If dtpReceiptto.Text <> "" Then
            searchstr &= " and pos.transdate<='" & dtpReceiptto.Value.ToString("yyyy-MM-dd") & " 23:59:59') "
        End If

        SQL = "select posuuid, updatedate from pos where pos.companyid = '" & WELSALIX3x.companyid & "' " & searchstr

        Dim cmd As SqlClient.SqlCommand = getCmd()
        Dim rdr As SqlClient.SqlDataReader
        cmd.Connection.Open()
        cmd.CommandText = SQL
        rdr = cmd.ExecuteReader
        dic_receipt_status.Clear()
        Do While rdr.Read
            dic_receipt_status.Add(rdr("posuuid"), rdr("updatedate"))
        Loop
        rdr.Close()
        cmd.Connection.Close()
        isLoadDic = False
        Return dt
    End Function

    ''' <summary>
    ''' Clicking the "*Item updated" notice reruns the search. That clears the notice and takes a
    ''' new snapshot.
    ''' </summary>
    Private Sub tsLblNotification_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsLblNotification.Click
        btnSearch.PerformClick()
    End Sub

    ''' <summary>
    ''' Ctrl+C copies the focused cell's displayed text. Handled stops the grid from running its own
    ''' copy as well.
    ''' </summary>
    Private Sub GridView1_KeyDown(sender As Object, e As KeyEventArgs) Handles gvReceiptStatus.KeyDown
        If e.Control And e.KeyCode = Keys.C Then
            Clipboard.SetText(gvReceiptStatus.GetFocusedDisplayText())
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Every inner element of each column header (for example sort and filter glyphs) is made
    ''' visible, and the header bounds are recalculated after each one.
    ''' </summary>
    Private Sub GridView1_CustomDrawColumnHeader(sender As Object, e As DevExpress.XtraGrid.Views.Grid.ColumnHeaderCustomDrawEventArgs) Handles gvReceiptStatus.CustomDrawColumnHeader
        For Each item As DevExpress.Utils.Drawing.DrawElementInfo In CType(e.Info, DevExpress.Utils.Drawing.HeaderObjectInfoArgs).InnerElements
            item.Visible = True
            e.Painter.CalcObjectBounds(e.Info)
        Next
    End Sub
    ''' <summary>
    ''' The row indicator shows the 1-based row handle, so handle 0 shows "1". Negative handles,
    ''' used by special rows such as the auto filter row, keep their default text.
    ''' </summary>
    Private Sub GridView1_CustomDrawRowIndicator(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowIndicatorCustomDrawEventArgs) Handles gvReceiptStatus.CustomDrawRowIndicator
        If e.RowHandle > -1 Then
            e.Info.DisplayText = (e.RowHandle + 1)
        End If
    End Sub

    ''' <summary>
    ''' Saves the layout after a user moves a column, with the same isPopulating guard as the width
    ''' handler.
    ''' </summary>
    Private Sub GridView1_ColumnPositionChanged(sender As Object, e As EventArgs) Handles gvReceiptStatus.ColumnPositionChanged
        If isPopulating = True Then Exit Sub
        Dim SettingGrid As New clsLayoutSetting(SettingLoc)
        SettingGrid.saveLayout(gvReceiptStatus, clsLayoutSetting.GridName.ReceiptStatusKitchen)
    End Sub

    ''' <summary>
    ''' Counts the COMPLETED entries recorded for one detail line. No row gives Nothing, which CInt
    ''' turns into 0, and any query error is swallowed so the result is also 0.
    ''' </summary>
    Private Function getCompletedProgress(ByVal posdetailuuid As String) As Integer
        Dim myCmd As SqlClient.SqlCommand
        Dim SQL As String
        Dim completed As Integer

        myCmd = getCmd()
        myCmd.Connection.Open()
        SQL = ""
        SQL = "select count([status]) from pos_progress_status where posdtluuid = '" & posdetailuuid & "' and [status] = 'COMPLETED' group by [status];"
        SQL = tsql_mysql.t_my_select(SQL)

        myCmd.CommandText = SQL
        completed = 0
        Try
            completed = CInt(myCmd.ExecuteScalar)
        Catch ex As Exception
        End Try
        myCmd.Connection.Close()

        Return completed
    End Function

    ''' <summary>
    ''' A right click opens a new one-item menu offering to reset the grid columns.
    ''' </summary>
    Private Sub gcReceiptStatus_MouseClick(sender As Object, e As MouseEventArgs) Handles gcReceiptStatus.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim cnms As New ContextMenuStrip
            Dim popupTask As ToolStripItem = cnms.Items.Add("Reset Columns")
            popupTask.Tag = "Reset Columns"
            AddHandler popupTask.Click, AddressOf resetColumns
            cnms.Show(gcReceiptStatus, e.X, e.Y)
        End If
    End Sub

    ''' <summary>
    ''' Deletes the saved layout and applies the default column settings again. isPopulating keeps
    ''' the width and position events raised during the relayout from saving a layout straight back.
    ''' </summary>
    Private Sub resetColumns()
        isPopulating = True
        Dim SettingGrid As New clsLayoutSetting(SettingLoc)
        SettingGrid.deleteLayout(gvReceiptStatus, clsLayoutSetting.GridName.ReceiptStatusKitchen)
        layoutPosDetailNew()
        isPopulating = False
    End Sub
End Class
