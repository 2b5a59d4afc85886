Imports Xunit
Imports System.Reflection
Imports JalveRio

''' <summary>
''' Petty cash, the receipt list and the reports, each opened from the till as its menu opens it and driven as a
''' user would: the dialogs are answered by a timer while the menu's ShowDialog runs (see DialogScript).
''' </summary>
<Collection("program")>
Public Class CashReportTests

    Private ReadOnly pos As frmPOS25x

    Private Shared loggedIn As Boolean = False

    ''' <summary>
    ''' One login for the class, as a user starts a shift: the login opens the till anew, and the till stays open for
    ''' every test of the class.
    ''' </summary>
    Public Sub New(ByVal start As StartFixture)
        If Not loggedIn Then
            If modGlobals.WELSALIX3x IsNot Nothing Then modGlobals.WELSALIX3x.clearUser()
            Assert.True(TryStart.Login(New frmLogin4x(), "cashier", "secret"))
            loggedIn = True
        End If
        pos = CType(TryStart.DefaultForm("frmPOS25x"), frmPOS25x)
        Dim waitUntil As Date = Now.AddSeconds(90)
        While Not (modGlobals.pos_cls.bgStartUpComplete And modGlobals.pos_cls.fgStartUpComplate) And Now < waitUntil
            Application.DoEvents()
        End While
    End Sub

    ''' <summary>A control or field of a form, by its name (the designer's members are Friend).</summary>
    Private Shared Function member(ByVal o As Object, ByVal name As String) As Object
        Dim flags As BindingFlags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic
        Dim pr As PropertyInfo = o.GetType.GetProperty(name, flags)
        If pr IsNot Nothing Then Return pr.GetValue(o, Nothing)
        Return o.GetType.GetField(name, flags).GetValue(o)
    End Function

    Private Shared Function scalar(ByVal sql As String, Optional ByVal value As String = "") As Object
        Dim cmd As SqlClient.SqlCommand = modGlobals.getCmd()
        cmd.Parameters.AddWithValue("@v", value)
        cmd.Connection.Open()
        Try
            cmd.CommandText = sql
            Return cmd.ExecuteScalar()
        Finally
            cmd.Connection.Close()
        End Try
    End Function

    ''' <summary>
    ''' Answers the dialogs a menu opens, in order: each step waits for a visible form of its type (and its condition),
    ''' then runs its action once, posted to the form so the timer is free for the dialogs the action opens. Message
    ''' boxes are read and closed as they come. Past the deadline every open step form is closed, so no dialog stays.
    ''' </summary>
    Private Class DialogScript
        Public ReadOnly Messages As New List(Of String)
        Private ReadOnly steps As New List(Of Tuple(Of String, Func(Of Form, Boolean), Action(Of Form)))
        Private nextStep As Integer = 0

        Public Function [On](ByVal typeName As String, ByVal action As Action(Of Form), Optional ByVal ready As Func(Of Form, Boolean) = Nothing) As DialogScript
            steps.Add(Tuple.Create(typeName, If(ready, Function(f As Form) True), action))
            Return Me
        End Function

        Public Sub Run(ByVal menu As Action, Optional ByVal seconds As Integer = 60)
            Dim deadline As Date = Now.AddSeconds(seconds)
            Dim t As New Timer With {.Interval = 300}
            AddHandler t.Tick, Sub()
                                   For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                       If Not f.Visible Then Continue For
                                       If f.GetType.Name = "MessageBoxForm" Then
                                           Dim text As FieldInfo = f.GetType.GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
                                           Messages.Add(If(text Is Nothing, f.Text, CStr(text.GetValue(f))))
                                           f.Close()
                                       ElseIf Now > deadline AndAlso steps.Exists(Function(s) s.Item1 = f.GetType.Name) Then
                                           f.Close()
                                       ElseIf nextStep < steps.Count AndAlso f.GetType.Name = steps(nextStep).Item1 AndAlso steps(nextStep).Item2(f) Then
                                           Dim act As Action(Of Form) = steps(nextStep).Item3
                                           nextStep += 1
                                           Dim target As Form = f
                                           f.BeginInvoke(Sub() act(target))
                                           Exit For
                                       End If
                                   Next
                               End Sub
            t.Start()
            Try
                menu()
                ' A form the menu shows without waiting for it is answered while the steps last.
                While nextStep < steps.Count And Now < deadline
                    Application.DoEvents()
                    Threading.Thread.Sleep(20)
                End While
            Finally
                t.Stop()
            End Try
            Assert.True(nextStep = steps.Count, "the dialogs stopped before step " & (nextStep + 1) & " of " & steps.Count & ": " & String.Join(" / ", Messages) &
                        " (open: " & String.Join(", ", Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Visible).Select(Function(f) f.GetType.Name)) & ")")
        End Sub
    End Class

    ''' <summary>
    ''' Xvfb has no window manager, so a shown form is never activated and its Activated event never comes; the step
    ''' raises it as a window manager's activation would.
    ''' </summary>
    Private Shared Sub activate(ByVal f As Form)
        GetType(Form).GetMethod("OnActivated", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f, New Object() {EventArgs.Empty})
    End Sub

    ''' <summary>The receipt list has shown its search and its totals, and holds the receipt.</summary>
    Private Shared Function lists(ByVal receiptList As Form, ByVal receiptNo As String) As Boolean
        If CType(member(receiptList, "tPopulateReceipt"), Timer).Enabled Or CType(member(receiptList, "tCalcuTotal"), Timer).Enabled Then Return False
        Dim gv As DevExpress.XtraGrid.Views.Grid.GridView = CType(member(receiptList, "gvReceipt"), DevExpress.XtraGrid.Views.Grid.GridView)
        For i As Integer = 0 To gv.RowCount - 1
            If gv.GetDataRow(i) IsNot Nothing AndAlso CStr(gv.GetDataRow(i)("transno") & "") = receiptNo Then Return True
        Next
        Return False
    End Function

    ''' <summary>A cash sale of one new item in the till (scanned by its code, tendered exactly, Continue).</summary>
    Private Function sell(ByVal code As String, ByVal price As String) As String
        Dim it As New clsInventory3x.item
        For Each fi As FieldInfo In it.GetType.GetFields()
            If fi.FieldType Is GetType(String) Then fi.SetValue(it, "")
        Next
        it.name = "Item " & code : it.mfgcode = code : it.price = price : it.cost = "1" : it.costtype = "Fixed Cost"
        it.onhand = "0" : it.initialonhand = "0" : it.status = "Active" : it.reloadCredit = "0"
        it.unitName = "pcs" : it.unituuid = modGlobals.inventory3x_cls.insertItemUnit("pcs")
        it.qty_limit = -1 : it.disc_qty_limit = -1 : it.display = 1 : it.price_changable = 1 : it.allCategories = 1 : it.allBranches = 1
        modGlobals.inventory3x_cls.newItem(it)
        ' The till's caches are reloaded after a new item, as the inventory list does.
        modGlobals.pos_cls.load_cache()

        Dim receiptNo As String = CType(member(pos, "txtReceiptNo"), Control).Text
        pos.txtMfgCode2.Text = code
        CType(member(pos, "btnMfgEnter2"), Button).PerformClick()
        CType(member(pos, "txtFront_Tendered"), Control).Text = price
        Dim script As New DialogScript
        script.On("frmTransInfo3x", Sub(f) CType(member(f, "btnContinue"), Button).PerformClick())
        script.Run(Sub() CType(member(pos, "btnFront_Cash"), Button).PerformClick())
        Assert.Equal(1, CInt(scalar("select count(*) from pos where transno = @v", receiptNo)))
        Return receiptNo
    End Function

    Private Shared Sub exec(ByVal sql As String, ByVal ParamArray values As String())
        Dim cmd As SqlClient.SqlCommand = modGlobals.getCmd()
        For i As Integer = 0 To values.Length - 1
            cmd.Parameters.AddWithValue("@p" & i, values(i))
        Next
        cmd.Connection.Open()
        Try
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
        Finally
            cmd.Connection.Close()
        End Try
    End Sub

    ''' <summary>
    ''' The petty cash in and out accounts of the branch, as the online configuration brings them (GL accounts named by
    ''' the configuration keys TRANS_PTCASH_IN / TRANS_PTCASH_OUT); no form of the program makes them.
    ''' </summary>
    Private Shared Sub addPettyCashAccounts()
        If CInt(scalar("select count(*) from configuration where configuration_key like 'TRANS_PTCASH%'")) > 0 Then Exit Sub
        Dim company As String = CStr(modGlobals.WELSALIX3x.companyid & "")
        Dim branch As String = CStr(modGlobals.WELSALIX3x.currentBranchUUID & "")
        For Each acc As String() In {New String() {"IN", "3010", "Petty Cash In"}, New String() {"OUT", "3020", "Petty Cash Out"}}
            Dim uuid As String = Guid.NewGuid.ToString()
            exec("insert into glacc (glaccuuid, glacc, accdesc, companyid, offline) values (@p0, @p1, @p2, @p3, 0)", uuid, acc(1), acc(2), company)
            exec("insert into configuration (configuration_key, configuration_value, companyid, branchuuid, offline) values (@p0, @p1, @p2, @p3, 0)", "TRANS_PTCASH_" & acc(0), uuid, company, branch)
        Next
    End Sub

    ''' <summary>
    ''' C2 and C1: Petty Cash > PT Cash > Setting makes the branch's accounts this terminal's defaults; then Cash In
    ''' without a description writes nothing ("Please enter the description"), Cash In 150 is a credit of its type on
    ''' the in account and Cash Out 40 a debit on the out account; the petty cash list sums them to 110.00, and after its
    ''' cache refresh the till's petty cash total is 110.
    ''' </summary>
    <Fact>
    Public Sub pettyCashSettingThenCashInAndOutMoveTheTotal()
        addPettyCashAccounts()
        Dim setting As New DialogScript
        setting.On("frmPettyCash3x", Sub(f) CType(member(f, "tsBtnSetting"), ToolStripItem).PerformClick()) _
               .On("frmPettyCashSetting3x", Sub(f)
                                                CType(member(f, "cboPettyCash"), ComboBox).SelectedIndex = 0
                                                CType(member(f, "cboCash"), ComboBox).SelectedIndex = 0
                                                CType(member(f, "BtnSave"), Button).PerformClick()
                                            End Sub)
        setting.Run(Sub() CType(member(pos, "btnPTCash"), ToolStripMenuItem).PerformClick())
        Assert.Contains("Petty cash account set successfully.", setting.Messages)
        Dim inAcc As String = modGlobals.pettycash3x_dll.getDefaultPettyCashAccuuid()
        Dim outAcc As String = modGlobals.pettycash3x_dll.getDefaultPettyCashOutAccuuid()
        Assert.Equal("Petty Cash In", CStr(scalar("select accdesc from glacc where glaccuuid = @v", inAcc)))
        Assert.Equal("Petty Cash Out", CStr(scalar("select accdesc from glacc where glaccuuid = @v", outAcc)))

        Dim rows As Integer = CInt(scalar("select count(*) from generalledger"))
        Dim operation As Func(Of String, String, String, String, DialogScript) =
            Function(cashOps As String, description As String, amount As String, type As String)
                Dim script As New DialogScript
                script.On("frmPettyCashOperation3x", Sub(f)
                                                         activate(f)
                                                         Assert.Equal(cashOps, CType(member(f, "lblCashOps"), Label).Text)
                                                         CType(member(f, "chkPrintPettyCash"), CheckBox).Checked = False
                                                         CType(member(f, "txtDescription"), TextBox).Text = description
                                                         CType(member(f, "txtCashAmt"), TextBox).Text = amount
                                                         CType(member(f, "cboCustomType"), ComboBox).SelectedValue = type
                                                         CType(member(f, "btnApply"), Button).PerformClick()
                                                         If f.Visible Then f.Close()
                                                     End Sub)
                Return script
            End Function
        Dim cashIn As ToolStripMenuItem = CType(member(pos, "CashInToolStripMenuItem"), ToolStripMenuItem)
        Dim cashOut As ToolStripMenuItem = CType(member(pos, "CashOutToolStripMenuItem"), ToolStripMenuItem)

        Dim empty As DialogScript = operation("Cash In", "", "50", "Open Account")
        empty.Run(Sub() cashIn.PerformClick())
        Assert.Equal(New String() {"Please enter the description "}, empty.Messages.ToArray)
        Assert.Equal(rows, CInt(scalar("select count(*) from generalledger")))

        Dim good As DialogScript = operation("Cash In", "Float for the day", "150", "Open Account")
        good.Run(Sub() cashIn.PerformClick())
        Assert.Empty(good.Messages)
        Assert.Equal(150.0, CDbl(scalar("select cr from generalledger where description = @v", "Cash In Manually - Float for the day")))
        Assert.Equal(inAcc, CStr(scalar("select glaccuuid from generalledger where description = @v", "Cash In Manually - Float for the day")))
        Assert.Equal("Open Account", CStr(scalar("select custom_type from generalledger where description = @v", "Cash In Manually - Float for the day")))

        Dim out As DialogScript = operation("Cash Out", "Stock from the market", "40", "Inventory Stock Receive")
        out.Run(Sub() cashOut.PerformClick())
        Assert.Equal(40.0, CDbl(scalar("select dr from generalledger where glaccuuid = @v and description like '%Stock from the market'", outAcc)))

        ' The petty cash list shows the day's entries and their sum; its cache refresh makes the till's total count them all.
        Dim sum As String = ""
        Dim list As New DialogScript
        list.On("frmPettyCash3x", Sub(f)
                                      sum = CType(member(f, "txtCurrentSum"), TextBox).Text
                                      CType(member(f, "btnRefreshPettyCashCache"), Button).PerformClick()
                                      f.Close()
                                  End Sub)
        list.Run(Sub() CType(member(pos, "btnPTCash"), ToolStripMenuItem).PerformClick())
        Assert.Equal("110.00", sum)
        Assert.Equal(110.0, modGlobals.pettycash3x_dll.getTotalPettyCash("", ""), 2)
    End Sub

    ''' <summary>
    ''' D1: Receipts > Receipt opens the receipt list (its load writes the default report settings, whose column
    ''' widths are text) and lists today's sales: a sale just made is in the grid with its amount.
    ''' </summary>
    <Fact>
    Public Sub receiptListOpensAndListsTodaysSale()
        Dim receiptNo As String = sell("RL" & Now.ToString("HHmmss"), "12.40")
        Dim amount As Object = Nothing
        Dim script As New DialogScript
        script.On("frmReceipt3x", Sub(f)
                                      Dim gv As DevExpress.XtraGrid.Views.Grid.GridView = CType(member(f, "gvReceipt"), DevExpress.XtraGrid.Views.Grid.GridView)
                                      For i As Integer = 0 To gv.RowCount - 1
                                          Dim row As DataRow = gv.GetDataRow(i)
                                          If row IsNot Nothing AndAlso CStr(row("transno") & "") = receiptNo Then amount = row("amount")
                                      Next
                                      f.Close()
                                  End Sub,
                                  Function(f) lists(f, receiptNo))
        script.Run(Sub() CType(member(pos, "btnReceipt"), ToolStripMenuItem).PerformClick())
        Assert.NotNull(amount)
        Assert.Equal(12.4, CDbl(amount), 2)
        Assert.Equal(3, CInt(scalar("select count(*) from report_config")))
        Assert.Equal("|||||", CStr(scalar("select report_config_width from report_config where report_config_name = @v", "Payment Type")))
    End Sub

    ''' <summary>
    ''' C2/C3/D3: Petty Cash > PT Cash > Report > Z Report: the report option form for the list's day, Preview, and the
    ''' preview holds the Z report whose item sales and receipt sales are the day's receipts, a sale just made among them.
    ''' </summary>
    <Fact>
    Public Sub zReportFromThePettyCashListShowsTheSales()
        sell("ZR" & Now.ToString("HHmmss"), "27.30")
        Dim text As String = ""
        Dim script As New DialogScript
        script.On("frmPettyCash3x", Sub(f) CType(member(f, "ZReportToolStripMenuItem"), ToolStripMenuItem).PerformClick()) _
              .On("frmReportOption", Sub(f)
                                         Assert.Equal("Z-Report", CType(member(f, "lblReportTitle"), Label).Text)
                                         CType(member(f, "btnPreview"), IButtonControl).PerformClick()
                                     End Sub) _
              .On("frmReportPreview", Sub(f)
                                          text = CStr(member(f, "g_dataToPrint"))
                                          f.Close()
                                      End Sub) _
              .On("frmReportOption", Sub(f) f.Close()) _
              .On("frmPettyCash3x", Sub(f) f.Close())
        script.Run(Sub() CType(member(pos, "btnPTCash"), ToolStripMenuItem).PerformClick(), 90)
        ' The day's receipts not voided (this sale among them): their item sales and receipt sales are the sum of their lines.
        Dim dayStart As String = Today.ToString("yyyy-MM-dd 00:00:00")
        Dim receipts As Integer = CInt(scalar("select count(*) from pos where transdate >= @v and (void = 0 or void is null or void = '')", dayStart))
        Dim sales As Double = CDbl(scalar("select sum(d.price * d.itemqty) from posdetail d join pos p on p.posuuid = d.posuuid where p.transdate >= @v and (p.void = 0 or p.void is null or p.void = '')", dayStart))
        Assert.True(sales >= 27.3)
        Assert.Contains("Receipt Sales|" & receipts & "|" & sales.ToString("#,##0.00"), text)
        Assert.Contains("Total Item Sales|" & receipts & "|" & sales.ToString("#,##0.00"), text)
    End Sub

    ''' <summary>
    ''' D3: Receipts > Reports > Payment Type > Payment Type with Sales, Report, Preview: the preview holds the day's
    ''' sales by payment type, the cash sale just made among them.
    ''' </summary>
    <Fact>
    Public Sub paymentTypeReportFromTheReportsListShowsTheCashSales()
        sell("PT" & Now.ToString("HHmmss"), "8.90")
        Dim text As String = ""
        Dim script As New DialogScript
        script.On("frmReports", Sub(f)
                                    Dim tree As DevExpress.XtraTreeList.TreeList = CType(member(f, "tsReports"), DevExpress.XtraTreeList.TreeList)
                                    tree.FocusedNode = tree.FindNodeByFieldValue("Reports", "Payment Type with Sales")
                                    CType(member(f, "btnReport"), Button).PerformClick()
                                End Sub) _
              .On("frmReportOption", Sub(f)
                                         Assert.Equal("Payment Types with Sales", CType(member(f, "lblReportTitle"), Label).Text)
                                         CType(member(f, "btnPreview"), IButtonControl).PerformClick()
                                     End Sub) _
              .On("frmReportPreview", Sub(f)
                                          text = CStr(member(f, "g_dataToPrint"))
                                          f.Close()
                                      End Sub) _
              .On("frmReportOption", Sub(f) f.Close()) _
              .On("frmReports", Sub(f) f.Close())
        script.Run(Sub() CType(member(pos, "tsReports"), ToolStripMenuItem).PerformClick(), 90)
        Dim dayStart As String = Today.ToString("yyyy-MM-dd 00:00:00")
        Dim cash As Double = CDbl(scalar("select sum(h.paidamount) from pos_payment_hist h join pos p on p.posuuid = h.posuuid where p.transdate >= @v", dayStart))
        Assert.True(cash >= 8.9)
        Assert.Contains(cash.ToString("#,##0.00"), text)
    End Sub

    ''' <summary>
    ''' D2: Receipts > Receipt, a sale chosen in the list, Printing > Mm Print: the sale's receipt (its number and item) goes
    ''' to the receipt printer, the machine's printer, which writes a PDF here.
    ''' </summary>
    <Fact>
    Public Sub receiptReprintedFromTheListReachesThePrinter()
        Dim code As String = "RP" & Now.ToString("HHmmss")
        Dim receiptNo As String = sell(code, "6.60")
        Dim pdfDir As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        Dim pdfs As Func(Of String()) = Function() If(IO.Directory.Exists(pdfDir), IO.Directory.GetFiles(pdfDir, "*.pdf"), New String() {})
        ' The sale's own receipt is printed first; the reprint comes after it.
        Threading.Thread.Sleep(3000)
        Dim before As New HashSet(Of String)(pdfs())
        Dim printed As String = ""
        Dim script As New DialogScript
        script.On("frmReceipt3x", Sub(f)
                                      Dim gv As DevExpress.XtraGrid.Views.Grid.GridView = CType(member(f, "gvReceipt"), DevExpress.XtraGrid.Views.Grid.GridView)
                                      gv.ClearSelection()
                                      For i As Integer = 0 To gv.RowCount - 1
                                          If gv.GetDataRow(i) IsNot Nothing AndAlso CStr(gv.GetDataRow(i)("transno") & "") = receiptNo Then gv.FocusedRowHandle = i : gv.SelectRow(i)
                                      Next
                                      CType(member(f, "MmPrintToolStripMenuItem"), ToolStripMenuItem).PerformClick()
                                      printed = CStr(member(TryStart.DefaultForm("frmReportPreview"), "g_dataToPrint"))
                                      f.Close()
                                  End Sub,
                                  Function(f) lists(f, receiptNo))
        script.Run(Sub() CType(member(pos, "btnReceipt"), ToolStripMenuItem).PerformClick())
        ' The receipt sent to the printer is this sale's; the printer writes its file a moment later.
        Assert.Contains("Item " & code, printed)
        Assert.Contains("Receipt No.: " & receiptNo, printed)
        Dim waitUntil As Date = Now.AddSeconds(30)
        While Not pdfs().Any(Function(f) Not before.Contains(f)) And Now < waitUntil
            Threading.Thread.Sleep(500)
        End While
        Assert.True(pdfs().Any(Function(f) Not before.Contains(f)), "no printed file in " & pdfDir)
    End Sub

    ''' <summary>
    ''' D1: Receipts > Receipt, a sale chosen in the list, Receipt > Void Receipt: confirmed, goods not returned, no
    ''' refund, a void reason given; the receipt is void with its reason and leaves the day's receipt sales.
    ''' </summary>
    <Fact>
    Public Sub receiptVoidedFromTheListIsVoidWithItsReason()
        Dim receiptNo As String = sell("VD" & Now.ToString("HHmmss"), "5.50")
        Dim topMsg As Func(Of Integer, Action(Of Form)) = Function(button As Integer) Sub(f) CType(member(f, "Button" & button), Button).PerformClick()
        Dim receiptList As Form = Nothing
        Dim choose As Action = Sub()
                                   Dim gv As DevExpress.XtraGrid.Views.Grid.GridView = CType(member(receiptList, "gvReceipt"), DevExpress.XtraGrid.Views.Grid.GridView)
                                   gv.ClearSelection()
                                   For i As Integer = 0 To gv.RowCount - 1
                                       If gv.GetDataRow(i) IsNot Nothing AndAlso CStr(gv.GetDataRow(i)("transno") & "") = receiptNo Then gv.FocusedRowHandle = i : gv.SelectRow(i)
                                   Next
                               End Sub
        Dim script As New DialogScript
        script.On("frmReceipt3x", Sub(f)
                                      receiptList = f
                                      choose()
                                      CType(member(f, "VoidReceiptToolStripMenuItem"), ToolStripMenuItem).PerformClick()
                                  End Sub,
                                  Function(f) lists(f, receiptNo)) _
              .On("frmTopMsgBox", Sub(f)
                                      choose()
                                      topMsg(2)(f)
                                  End Sub) _
              .On("frmTopMsgBox", topMsg(1)) _
              .On("frmTopMsgBox", topMsg(2)) _
              .On("frmTopMsgBox", topMsg(1)) _
              .On("Form", Sub(f)
                              f.Controls.OfType(Of TextBox)().First().Text = "wrong order"
                              f.AcceptButton.PerformClick()
                          End Sub, Function(f) f.Controls.OfType(Of TextBox)().Any()) _
              .On("frmReceipt3x", Sub(f) f.Close(), Function(f) Not CType(member(f, "tPopulateReceipt"), Timer).Enabled)
        script.Run(Sub() CType(member(pos, "btnReceipt"), ToolStripMenuItem).PerformClick())
        Assert.Equal("1", CStr(scalar("select void from pos where transno = @v", receiptNo) & ""))
        Assert.Equal("wrong order", CStr(scalar("select void_reason from pos where transno = @v", receiptNo) & ""))
        Assert.Equal("Void", CStr(scalar("select status from pos where transno = @v", receiptNo) & ""))
    End Sub

    ''' <summary>
    ''' C3: the petty cash settings (Enable Close Shift Button, Save) enable Petty Cash > Close Shift when the till checks
    ''' its buttons; Close Shift (no receipt left unpaid) writes the close-shift notice and opens the close shift summary's
    ''' report options.
    ''' </summary>
    <Fact>
    Public Sub closeShiftEnabledInTheSettingsWritesItsNotice()
        Dim setting As New DialogScript
        setting.On("frmPosSettingPettyCash", Sub(f)
                                                 CType(member(f, "chkEnableBtnCloseShift"), CheckBox).Checked = True
                                                 CType(member(f, "tsBtnSave"), ToolStripItem).PerformClick()
                                                 If f.Visible Then f.Close()
                                             End Sub)
        setting.Run(Sub() TryStart.DefaultForm("frmPosSettingPettyCash").ShowDialog())
        Assert.True(modGlobals.WELSALIXAdmin3x.varEnableBtnCloseShift)
        ' The till checks its buttons against the settings when it starts; it stays open here, so its check is run.
        pos.checkBtn()
        Dim closeShift As ToolStripMenuItem = CType(member(pos, "CloseShiftToolStripMenuItem"), ToolStripMenuItem)
        Assert.True(closeShift.Enabled)

        Dim notices As Integer = CInt(scalar("select count(*) from ac_notice where notice_text = @v", "Shift closed by cashier"))
        Dim title As String = ""
        Dim script As New DialogScript
        script.On("frmReportOption", Sub(f)
                                         title = CType(member(f, "lblReportTitle"), Label).Text
                                         f.Close()
                                     End Sub)
        script.Run(Sub() closeShift.PerformClick())
        Assert.Equal("Close Shift Summary Report", title)
        Assert.Equal(notices + 1, CInt(scalar("select count(*) from ac_notice where notice_text = @v", "Shift closed by cashier")))
    End Sub

    ''' <summary>
    ''' D5: Receipts > Report Designer > List lists the report layouts (.repx) of the install; Open Report on the chart of
    ''' account layout, Preview: the report is filled from the program's database (its account types) and written as PDF.
    ''' </summary>
    <Fact>
    Public Sub reportLayoutFromTheListIsPreviewedWithItsData()
        Dim previews As String = IO.Path.Combine(IO.Path.GetTempPath(), "xreports-preview")
        Dim before As New HashSet(Of String)(If(IO.Directory.Exists(previews), IO.Directory.GetFiles(previews), New String() {}))
        Dim script As New DialogScript
        script.On("frmReportDevList", Sub(f)
                                          Dim gv As DevExpress.XtraGrid.Views.Grid.GridView = CType(member(f, "gvReportList"), DevExpress.XtraGrid.Views.Grid.GridView)
                                          gv.ClearSelection()
                                          For i As Integer = 0 To gv.RowCount - 1
                                              If gv.GetDataRow(i) IsNot Nothing AndAlso CStr(gv.GetDataRow(i)("xreports")).EndsWith("chart of account.repx") Then gv.FocusedRowHandle = i : gv.SelectRow(i)
                                          Next
                                          CType(member(f, "btnOpenReport"), Button).PerformClick()
                                      End Sub, Function(f) CType(member(f, "gvReportList"), DevExpress.XtraGrid.Views.Grid.GridView).RowCount > 0) _
              .On("frmReportOption", Sub(f)
                                         CType(member(f, "btnPreview"), IButtonControl).PerformClick()
                                         f.Close()
                                     End Sub) _
              .On("frmReportDevList", Sub(f) f.Close())
        script.Run(Sub() CType(member(pos, "ListToolStripMenuItem1"), ToolStripMenuItem).PerformClick())
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If f.GetType.Name = "PrintPreviewFormEx" Then f.Close()
        Next
        Dim pdf As String = IO.Directory.GetFiles(previews, "*.pdf").FirstOrDefault(Function(x) Not before.Contains(x))
        Assert.NotNull(pdf)
        Dim p As Process = Process.Start(New ProcessStartInfo("pdftotext", "-layout """ & pdf & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim text As String = p.StandardOutput.ReadToEnd()
        p.WaitForExit()
        Dim accountType As String = CStr(scalar("select min(acctypename) from acctype"))
        Assert.Contains(accountType, text)
    End Sub

    ''' <summary>
    ''' D1: Receipts > Receipt, a sale chosen in the list, Receipt > Payment History: the receipt's cash payment is listed
    ''' with its amount, and the totals show it paid.
    ''' </summary>
    <Fact>
    Public Sub paymentHistoryFromTheListShowsTheReceiptsPayment()
        Dim receiptNo As String = sell("PH" & Now.ToString("HHmmss"), "7.70")
        Dim paid As Object = Nothing
        Dim paidTotal As String = ""
        Dim script As New DialogScript
        script.On("frmReceipt3x", Sub(f)
                                      Dim gv As DevExpress.XtraGrid.Views.Grid.GridView = CType(member(f, "gvReceipt"), DevExpress.XtraGrid.Views.Grid.GridView)
                                      gv.ClearSelection()
                                      For i As Integer = 0 To gv.RowCount - 1
                                          If gv.GetDataRow(i) IsNot Nothing AndAlso CStr(gv.GetDataRow(i)("transno") & "") = receiptNo Then gv.FocusedRowHandle = i : gv.SelectRow(i)
                                      Next
                                      CType(member(f, "PaymentHistoryToolStripMenuItem"), ToolStripMenuItem).PerformClick()
                                  End Sub,
                                  Function(f) lists(f, receiptNo)) _
              .On("frmPaymentHistory", Sub(f)
                                           Dim gv As DevExpress.XtraGrid.Views.Grid.GridView = CType(member(f, "gvPayHist"), DevExpress.XtraGrid.Views.Grid.GridView)
                                           For i As Integer = 0 To gv.RowCount - 1
                                               If gv.GetDataRow(i) IsNot Nothing AndAlso CStr(gv.GetDataRow(i)("transno") & "") = receiptNo Then paid = gv.GetDataRow(i)("paidamount")
                                           Next
                                           paidTotal = CType(member(f, "txtPaid"), TextBox).Text
                                           f.Close()
                                       End Sub) _
              .On("frmReceipt3x", Sub(f) f.Close())
        script.Run(Sub() CType(member(pos, "btnReceipt"), ToolStripMenuItem).PerformClick())
        Assert.NotNull(paid)
        Assert.Equal(7.7, CDbl(paid), 2)
        Assert.Equal(7.7, CDbl(paidTotal), 2)
    End Sub
End Class
