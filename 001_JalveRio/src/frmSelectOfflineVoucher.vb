' Lets the user pick or type a coupon number from the active customer voucher ranges and checks it
' before handing it back. On load, populateVoucherDgw fills the grid with each range and how many
' payments used numbers in it. Clicking a row proposes the lowest free number in that range, and
' Enter or Use validates the typed number. If the number passes every check, it is stored in
' selectedVoucherNo, recorded in currentCouponList and the form closes. Both fields are public, so
' they can be read once the form has closed.
Imports System.Data.SqlClient
Imports System.IO.Stream
Imports System.Data
Imports System.Data.SqlServerCe


Public Class frmSelectOfflineVoucher

    ''' <summary>
    ''' Numbers already accepted on this form instance, keyed by the text as typed. Both the
    ''' duplicate check and the next-free scan consult it, so one number cannot be handed out twice.
    ''' </summary>
    Public currentCouponList As New Dictionary(Of String, String)
    ''' <summary>
    ''' Stays empty unless a number passes validation in btnUse_Click, so an empty value means
    ''' nothing was chosen.
    ''' </summary>
    Public selectedVoucherNo As String = ""

    ''' <summary>
    ''' Clears any earlier entry before the grid is rebuilt.
    ''' </summary>
    Private Sub frmOfflineVoucher_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        txtVoucherNoOff.Text = ""
        populateVoucherDgw()

    End Sub

    ''' <summary>
    ''' Rebuilds all columns and rows on each call, so repeated calls do not stack up columns. The
    ''' two hidden ID columns keep the row keys alongside the visible data.
    ''' </summary>
    Private Sub populateVoucherDgw()
        dgwVoucher.Columns.Clear()
        dgwVoucher.Rows.Clear()

        dgwVoucher.Columns.Add("cvoucheruuid", "")
        dgwVoucher.Columns.Add("customeruuid", "")
        dgwVoucher.Columns.Add("comname", "")
        dgwVoucher.Columns.Add("cvoucher_from", "")
        dgwVoucher.Columns.Add("cvoucher_to", "")
        dgwVoucher.Columns.Add("value", "")
        dgwVoucher.Columns.Add("valuetype", "")
        dgwVoucher.Columns.Add("usedcount", "")

        dgwVoucher.Columns("cvoucheruuid").HeaderText = "cvoucheruuid"
        dgwVoucher.Columns("cvoucheruuid").ReadOnly = True
        dgwVoucher.Columns("cvoucheruuid").Visible = False
        dgwVoucher.Columns("customeruuid").HeaderText = "customeruuid"
        dgwVoucher.Columns("customeruuid").ReadOnly = True
        dgwVoucher.Columns("customeruuid").Visible = False
        dgwVoucher.Columns("comname").HeaderText = "Customer"
        dgwVoucher.Columns("comname").Width = 150
        dgwVoucher.Columns("comname").ReadOnly = True
        dgwVoucher.Columns("cvoucher_from").HeaderText = "Coupon From"
        dgwVoucher.Columns("cvoucher_from").Width = 50
        dgwVoucher.Columns("cvoucher_from").ReadOnly = True
        dgwVoucher.Columns("cvoucher_to").HeaderText = "Coupon To"
        dgwVoucher.Columns("cvoucher_to").Width = 50
        dgwVoucher.Columns("cvoucher_to").ReadOnly = True
        dgwVoucher.Columns("value").HeaderText = "Value"
        dgwVoucher.Columns("value").Width = 50
        dgwVoucher.Columns("value").ReadOnly = True
        dgwVoucher.Columns("valuetype").HeaderText = "Type"
        dgwVoucher.Columns("valuetype").Width = 100
        dgwVoucher.Columns("valuetype").ReadOnly = True
        dgwVoucher.Columns("usedcount").HeaderText = "Used Count"
        dgwVoucher.Columns("usedcount").Width = 100
        dgwVoucher.Columns("usedcount").ReadOnly = True

        ' Two commands are needed because cmd's connection stays busy with the open reader while
        ' cmd2 runs the per-row count.
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim cmd2 As SqlCommand = getCmd()
        cmd2.Connection.Open()

        Dim sqlstr As String = ""
        ' Keeps only rows for the current company whose expiry year is before 2010, whose expiry
        ' is missing, or whose expiry is later than now, and excludes rows with offline = '3'.
        sqlstr = "select cvoucheruuid, customeruuid, cvoucher_from, cvoucher_to, [value], valuetype from customer_voucher " & _
                 "where companyid = '" & WELSALIX3x.companyid & "' " & _
                 "and (datepart(year, expiry_date) < 2010 or expiry_date is null or expiry_date > '" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "') " & _
                 "and (offline != '3' or offline is null);"
        sqlstr = ixlavel.tsql_mysql.t_my_select(sqlstr)
        cmd.CommandText = sqlstr
        Dim dr As SqlDataReader = cmd.ExecuteReader
        While dr.Read
            ' Counts payments whose number falls between this row's from and to values, inclusive,
            ' so usedCount reflects how much of the range is consumed.
            sqlstr = "select count(posuuid) from pos_payment_cvoucher where cvoucherno >= @voucherFrom" & _
                     " and cvoucherno <= @voucherTo" & _
                     " and (offline != '3' or offline is null);"
            cmd2.CommandText = sqlstr
            cmd2.Parameters.Clear()
            cmd2.Parameters.AddWithValue("@voucherFrom", dr("cvoucher_from").ToString)
            cmd2.Parameters.AddWithValue("@voucherTo", dr("cvoucher_to").ToString)
            ' ExecuteScalar returns an Object, which is converted implicitly to Integer here.
            Dim usedCount As Integer = cmd2.ExecuteScalar
            Dim data() As String = {dr("cvoucheruuid").ToString, _
                                    dr("customeruuid").ToString, _
                                    contact_dll.getComName(dr("customeruuid").ToString), _
                                    dr("cvoucher_from").ToString, _
                                    dr("cvoucher_to").ToString, _
                                    dr("value").ToString, _
                                    dr("valuetype").ToString, _
                                    usedCount.ToString}

            dgwVoucher.Rows.Add(data)
        End While
        ' The reader must be closed before its connection, and both connections are released once
        ' the grid is filled.
        dr.Close()
        cmd.Connection.Close()
        cmd2.Connection.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Accepts a number only if exactly one range contains it and it passes all three offline
    ''' checks: already chosen here, already used, and already attached.
    ''' </summary>
    Private Sub btnUse_Click(sender As Object, e As EventArgs) Handles btnUse.Click
        Dim listVoucher As New DataTable
        listVoucher = voucher3x_cls.checkVoucherInRange(CInt(Val(txtVoucherNoOff.Text)))

        ' Zero matching ranges or more than one matching range both fall through to the same
        ' message.
        If listVoucher.Rows.Count = 1 Then
            Dim chkDuplicate As Boolean = checkDuplicateVoucherOffline(CInt(txtVoucherNoOff.Text))
            Dim voucherChk1 As Boolean = voucher3x_cls.checkUsedVoucherOffline(CInt(txtVoucherNoOff.Text))

            Dim chkAttachedVoucher As Boolean = checkAttachedVoucherOffline(txtVoucherNoOff.Text)

            If chkDuplicate = False And voucherChk1 = False And chkAttachedVoucher = False Then
                ' Val normalises the stored number, so typing "0042" stores "42", while the
                ' dictionary key keeps "0042".
                Me.selectedVoucherNo = CStr(Val(txtVoucherNoOff.Text))
                currentCouponList.Add(txtVoucherNoOff.Text, "1")
                txtVoucherNoOff.Text = ""

                Me.Close()
            Else
                MsgBox("Coupon invalid/used/expired")
            End If
        Else
            MsgBox("Coupon invalid/used/expired")
        End If

    End Sub

    ''' <summary>
    ''' Returns True when any active pos_attach COUPON row has attach_dtl equal to the number. The
    ''' compared value is the raw text.
    ''' </summary>
    Function checkAttachedVoucherOffline(ByVal voucherNo As String) As Boolean
        Dim cmd1 As SqlCommand = getCmd()
        cmd1.Connection.Open()

        Dim sqlstr As String = ""

        sqlstr = "select count(attachuuid) from pos_attach " & _
                "where attach_dtl = @voucherNo and attach_type = 'COUPON' " & _
                      "and (offline <> '3' or offline is null);"

        cmd1.CommandText = sqlstr
        cmd1.Parameters.AddWithValue("@voucherNo", voucherNo)
        Dim cnt As Integer = 0
        cnt = cmd1.ExecuteScalar
        cmd1.Connection.Close()

        If cnt > 0 Then
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Builds a set of taken numbers, then proposes the first free one in the clicked row's range.
    ''' </summary>
    Private Sub dgwVoucher_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgwVoucher.CellClick
        Dim nextCoupon As String = ""

        Dim inUseCoupon As New Dictionary(Of String, String)
        Dim cmd1 As SqlCommand = getCmd()
        cmd1.Connection.Open()
        Dim sqlstr As String = ""
        ' The union merges payments inside the range with every attached coupon, whatever its
        ' number. The number column is converted to text so its keys match i.ToString in the scan
        ' below.
        sqlstr = "select convert(nvarchar(50), cvoucherno) as cvoucherno from pos_payment_cvoucher " & _
                 "where cvoucherno >= '" & dgwVoucher.Item("cvoucher_from", dgwVoucher.CurrentRow.Index).Value.ToString & _
                 "' and cvoucherno <= '" & dgwVoucher.Item("cvoucher_to", dgwVoucher.CurrentRow.Index).Value.ToString & _
                 "' and (offline != '3' or offline is null) " & _
                 "union " & _
                 "select attach_dtl as cvoucherno from pos_attach where attach_type = 'COUPON' " & _
                 "and (offline != '3' or offline is null);"

        sqlstr = ixlavel.tsql_mysql.t_my_select(sqlstr)
        cmd1.CommandText = sqlstr
        Dim dr As SqlDataReader = cmd1.ExecuteReader
        While dr.Read
            ' The guard stops Dictionary.Add from throwing if the same number text appears twice.
            If Not inUseCoupon.ContainsKey(dr("cvoucherno").ToString) Then
                inUseCoupon.Add(dr("cvoucherno").ToString, "1")
            End If
        End While
        dr.Close()
        cmd1.Connection.Close()

        Dim voucherFrom As Integer = CInt(Val(dgwVoucher.Item("cvoucher_from", dgwVoucher.CurrentRow.Index).Value.ToString))
        Dim voucherTo As Integer = CInt(Val(dgwVoucher.Item("cvoucher_to", dgwVoucher.CurrentRow.Index).Value.ToString))

        ' The scan runs in ascending order. For example, with a range of 100–105, where 100 and
        ' 101 are paid and 102 is already in currentCouponList, it proposes 103. If from is
        ' greater than to, the loop never runs.
        For i As Integer = voucherFrom To voucherTo
            If Not inUseCoupon.ContainsKey(i.ToString) And Not currentCouponList.ContainsKey(i.ToString) Then
                nextCoupon = i.ToString
                Exit For
            End If
        Next

        ' An empty nextCoupon means every number in the range is taken, or the range was empty.
        If nextCoupon = "" Then
            Dim frmTopMsgBox As New frmTopMsgBox
            frmTopMsgBox.showMsg("No more coupon available in selected set.", True, "Ok", True, "", False, "", False, 1300, False, True)
        Else
            txtVoucherNoOff.Text = nextCoupon
        End If
    End Sub

    ''' <summary>
    ''' The integer is converted back to text, so it only matches keys that were stored without
    ''' extra characters such as leading zeros.
    ''' </summary>
    Private Function checkDuplicateVoucherOffline(ByVal voucherNo As Integer) As Boolean
        'Check duplicate
        If currentCouponList.ContainsKey(CStr(voucherNo)) Then
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Enter triggers the same validation as clicking Use.
    ''' </summary>
    Private Sub txtVoucherNoOff_KeyDown(sender As Object, e As KeyEventArgs) Handles txtVoucherNoOff.KeyDown
        If e.KeyCode = Keys.Enter Then
            btnUse.PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' Lets through only digits, '-', '.' and Backspace, and suppresses every other character,
    ''' including the Enter character.
    ''' </summary>
    Private Sub txtVoucherNoOff_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtVoucherNoOff.KeyPress
        If (Asc(e.KeyChar) < Asc("0") Or Asc(e.KeyChar) > Asc("9")) And _
            Asc(e.KeyChar) <> Asc("-") And Asc(e.KeyChar) <> Asc(".") And _
            Asc(e.KeyChar) <> Keys.Back Then
            e.Handled = True
        Else
            e.Handled = False
        End If
    End Sub

    ''' <summary>
    ''' Focus is set in Shown rather than Load because the form must be visible before a control can
    ''' take focus.
    ''' </summary>
    Private Sub frmSelectOfflineVoucher_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        txtVoucherNoOff.Focus()
    End Sub
End Class
