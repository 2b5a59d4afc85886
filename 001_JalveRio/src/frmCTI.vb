' Queries call detail records from a MySQL database named asteriskcdr, prices each call that is
' not room to room through clsCTIRate, and shows the rows in a grid with minute and charge totals.
' The extension, date range, disposition and room-filter controls drive the search, and the print
' preview reuses the same values. Connection details, the top-most flag and auto-login values come
' from shared WELSALIXAdmin3x fields. layoutCDR rebuilds the grid columns before any row is added,
' because each row array is positional. Closing the form in the CTI module returns to frmLogin4x.
Imports ixlavel
Imports MySql.Data.MySqlClient
Public Class frmCTI
    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click
        Dim zindex As Integer = 0
        Dim zconstr As String = ""
        Dim zsql As String = ""
        Dim zcom As MySqlCommand
        Dim zdatareader As MySqlDataReader
        Dim amt_total As Double
        Dim sec_total As Double
        Dim zdst As String
        Dim zdstId As String
        Dim zdstId4 As String
        Dim zdstId3 As String
        Dim zpattern As String
        Dim zdesc As String
        Dim cc0 As String
        Dim cc1 As String
        Dim cc() As String
        Dim myRate As clsCTIRate
        Dim mmRate() As String

        ' The connection settings are concatenated from the shared settings; if Open fails, the
        ' handler shows a message and stops before any query.
        zconstr = "Database=asteriskcdr;Data Source=" & WELSALIXAdmin3x.varCTImysqlIP & ";Port=" & WELSALIXAdmin3x.varCTImysqlPort & ";User Id=" & WELSALIXAdmin3x.varCTImysqlUserName & ";Password=" & WELSALIXAdmin3x.varCTImysqlPassword
        Dim zcon As New MySqlConnection(zconstr)
        Try
            zcon.Open()
        Catch ex As Exception
            MsgBox("Fail to connect or connection timed out")
            Exit Sub
        End Try
        ' The WHERE clause starts as " 1=1 " so that each optional filter can be appended as " and
        ' ..." whether or not an earlier one was added.
        zsql = " 1=1 "
        If txtExtension.Text <> "" Then
            zsql = zsql & " and src = @src"
        End If
        If dtpFrom.Text <> "" Then
            ' Seconds are forced to :00 so the range starts at the top of the chosen minute. The
            ' parenthesis opened here is closed by the To clause below.
            zsql = zsql & " and (datetime>='" & Me.dtpFrom.Value.ToString("yyyy-MM-dd HH:mm:00") & "'"
        End If
        If dtpTo.Text <> "" Then
            ' Seconds are forced to :59 so the whole end minute is included; for example, 14:30
            ' covers calls up to 14:30:59.
            zsql = zsql & " and datetime<='" & Me.dtpTo.Value.ToString("yyyy-MM-dd HH:mm:59") & "')"
        End If
        If cboDisposition.Text <> "" Then
            ' The value bound at 54 is wrapped in % signs, so this is a substring match; for
            ' example, "ANSWER" also matches "ANSWERED".
            zsql = zsql & " and disposition like @disposition "
        End If
        If (chkFilterRoom.Checked) Then
            ' Keeps only destinations of 8 or more characters, the same length below which a call
            ' is priced as room to room.
            zsql = zsql & " and length(dst) >= 8 "
        End If
        zcom = New MySqlCommand("select AcctId, datetime, clid, src, dst, dcontext, srctrunk, dstrunk, lastapp, lastdata, duration, billable, disposition, amaflags, calltype, accountcode, uniqueid from cdr where " & zsql, zcon)
        If txtExtension.Text <> "" Then
            zcom.Parameters.AddWithValue("@src", txtExtension.Text)
        End If
        If cboDisposition.Text <> "" Then
            zcom.Parameters.AddWithValue("@disposition", "%" & cboDisposition.Text & "%")
        End If
        zdatareader = zcom.ExecuteReader
        ' Clears the rows and columns first, so each search replaces the previous results rather
        ' than adding to them.
        layoutCDR()
        zindex = 1
        sec_total = 0
        amt_total = 0
        Do While zdatareader.Read = True
            zdst = zdatareader.Item("dst").ToString
            ' Normalises the number before pricing: a leading "00" is stripped, and a single
            ' leading "0" gets "6" prepended. For example, "0095123" becomes "95123" and
            ' "012345678" becomes "6012345678". dst needs at least two characters here, and three
            ' for the Substring at 70.
            If zdst.Substring(0, 2) = "00" Then
                zdst = zdst.Substring(2)
            ElseIf zdst.Substring(0, 1) = "0" And zdst.Substring(0, 2) <> "00" Then
                zdst = "6" & zdst
            End If
            zdstId = zdst.Substring(0, 1)
            zdstId4 = zdst.Substring(0, 2)
            zdstId3 = zdst.Substring(0, 3)
            zpattern = ""
            If zdst.Length > 4 Then
                zpattern = zdst.Substring(0, 4)
                zpattern = "or pattern like '" & zpattern & "%' "
            End If
            zdesc = ""
            cc0 = ""
            cc1 = ""

            ' ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            ' get charge
            '
            ' (1) if room to room, charge = 0
            If (zdatareader.Item("dst").ToString.Length < 8) Then
                ' The length test uses the raw dst, not the normalised one. Room calls cost 0 and
                ' add nothing to the seconds total.
                cc0 = "0"
                cc1 = "Room to room"
            Else
                ' (2) charging on non-room to room
                sec_total = sec_total + Val(zdatareader.Item("billable").ToString)
                ' calculateCustomerRate returns one string of the form "charge~~description".
                ' Split puts the charge at index 0 and the description at index 1. Billable
                ' seconds reach it as an Integer, via Val then CInt.
                myRate = New clsCTIRate
                mmRate = Split(myRate.calculateCustomerRate(zdst, CInt(Val(zdatareader.Item("billable").ToString))), "~~")

                cc0 = mmRate(0)  ' customer charge in MMK
                cc1 = mmRate(1)  ' customer desc
            End If

            ' store total MMK
            amt_total = amt_total + Val(cc0)

            ' The 20 values must stay in the same order as the 20 columns built by layoutCDR. The
            ' dst shown is the raw value. The charge is divided by 10000 for display; for example,
            ' a cc0 of "25000" shows as "2.50".
            cc = New String() {zindex.ToString, zdatareader.Item("AcctId").ToString, zdatareader.Item("datetime").ToString, zdatareader.Item("clid").ToString, zdatareader.Item("src").ToString, zdatareader.Item("dst").ToString, zdatareader.Item("dcontext").ToString, zdatareader.Item("srctrunk").ToString, zdatareader.Item("dstrunk").ToString, zdatareader.Item("lastapp").ToString, zdatareader.Item("lastdata").ToString, zdatareader.Item("duration").ToString, zdatareader.Item("billable").ToString, zdatareader.Item("disposition").ToString, zdatareader.Item("amaflags").ToString, zdatareader.Item("calltype").ToString, zdatareader.Item("accountcode").ToString, zdatareader.Item("uniqueid").ToString, cc1, Val(cc0 / 10000).ToString("0.00")}
            dgwCdr.Rows.Add(cc)

            zindex = zindex + 1
        Loop
        zdatareader.Close()
        zcon.Close()

        ' Splits the total billable seconds of priced calls into minutes and seconds; for example,
        ' 125 seconds shows as "2 minutes 5 seconds".
        tssTotal.Text = "Total Minutes: " & Math.Floor(sec_total / 60).ToString & " minutes " & sec_total - (Math.Floor(sec_total / 60) * 60) & " seconds"
        ' Uses the same division by 10000 as each row's Charge cell, so the total matches the sum
        ' of the row charges.
        tssTotalCharge.Text = "Total Charge: " & (amt_total / 10000).ToString("0.00")   ' in MMK

    End Sub

    Private Sub frmCTI_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' The logout flow runs only when this form is the active module. It clears the user and
        ' reopens the login form empty.
        If WELSALIXAdmin3x.varWELSALIXModule = clsAdmin3x.welsalixModule.CTI_MODULE Then
            WELSALIX3x.clearUser()
            With frmLogin4x
                .txtStatus.Text = ""
                .picFP.Image = Nothing
                .txtPrompt.Text = ""
                .Show()  ' show after clearing icon in picFP
                .txtUserName.Focus()
                ' user did not use logout button to logout
                ' auto login should only be allowed if user did not use logout button
                If WELSALIXAdmin3x.varAuto_loginUsername <> "" And WELSALIXAdmin3x.varAuto_loginPassword <> "" Then
                    ' The saved credentials are filled in whenever both are set, but the
                    ' auto-login timer and its cancel button start only when varAuto_loginUse is
                    ' True.
                    .txtUserName.Text = WELSALIXAdmin3x.varAuto_loginUsername
                    .txtPassword.Text = WELSALIXAdmin3x.varAuto_loginPassword
                    If WELSALIXAdmin3x.varAuto_loginUse = True Then
                        .btnCancelAutoLogin.Visible = True
                        .tmAutoLogin.Enabled = True
                        .tmAutoLogin.Start()
                    End If
                End If
            End With
        End If
    End Sub

    Private Sub frmMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        ' Without a server address the handler returns before the date pickers get their defaults,
        ' so they keep their designer values.
        If WELSALIXAdmin3x.varCTImysqlIP = "" Then
            MsgBox("Please setup your YeaStar MySQL login in settings")
            Exit Sub
        End If

        ' Both pickers show a 12-hour time with AM/PM, while the query at 38 and 41 formats their
        ' values in 24-hour form.
        dtpFrom.CustomFormat = "dd MMM yyyy hh:mm tt"
        dtpTo.CustomFormat = "dd MMM yyyy hh:mm tt"
        'intialize today
        dtpFrom.Value = DateTime.Now.ToString("dd MMM yyyy 00:00")
        'initialize current time
        dtpTo.Value = DateTime.Now.ToString("dd MMM yyyy hh:mm tt")
    End Sub


    ''' <summary>
    ''' Column names double as the keys used by the Columns(...) lookups. The "billable" column is
    ''' headed "duration", so the visible duration figure is billable seconds, while the real
    ''' duration column is hidden.
    ''' </summary>
    Private Sub layoutCDR()
        dgwCdr.Rows.Clear()
        dgwCdr.Columns.Clear()
        dgwCdr.Columns.Add("No", "No")
        dgwCdr.Columns("No").Width = 40

        dgwCdr.Columns.Add("AcctId", "AcctId")
        dgwCdr.Columns("AcctId").Width = 50
        dgwCdr.Columns("AcctId").Visible = False

        dgwCdr.Columns.Add("DateTime", "DateTime")
        dgwCdr.Columns("DateTime").Width = 130
        dgwCdr.Columns("DateTime").Visible = True

        dgwCdr.Columns.Add("clid", "clid")
        dgwCdr.Columns("clid").Width = 50
        dgwCdr.Columns("clid").Visible = False

        dgwCdr.Columns.Add("src", "src")
        dgwCdr.Columns("src").Width = 50
        dgwCdr.Columns("src").Visible = True

        dgwCdr.Columns.Add("dst", "dst")
        dgwCdr.Columns("dst").Width = 100
        dgwCdr.Columns("dst").Visible = True

        dgwCdr.Columns.Add("dcontext", "dcontext")
        dgwCdr.Columns("dcontext").Width = 50
        dgwCdr.Columns("dcontext").Visible = False

        dgwCdr.Columns.Add("srctrunk", "srctrunk")
        dgwCdr.Columns("srctrunk").Width = 100
        dgwCdr.Columns("srctrunk").Visible = False

        dgwCdr.Columns.Add("dstrunk", "dstrunk")
        dgwCdr.Columns("dstrunk").Width = 50
        dgwCdr.Columns("dstrunk").Visible = False

        dgwCdr.Columns.Add("lastapp", "lastapp")
        dgwCdr.Columns("lastapp").Width = 50
        dgwCdr.Columns("lastapp").Visible = False

        dgwCdr.Columns.Add("lastdata", "lastdata")
        dgwCdr.Columns("lastdata").Width = 50
        dgwCdr.Columns("lastdata").Visible = False

        dgwCdr.Columns.Add("duration", "Duration")
        dgwCdr.Columns("duration").Width = 30
        dgwCdr.Columns("duration").Visible = False

        dgwCdr.Columns.Add("billable", "duration")
        dgwCdr.Columns("billable").Width = 50
        dgwCdr.Columns("billable").Visible = True

        dgwCdr.Columns.Add("disposition", "disposition")
        dgwCdr.Columns("disposition").Width = 100
        dgwCdr.Columns("disposition").Visible = True

        dgwCdr.Columns.Add("amaflags", "amaflags")
        dgwCdr.Columns("amaflags").Width = 50
        dgwCdr.Columns("amaflags").Visible = False

        dgwCdr.Columns.Add("calltype", "calltype")
        dgwCdr.Columns("calltype").Width = 50
        dgwCdr.Columns("calltype").Visible = False

        dgwCdr.Columns.Add("accountcode", "accountcode")
        dgwCdr.Columns("accountcode").Width = 50
        dgwCdr.Columns("accountcode").Visible = False

        dgwCdr.Columns.Add("uniqueid", "uniqueid")
        dgwCdr.Columns("uniqueid").Width = 50
        dgwCdr.Columns("uniqueid").Visible = False

        dgwCdr.Columns.Add("Country", "Country")
        dgwCdr.Columns("Country").Width = 200
        dgwCdr.Columns("Country").Visible = True

        dgwCdr.Columns.Add("Charge", "Charge")
        dgwCdr.Columns("Charge").Width = 50
        dgwCdr.Columns("Charge").Visible = True

    End Sub

    Private Sub tsBtnRate_Click(sender As Object, e As EventArgs) Handles tsBtnRate.Click
        frmRate.ShowDialog()
    End Sub


    Private Sub tsBtnLogout_Click(sender As Object, e As EventArgs) Handles tsBtnLogout.Click
        Me.Close()
    End Sub

    Private Sub btnPrint_Click(sender As Object, e As EventArgs) Handles btnPrint.Click
        Dim myReportPrinter As New clsReportPrinter3x(WELSALIXAdmin3x.varReceiptPrinterSetting)
        ' The report text is built by clsReportPrinter3x from the filter values, not from the
        ' grid, so it reflects the current controls even if no search was run.
        Dim g_dataToPrint As String = myReportPrinter.prepareCTIReportString(dtpFrom.Value, dtpTo.Value, txtExtension.Text, cboDisposition.Text, chkFilterRoom.Checked)

        myReportPrinter.g_dataToPrint = g_dataToPrint
        ' Column indexes in the report text that are printed right-aligned; the preview form gets
        ' the same list.
        myReportPrinter.right_align_csv = "5,6,7"

        frmReportPreview.printerSetting = WELSALIXAdmin3x.varReceiptPrinterSetting
        frmReportPreview.g_dataToPrint = myReportPrinter.g_dataToPrint
        frmReportPreview.right_align_csv = myReportPrinter.right_align_csv
        ' The preview control is bound to the printer's document before print_preview, so the
        ' dialog opened next shows that rendered document.
        frmReportPreview.prtPreview.Document = myReportPrinter.printDoc  ' send to frmPreview

        myReportPrinter.print_preview()

        frmReportPreview.ShowDialog()

    End Sub

    Private Sub tsManage_Click(sender As Object, e As EventArgs) Handles tsManage.Click
        frmSSH.ShowDialog()
    End Sub

    Private Sub btnReset_Click(sender As Object, e As EventArgs) Handles btnReset.Click
        'initialize today
        dtpFrom.Value = DateTime.Now.ToString("dd MMM yyyy 00:00")
        'initialize current time
        dtpTo.Value = DateTime.Now.ToString("dd MMM yyyy hh:mm tt")
        ' Reset sets today's range and clears the extension and disposition, but leaves
        ' chkFilterRoom as it is and does not run a search.
        txtExtension.Text = ""
        cboDisposition.Text = ""
    End Sub

    Private Sub btnToday_Click(sender As Object, e As EventArgs) Handles btnToday.Click
        'initialize today
        dtpFrom.Value = DateTime.Now.ToString("dd MMM yyyy 00:00")
        'initialize current time
        dtpTo.Value = DateTime.Now.ToString("dd MMM yyyy hh:mm tt")
        ' Sets the range from midnight today to the current minute and then runs the same search
        ' as the Search button.
        btnSearch.PerformClick()
    End Sub

    Private Sub txtExtension_KeyDown(sender As Object, e As KeyEventArgs) Handles txtExtension.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Pressing Enter in the extension box runs the search with the current filters.
            btnSearch.PerformClick()
        End If
    End Sub

End Class
