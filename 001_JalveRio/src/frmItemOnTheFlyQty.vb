' A keypad dialog for entering an item's quantity, optionally in another unit, which hands its
' result back through shared fields on pos_cls. The caller sets qty, currUnituuid and
' currentItemuuid before showing it. Load shows qty and builds the unit list from the unit and
' a_convertion tables. The keypad buttons edit the textbox through changeText, and confirming
' multiplies the entry by the factor getConvertion derives from the selected unit. With price
' history enabled, a grid of item prices and past sales offers rows that set quantity and unit
' price in one click. A serial weighing scale can be opened on demand and is closed when the form
' closes.
Imports System.IO.Ports
Imports System.Data.SqlClient
Public Class frmItemOnTheFlyQty

    ''' <summary>
    ''' Unit key of the item line, set by the caller before Load; populateUnit resolves it to a
    ''' name, and FormClosed clears it.
    ''' </summary>
    Public currUnituuid As String = ""
    ''' <summary>
    ''' Name of the item's own unit, filled by populateUnit; getConvertion compares it against
    ''' unitname1 to tell which side of a conversion row is the item's unit.
    ''' </summary>
    Public currentunit As String = ""
    Public currentItemuuid As String = ""
    ''' <summary>
    ''' Starting quantity, shown on Load and restored by the Clear button.
    ''' </summary>
    Public qty As Double = 0
    ''' <summary>
    ''' False once btnGetWeight has prepared the scale port, so the first FormClosed shows the wait
    ''' box before setting it True and closing the port.
    ''' </summary>
    Private stophandler As Boolean = False

    ''' <summary>
    ''' Confirms the entry: the typed value is multiplied by the unit factor, so 3 typed against a
    ''' factor of 12 passes 36 to pos_cls. CDbl needs the text to be numeric here, and the form
    ''' closes only after the value is stored.
    ''' </summary>
    Private Sub btnCustomDisc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCustomDisc.Click
        Dim strQty As String = ""
        Dim convertion As Decimal = 0

        strQty = txtValueInserted.Text
        pos_cls.forceQty = True
        convertion = getConvertion()
        pos_cls.onChangeFlyQtyValue = CDbl(strQty) * CDbl(convertion)
        Me.Close()

    End Sub

    Private Sub btnNo1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNo1.Click
        changeText("1")
    End Sub

    Private Sub btnNo2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNo2.Click
        changeText("2")
    End Sub

    Private Sub btnNo3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNo3.Click
        changeText("3")
    End Sub

    Private Sub btnNo4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNo4.Click
        changeText("4")
    End Sub

    Private Sub btnNo5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNo5.Click
        changeText("5")
    End Sub

    Private Sub btnNo6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNo6.Click
        changeText("6")
    End Sub

    Private Sub btnNo7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNo7.Click
        changeText("7")
    End Sub

    Private Sub btnNo8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNo8.Click
        changeText("8")
    End Sub

    Private Sub btnNo9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNo9.Click
        changeText("9")
    End Sub

    Private Sub btnNoDot_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNoDot.Click
        changeText(".")
    End Sub

    Private Sub btnNo0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNo0.Click
        changeText("0")
    End Sub

    ''' <summary>
    ''' Appends one keypad character. A second "." is ignored, and "-" negates the current value
    ''' through Val, so "12.50" becomes "-12.5".
    ''' </summary>
    Private Sub changeText(ByVal text2Ins As String)
        Dim convertion As Decimal = 0

        If (text2Ins = ".") And txtValueInserted.Text.Contains(".") Then Return

        If (text2Ins = "-") Then
            txtValueInserted.Text = Val(txtValueInserted.Text) * -1
            Return
        End If

        convertion = getConvertion()
        txtValueInserted.Text = txtValueInserted.Text & text2Ins

        ' Drops a leading zero unless a dot follows it, so "0" then "5" gives "5", while "0" then
        ' "." stays "0.".
        If txtValueInserted.Text.Length > 1 AndAlso txtValueInserted.Text.Substring(0, 1) = "0" And txtValueInserted.Text.Substring(1, 1) <> "." Then
            txtValueInserted.Text = txtValueInserted.Text.Substring(1)
        End If

        txtValueInserted.Focus()
    End Sub

    ''' <summary>
    ''' Turns the a_convertion row selected in cboUnit into a multiplier for the typed value. If the
    ''' query returns no rows the factor stays 1, and with several rows the last one wins.
    ''' </summary>
    Private Function getConvertion() As Decimal
        Dim convertion As Decimal = "1"
        Dim dr As DataRow
        Dim dt As DataTable
        Dim query As String

        ' The first combo entry, the item's own unit, carries convid 0.
        Dim convid As Integer = Me.cboUnit.SelectedValue

        'set sql command
        dt = New DataTable
        query = ""
        query = "Select convid, qty1, unitname1, qty2, unitname2 "
        query += "From a_convertion where convid = '" & convid & "';"
        Dim adp As SqlDataAdapter = getAdp(query)
        adp.Fill(dt)

        ' For a row reading 12 pcs = 1 box with currentunit "pcs", unitname1 matches and qty1 >
        ' qty2, so the factor is 1 * 12 = 12. The same row gives 12 when currentunit is "box",
        ' through the else branch.
        For Each dr In dt.Rows
            If dr("unitname1") = currentunit Then
                If dr("qty1") > dr("qty2") Then
                    convertion = CDec(dr("qty2") * dr("qty1"))
                Else
                    convertion = CDec(dr("qty1") / dr("qty2"))
                End If
            Else
                If dr("qty2") > dr("qty1") Then
                    convertion = CDec(dr("qty1") * dr("qty2"))
                Else
                    convertion = CDec(dr("qty2") / dr("qty1"))
                End If
            End If
        Next

        Return convertion

    End Function
    ''' <summary>
    ''' Clears the unit fields and, when the scale is enabled, closes its serial port. If the port
    ''' was prepared since the last close, a top message box appears first, and its timer closes it
    ''' after 1000 ms. Any error is shown in a message box.
    ''' </summary>
    Private Sub frmItemOnTheFlyQty_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        currUnituuid = ""
        currentunit = ""

        If WELSALIXAdmin3x.varWeightEnable = True Then
            'stop serialport
            Try
                If stophandler = False Then
                    Dim tmb As New frmTopMsgBox
                    tmb.Label1.Text = "Still reading data from weight machine, please wait a moment...."
                    tmb.Label1.Visible = True
                    tmb.Timer_autooff.Interval = 1000
                    tmb.Timer_autooff.Enabled = True
                    tmb.ShowDialog()
                End If

                stophandler = True
                If serialWeight.IsOpen Then
                    serialWeight.Close()
                End If

            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End If


    End Sub
    ''' <summary>
    ''' qty is written to the textbox before populateUnit runs, and TopMost follows the global
    ''' setting.
    ''' </summary>
    Private Sub frmItemOnTheFlyQty_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        txtValueInserted.Text = qty
        populateUnit()
    End Sub

    ''' <summary>
    ''' Fills cboUnit in three steps: the item's unit name, then every conversion row naming that
    ''' unit on either side, then one entry per row labelled with the other unit and its ratio.
    ''' </summary>
    Private Sub populateUnit()

        Dim dr As DataRow
        Dim dt As New DataTable
        Dim query As String
        Dim cmd As SqlCommand
        Dim adp As SqlDataAdapter

        Dim dtCombo As New DataTable
        dtCombo.Columns.Add("unitname", GetType(String))
        dtCombo.Columns.Add("convid", GetType(Integer))

        '1. get c current unit
        query = ""
        query = "Select unitname From unit "
        query += " where unituuid = @unituuid;"
        cmd = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = query
        cmd.Parameters.AddWithValue("@unituuid", If(currUnituuid, ""))
        ' ExecuteScalar gives Nothing when no unit matches, and the If(..., "") in the next query
        ' then passes an empty name.
        currentunit = cmd.ExecuteScalar
        cmd.Connection.Close()

        '2. set sql command
        query = ""
        query = "Select convid, qty1, unitname1, qty2, unitname2 "
        query += "From a_convertion where (unitname1 = @unitname or unitname2 = @unitname);"
        adp = getAdp(query)
        adp.SelectCommand.Parameters.AddWithValue("@unitname", If(currentunit, ""))

        '3a. open data
        adp.Fill(dt)

        '3b. insert current as 1st option
        dtCombo.Rows.Add(currentunit, "0")

        '5. loop datatable from datareader
        For Each dr In dt.Rows
            Dim sTemp As String = ""

            ' Each entry is labelled with the unit that is not currentunit. A row 12 pcs = 1 box
            ' seen from "pcs" shows "box (1 box = 12 pcs)".
            If dr("unitname1") = currentunit Then
                dtCombo.Rows.Add(dr("unitname2") & " (" & dr("qty2") & " " & dr("unitname2") & " = " & dr("qty1") & " " & dr("unitname1") & ")", dr("convid"))
            Else
                dtCombo.Rows.Add(dr("unitname1") & " (" & dr("qty1") & " " & dr("unitname1") & " = " & dr("qty2") & " " & dr("unitname2") & ")", dr("convid"))
            End If

        Next

        cboUnit.DataSource = dtCombo
        cboUnit.DisplayMember = "unitname"
        cboUnit.ValueMember = "convid"
        ' Preselects the item's own unit.
        cboUnit.SelectedValue = "0"

    End Sub

    ''' <summary>
    ''' Backspace. On empty text, Mid gets a length of -1 and throws, and the exception is
    ''' swallowed. An emptied box is reset to "0".
    ''' </summary>
    Private Sub btnBS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBS.Click
        Try
            txtValueInserted.Text = Mid(txtValueInserted.Text, 1, txtValueInserted.Text.Length - 1)
        Catch ex As Exception
            'do nothing
        End Try

        If txtValueInserted.Text = "" Then
            txtValueInserted.Text = "0"
        End If

        txtValueInserted.Focus()

    End Sub

    Private Sub btnPlusMinus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPlusMinus.Click
        changeText("-")
    End Sub

    ''' <summary>
    ''' Opens the scale port with the stored settings, but only when the scale is enabled, a port
    ''' name is set and the baud rate is positive.
    ''' </summary>
    Private Sub btnGetWeight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetWeight.Click
        Dim par As System.IO.Ports.Parity
        Dim stpBit As System.IO.Ports.StopBits

        If WELSALIXAdmin3x.varWeightEnable = True Then

            If WELSALIXAdmin3x.varWeightPort <> "" And WELSALIXAdmin3x.varWeightBaud > 0 Then

                'parity
                par = IO.Ports.Parity.None
                ' Unrecognised parity names keep the None default.
                If WELSALIXAdmin3x.varWeightParity = "None" Then
                    par = IO.Ports.Parity.None
                ElseIf WELSALIXAdmin3x.varWeightParity = "Even" Then
                    par = IO.Ports.Parity.Even
                ElseIf WELSALIXAdmin3x.varWeightParity = "Mark" Then
                    par = IO.Ports.Parity.Mark
                ElseIf WELSALIXAdmin3x.varWeightParity = "Odd" Then
                    par = IO.Ports.Parity.Odd
                ElseIf WELSALIXAdmin3x.varWeightParity = "Space" Then
                    par = IO.Ports.Parity.Space
                End If

                'stop bits
                stpBit = IO.Ports.StopBits.One
                ' Stop-bit values other than 1, 1.5 or 2 keep StopBits.One.
                If WELSALIXAdmin3x.varWeightStopBits = 1 Then
                    stpBit = IO.Ports.StopBits.One
                ElseIf WELSALIXAdmin3x.varWeightStopBits = 1.5 Then
                    stpBit = IO.Ports.StopBits.OnePointFive
                ElseIf WELSALIXAdmin3x.varWeightStopBits = 2 Then
                    stpBit = IO.Ports.StopBits.Two
                End If


                ' Marks the port as in use, so closing the form shows the wait box before closing
                ' the port.
                stophandler = False

                'open
                If serialWeight.IsOpen = False Then
                    With serialWeight
                        .ParityReplace = 59
                        .PortName = WELSALIXAdmin3x.varWeightPort
                        .BaudRate = WELSALIXAdmin3x.varWeightBaud
                        .Parity = par
                        .DataBits = WELSALIXAdmin3x.varWeightDataBits
                        .StopBits = stpBit
                        .Handshake = IO.Ports.Handshake.None
                        .RtsEnable = False
                        ' A threshold of 1 raises DataReceived as soon as any byte arrives, and
                        ' reads time out after 10 seconds.
                        .ReceivedBytesThreshold = 1
                        .ReadTimeout = 10000
                    End With
                    Try
                        serialWeight.Open()
                    Catch ex As Exception
                        MsgBox("Error Open: " & ex.Message)

                    End Try
                End If

            End If
        End If


    End Sub

    ''' <summary>
    ''' Clear restores the starting quantity, not zero.
    ''' </summary>
    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        txtValueInserted.Text = qty
    End Sub

    ''' <summary>
    ''' Defines the grid columns. The "qty" and "price" column names are read back by the CellClick
    ''' handler.
    ''' </summary>
    Private Sub layoutQtyToPrice()
        dgwQtyToPrice.Rows.Clear()
        dgwQtyToPrice.Columns.Clear()

        dgwQtyToPrice.Columns.Add("no", "No")
        dgwQtyToPrice.Columns("no").Visible = False
        dgwQtyToPrice.Columns.Add("pricetitle", "Title/Receipt No.")
        dgwQtyToPrice.Columns("pricetitle").Width = 100
        dgwQtyToPrice.Columns.Add("price", "Price")
        dgwQtyToPrice.Columns("price").Width = 50

        dgwQtyToPrice.Columns.Add("qty", "Qty")
        dgwQtyToPrice.Columns("qty").Width = 30

    End Sub

    ''' <summary>
    ''' Lists the item's price tiers with qty of at least 1, using up_net unless it is zero or null.
    ''' With history enabled, past sales follow, priced as price * itemqty. The row number keeps
    ''' counting across both queries.
    ''' </summary>
    Private Sub populateQtyToPrice()

        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim no As Integer
        Dim temp As String = ""
        Dim dr As SqlDataReader

        temp = ""
        temp = "select price_title, "
        temp += "(case when up_net = 0 or up_net is null then price else up_net end) as price, "
        temp += "qty "
        temp += "from itemprice "
        temp += "where companyid = @companyid and itemuuid = @itemuuid and qty >= '1' and (offline != '3' or offline is null);"

        cmd.CommandText = temp
        cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        cmd.Parameters.AddWithValue("@itemuuid", If(currentItemuuid, ""))
        dr = cmd.ExecuteReader

        no = 1

        While dr.Read

            Dim row As String() = {no, dr("price_title").ToString, Val(dr("price")).ToString("0.00"), dr("qty").ToString}
            dgwQtyToPrice.Rows.Add(row)

            no = no + 1

        End While
        dr.Close()

        If WELSALIXAdmin3x.varCustomerPriceHistory Then
            temp = ""
            temp = "select transno, (price * itemqty) as price, itemqty "
            temp += "from posdetail "
            temp += "where companyid = @companyid and itemuuid = @itemuuid;"


            ' The same command is reused, so @companyid and @itemuuid carry over to the history
            ' query.
            cmd.CommandText = temp
            dr = cmd.ExecuteReader
            While dr.Read
                Dim historyRow As String() = {no, dr("transno").ToString, Val(dr("price")).ToString("0.00"), dr("itemqty").ToString}
                dgwQtyToPrice.Rows.Add(historyRow)
                no = no + 1
            End While
            dr.Close()
        End If

        cmd.Connection.Close()

    End Sub

    ''' <summary>
    ''' The form is widened to make room for the price grid only when history is enabled, and the
    ''' grid is filled only in that case.
    ''' </summary>
    Private Sub frmItemOnTheFlyQty_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        txtValueInserted.Focus()
        If WELSALIXAdmin3x.varCustomerPriceHistory Then
            Me.Width = 550 + 5
            Me.Height = 375 + 3
            layoutQtyToPrice()
            populateQtyToPrice()
        Else
            Me.Width = 285 + 3
            Me.Height = 375 + 3
        End If

    End Sub

    ''' <summary>
    ''' Header clicks (row -1) are ignored. A clicked row sets the quantity and a unit price of
    ''' price / qty, so a history row with 25.00 and qty 5 gives 5. No unit conversion is applied.
    ''' </summary>
    Private Sub dgwQtyToPrice_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgwQtyToPrice.CellClick
        If e.RowIndex < 0 Then Return

        Dim qty As String = dgwQtyToPrice.Item("qty", e.RowIndex).Value()

        pos_cls.forceQty = True
        pos_cls.onChangeFlyQtyValue = qty
        pos_cls.onChangeFlyQtyValuePrice = dgwQtyToPrice.Item("price", e.RowIndex).Value() / qty
        Me.Close()

    End Sub

End Class
