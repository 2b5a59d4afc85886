''' <summary>
''' Lists coupon redemptions in two grids, one for offline coupons and one for third-party vouchers.
''' On load both grids are filled, and each search button refills only its own grid. Each fill
''' method rebuilds its grid's columns, then builds a filter from its own date pickers and voucher
''' box. It then runs a parameterized query limited to the current company and appends one numbered
''' row per record. Each fill opens and closes its own connection from getCmd, so the fills do not
''' depend on each other's state.
''' </summary>
Public Class frmCouponUsage

    Private Sub frmCouponUsage_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        populateOfflineCoupons()
        populate3rdPartyCoupons()

    End Sub

    Private Sub layoutOfflineCoupons()
        ' Clearing columns and rows first lets repeated searches rebuild the grid without
        ' duplicating columns or leaving old rows behind.
        dgwOfflineCoupon.Columns.Clear()
        dgwOfflineCoupon.Rows.Clear()
        dgwOfflineCoupon.Columns.Add("no", "No")
        dgwOfflineCoupon.Columns("no").Width = 35

        dgwOfflineCoupon.Columns.Add("transno", "Receipt No.")
        dgwOfflineCoupon.Columns("transno").Width = 100

        dgwOfflineCoupon.Columns.Add("cvoucherno", "Coupon No.")
        dgwOfflineCoupon.Columns("cvoucherno").Width = 80

        dgwOfflineCoupon.Columns.Add("dateused", "Date Used")
        dgwOfflineCoupon.Columns("dateused").Width = 130


        dgwOfflineCoupon.Columns.Add("void", "Receipt Voided")
        dgwOfflineCoupon.Columns("void").Width = 100
    End Sub

    Private Sub layout3PartyCoupons()
        dgw3PartyVoucher.Columns.Clear()
        dgw3PartyVoucher.Rows.Clear()
        dgw3PartyVoucher.Columns.Add("no", "No")
        dgw3PartyVoucher.Columns("no").Width = 35

        dgw3PartyVoucher.Columns.Add("transno", "Receipt No.")
        dgw3PartyVoucher.Columns("transno").Width = 100

        dgw3PartyVoucher.Columns.Add("cvoucherno", "Coupon No.")
        dgw3PartyVoucher.Columns("cvoucherno").Width = 80

        dgw3PartyVoucher.Columns.Add("dateused", "Date Used")
        dgw3PartyVoucher.Columns("dateused").Width = 130

    End Sub

    ''' <summary>
    ''' The extra filter text starts with " and " so it can be appended after the fixed WHERE
    ''' conditions in the final query.
    ''' </summary>
    Private Sub populateOfflineCoupons()
        layoutOfflineCoupons()
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.Parameters.Clear()
        Dim sSQL As String = ""
        Dim cm As String
        sSQL = sSQL & " and transdate >= @dateFrom and transdate <= @dateTo "
        ' The bounds cover whole days: the From date becomes its midnight and the To date becomes
        ' 23:59:59, so equal pickers select one full day.
        cmd.Parameters.AddWithValue("@dateFrom", dtpOfflineFrom.Value.ToString("yyyy-MM-dd 00:00:00"))
        cmd.Parameters.AddWithValue("@dateTo", dtpOfflineTo.Value.ToString("yyyy-MM-dd 23:59:59"))
        ' One filled box gives a substring match, and both boxes give an inclusive range. If only
        ' the To box is filled, no voucher filter is applied.
        If txtOfflineVoucherNo.Text <> "" And txtOfflineVoucherNoTo.Text = "" Then
            sSQL = sSQL & " and cvoucherno like @voucherLike "
            cmd.Parameters.AddWithValue("@voucherLike", "%" & txtOfflineVoucherNo.Text & "%")
        Else
            If txtOfflineVoucherNo.Text <> "" And txtOfflineVoucherNoTo.Text <> "" Then
                sSQL = sSQL & " and cvoucherno >= @voucherFrom and cvoucherno <= @voucherTo "
                cmd.Parameters.AddWithValue("@voucherFrom", txtOfflineVoucherNo.Text)
                cmd.Parameters.AddWithValue("@voucherTo", txtOfflineVoucherNoTo.Text)
            End If
        End If

        cm = ""
        ' Rows whose offline flag is '3' are excluded, while a null flag is kept. The not-null
        ' check on p.posuuid keeps only payments that have a matching pos row.
        cm = "select * from pos_payment_cvoucher ppc left join pos p on p.posuuid = ppc.posuuid where ppc.companyid = @companyid and (ppc.offline <> '3' or ppc.offline is null) and p.posuuid is not null " + sSQL + ";"
        ' When WELSALIX3x.companyid is Nothing, an empty string is sent instead.
        cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        cmd.CommandText = cm
        Dim dr As SqlClient.SqlDataReader = cmd.ExecuteReader
        ' The row counter is only for display numbering and starts at 1 on every search.
        Dim i As Integer = 1
        While dr.Read
            ' Only a void value of "1" shows as Yes; any other value, including null, shows as No.
            Dim row() As String = New String() {i, dr("transno").ToString, dr("cvoucherno").ToString, dr("transdate").ToString, If(dr("void").ToString = "1", "Yes", "No")}
            dgwOfflineCoupon.Rows.Add(row)
            i = i + 1
        End While
        dr.Close()
        cmd.Connection.Close()
    End Sub

    Private Sub populate3rdPartyCoupons()
        layout3PartyCoupons()
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.Parameters.Clear()
        Dim sSQL As String = ""
        Dim cm As String
        sSQL = sSQL & " and transdate >= @dateFrom and transdate <= @dateTo "
        cmd.Parameters.AddWithValue("@dateFrom", dtp3PartyFrom.Value.ToString("yyyy-MM-dd 00:00:00"))
        cmd.Parameters.AddWithValue("@dateTo", dtp3PartyTo.Value.ToString("yyyy-MM-dd 23:59:59"))
        ' Third-party vouchers take only a substring filter, not a range.
        If txt3PartyVoucherNo.Text <> "" Then
            sSQL = sSQL & " and cvoucherno like @voucherLike "
            cmd.Parameters.AddWithValue("@voucherLike", "%" & txt3PartyVoucherNo.Text & "%")
        End If

        cm = ""
        ' Unlike the offline query, this one has no p.posuuid check, so payments without a
        ' matching pos row still appear.
        cm = "select * from pos_payment_3voucher ppc left join pos p on p.posuuid = ppc.posuuid where ppc.companyid = @companyid and (ppc.offline <> '3' or ppc.offline is null) " + sSQL + ";"
        cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        cmd.CommandText = cm
        Dim dr As SqlClient.SqlDataReader = cmd.ExecuteReader
        Dim i As Integer = 1
        While dr.Read
            ' This row has no voided column, matching the four columns set up by
            ' layout3PartyCoupons.
            Dim row() As String = New String() {i, dr("transno").ToString, dr("cvoucherno").ToString, dr("transdate").ToString}
            dgw3PartyVoucher.Rows.Add(row)
            i = i + 1
        End While
        dr.Close()
        cmd.Connection.Close()
    End Sub

    Private Sub btnOfflineSearch_Click(sender As Object, e As EventArgs) Handles btnOfflineSearch.Click
        populateOfflineCoupons()
    End Sub

    Private Sub btn3PartySearch_Click(sender As Object, e As EventArgs) Handles btn3PartySearch.Click
        populate3rdPartyCoupons()
    End Sub
End Class
