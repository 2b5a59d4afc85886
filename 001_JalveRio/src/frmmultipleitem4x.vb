' Lists the price rows that apply right now to one inventory item, optionally lists up to ten past
' purchases of that item by the current customer, and adds the chosen row to a POS table on
' frmPOS4 before closing. A caller sets the public fields and calls a populate method. It calls
' populateCustomerItemPurchaseHistory only after the item grid is filled, because history rows
' copy values from the grid's first row. It then shows the form. Price rows are filtered in SQL by
' company, location, date, time or weekday window, membership category and, for the uuid path, a
' quantity-tier join. A row is picked by mouse or by a key bound in varKeyBindings; both routes
' end in dgItem_CellClick, which stores the added row's index in rowModifiedIdx.
Imports ixlavel
Imports System.Data.SqlClient
Public Class frmmultipleitem4x
    ''' <summary>
    ''' Customer whose membership category selects the price rows. The empty default means no
    ''' customer, so only rows with no membership category, or with allcategory set, are listed.
    ''' </summary>
    Public custuuid As String = ""
    ''' <summary>
    ''' Set by the caller before the form is shown. Any value above zero makes the Shown handler
    ''' enlarge the form and open the history row of TableLayoutPanel1; zero keeps that row
    ''' collapsed.
    ''' </summary>
    Public countItemPurchaseHistory As Integer = 0
    ''' <summary>
    ''' serialNo and serialNouuid are forwarded unchanged into both add-to-POS calls; nothing in
    ''' this form sets them.
    ''' </summary>
    Public serialNo As String = ""
    Public serialNouuid As String = ""
    ''' <summary>
    ''' isSetMain and isSet are only passed through as flags to addItemByMfgCode_tbl and
    ''' additemtopos_tbl.
    ''' </summary>
    Public isSetMain As Boolean = False
    Public isSet As Boolean = False
    ''' <summary>
    ''' Receives the return value of frmPOS4.addItemByMfgCode_tbl when a price row is picked, so the
    ''' caller can read it after the form closes. Picking from the history grid leaves it unchanged.
    ''' </summary>
    Public rowModifiedIdx As Integer = 0

    ''' <summary>
    ''' Lets a key bound in the shared varKeyBindings list pick a row without the mouse. Each
    ''' binding position is compared with the pressed key. On a match, the grid row for that Button
    ''' position becomes current and the row click handler runs, which adds the row and closes the
    ''' form. Every exception inside is caught and ignored.
    ''' </summary>
    Private Sub frmmultipleitem_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' e.KeyValue is the key code, not the typed character. A binding therefore matches only
        ' when AscW of its first character equals that code; for example, binding "1" gives 49,
        ' the code of the top-row 1 key.
        Dim keyid As Integer = Val(e.KeyValue)
        Try
            ' A binding's position in varKeyBindings maps to the action at the same index here.
            ' Positions 0 to 4 are named actions; positions 5 to 34 are Button 1 to Button 30,
            ' which select grid rows 0 to 29.
            Dim btnIDs() As String = New String() {"Order", "Exact", "Cash", "Home", "Category/Type", "Button 1", "Button 2", "Button 3", "Button 4", "Button 5", "Button 6", "Button 7", "Button 8", "Button 9", "Button 10", _
                                                  "Button 11", "Button 12", "Button 13", "Button 14", "Button 15", "Button 16", "Button 17", "Button 18", "Button 19", "Button 20", _
                                                  "Button 21", "Button 22", "Button 23", "Button 24", "Button 25", "Button 26", "Button 27", "Button 28", "Button 29", "Button 30"}
            ' A comma-separated list. An empty entry makes AscW throw, and a list longer than
            ' these 35 names makes btnIDs(i) throw; in both cases the loop ends through the Catch
            ' below.
            Dim keyAscIDs() As String = Split(WELSALIXAdmin3x.varKeyBindings, ",")

            Dim i As Integer
            For i = 0 To keyAscIDs.Length - 1
                ' Unbound positions jump to the label just before Next.
                If keyAscIDs(i) = "Not set" Then GoTo skipthis
                ' The loop does not stop at the first match, so two positions bound to the same
                ' key both run.
                If keyid = AscW(keyAscIDs(i)) Then
                    Dim opmethod As String = btnIDs(i)
                    ' Button N moves the current cell to the first cell of row N minus 1; for
                    ' example, Button 3 selects row 2. A row index past the last grid row throws
                    ' ArgumentOutOfRangeException, which the Catch ignores, so that key then does
                    ' nothing.
                    If opmethod = "Button 1" Then
                        dgMultipleMfgCode.CurrentCell = dgMultipleMfgCode.Rows(0).Cells(0)
                    ElseIf opmethod = "Button 2" Then
                        dgMultipleMfgCode.CurrentCell = dgMultipleMfgCode.Rows(1).Cells(0)
                    ElseIf opmethod = "Button 3" Then
                        dgMultipleMfgCode.CurrentCell = dgMultipleMfgCode.Rows(2).Cells(0)
                    ElseIf opmethod = "Button 4" Then
                        dgMultipleMfgCode.CurrentCell = dgMultipleMfgCode.Rows(3).Cells(0)
                    ElseIf opmethod = "Button 5" Then
                        dgMultipleMfgCode.CurrentCell = dgMultipleMfgCode.Rows(4).Cells(0)
                    ElseIf opmethod = "Button 6" Then
                        dgMultipleMfgCode.CurrentCell = dgMultipleMfgCode.Rows(5).Cells(0)
                    ElseIf opmethod = "Button 7" Then
                        dgMultipleMfgCode.CurrentCell = dgMultipleMfgCode.Rows(6).Cells(0)
                    ElseIf opmethod = "Button 8" Then
                        dgMultipleMfgCode.CurrentCell = dgMultipleMfgCode.Rows(7).Cells(0)
                    ElseIf opmethod = "Button 9" Then
                        dgMultipleMfgCode.CurrentCell = dgMultipleMfgCode.Rows(8).Cells(0)
                    ElseIf opmethod = "Button 10" Then
                        dgMultipleMfgCode.CurrentCell = dgMultipleMfgCode.Rows(9).Cells(0)
                    ElseIf opmethod = "Button 11" Then
                        dgMultipleMfgCode.CurrentCell = dgMultipleMfgCode.Rows(10).Cells(0)
                    ElseIf opmethod = "Button 12" Then
                        dgMultipleMfgCode.CurrentCell = dgMultipleMfgCode.Rows(11).Cells(0)
                    ElseIf opmethod = "Button 13" Then
                        dgMultipleMfgCode.CurrentCell = dgMultipleMfgCode.Rows(12).Cells(0)
                    ElseIf opmethod = "Button 14" Then
                        dgMultipleMfgCode.CurrentCell = dgMultipleMfgCode.Rows(13).Cells(0)
                    ElseIf opmethod = "Button 15" Then
                        dgMultipleMfgCode.CurrentCell = dgMultipleMfgCode.Rows(14).Cells(0)
                    ElseIf opmethod = "Button 16" Then
                        dgMultipleMfgCode.CurrentCell = dgMultipleMfgCode.Rows(15).Cells(0)
                    ElseIf opmethod = "Button 17" Then
                        dgMultipleMfgCode.CurrentCell = dgMultipleMfgCode.Rows(16).Cells(0)
                    ElseIf opmethod = "Button 18" Then
                        dgMultipleMfgCode.CurrentCell = dgMultipleMfgCode.Rows(17).Cells(0)
                    ElseIf opmethod = "Button 19" Then
                        dgMultipleMfgCode.CurrentCell = dgMultipleMfgCode.Rows(18).Cells(0)
                    ElseIf opmethod = "Button 20" Then
                        dgMultipleMfgCode.CurrentCell = dgMultipleMfgCode.Rows(19).Cells(0)
                    ElseIf opmethod = "Button 21" Then
                        dgMultipleMfgCode.CurrentCell = dgMultipleMfgCode.Rows(20).Cells(0)
                    ElseIf opmethod = "Button 22" Then
                        dgMultipleMfgCode.CurrentCell = dgMultipleMfgCode.Rows(21).Cells(0)
                    ElseIf opmethod = "Button 23" Then
                        dgMultipleMfgCode.CurrentCell = dgMultipleMfgCode.Rows(22).Cells(0)
                    ElseIf opmethod = "Button 24" Then
                        dgMultipleMfgCode.CurrentCell = dgMultipleMfgCode.Rows(23).Cells(0)
                    ElseIf opmethod = "Button 25" Then
                        dgMultipleMfgCode.CurrentCell = dgMultipleMfgCode.Rows(24).Cells(0)
                    ElseIf opmethod = "Button 26" Then
                        dgMultipleMfgCode.CurrentCell = dgMultipleMfgCode.Rows(25).Cells(0)
                    ElseIf opmethod = "Button 27" Then
                        dgMultipleMfgCode.CurrentCell = dgMultipleMfgCode.Rows(26).Cells(0)
                    ElseIf opmethod = "Button 28" Then
                        dgMultipleMfgCode.CurrentCell = dgMultipleMfgCode.Rows(27).Cells(0)
                    ElseIf opmethod = "Button 29" Then
                        dgMultipleMfgCode.CurrentCell = dgMultipleMfgCode.Rows(28).Cells(0)
                    ElseIf opmethod = "Button 30" Then
                        dgMultipleMfgCode.CurrentCell = dgMultipleMfgCode.Rows(29).Cells(0)
                    End If
                    ' The click handler reads CurrentRow and ignores its event arguments, so the
                    ' CurrentCell set above decides which row is added. A match on one of the five
                    ' named actions also reaches this call, using whatever row is already current.
                    dgItem_CellClick(dgMultipleMfgCode, New DataGridViewCellEventArgs(0, 0))

                End If
skipthis:
            Next
        Catch ex As Exception

        End Try
    End Sub

    Private Sub frmmultipleitem_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Keeps the form's always-on-top state in line with the global varTopMost setting.
        Me.TopMost = WELSALIXAdmin3x.varTopMost
    End Sub

    ''' <summary>
    ''' The POS table searched by countSameItemQty_tbl and the one dgItem_CellClick adds to. It must
    ''' be set before populateMultipleItemViaItemUUID runs or a row is clicked.
    ''' </summary>
    Public POStbl_data As DataTable
    ''' <summary>
    ''' Fills dgMultipleMfgCode with the price rows of one item that apply now. A row must belong to
    ''' this company and location (or all branches) and be inside its date, time or weekday window.
    ''' It must also match the customer's membership category and pass the tier join on the quantity
    ''' from countSameItemQty_tbl. Each row shows list price, discount, percent and net price, plus
    ''' hidden identifiers read back by the click handler.
    ''' </summary>
    Public Sub populateMultipleItemViaItemUUID(itemUUID As String)
        Dim cmd As SqlCommand
        cmd = getCmd()

        Dim seldate As String = ""
        ' The item tag supplies the item's own qty. That qty goes with POStbl_data into
        ' countSameItemQty_tbl to give sumSameItemQty, the figure that drives the tier join below.
        Dim thisItem As item_tag = invItem_dll.getItemTag(itemUUID, False, "", False, "")
        Dim sumSameItemQty As Double = frmPOS4.countSameItemQty_tbl(itemUUID, POStbl_data, thisItem.qty, False)
        ' The customer lookup opens and closes the connection on its own, before the main query
        ' reopens it.
        If custuuid <> "" Then
            Dim membership_category_uuid As String
            cmd.Connection.Open()
            cmd.CommandText = "select COALESCE(membership_category_uuid,'') from customer where customeruuid=@custuuid"
            cmd.Parameters.AddWithValue("@custuuid", custuuid)
            ' COALESCE turns a null category into an empty string. If no customer row matches,
            ' ExecuteScalar returns Nothing and ToString throws, and this method does not catch
            ' it.
            membership_category_uuid = cmd.ExecuteScalar.ToString
            cmd.Parameters.Clear()
            cmd.Connection.Close()
            Dim isValidMember As Boolean = True
            ' When varDisableMembershipPriceExpiredCust is on, Contacts.isMember decides whether
            ' the category counts. Otherwise any customer with a category is treated as a member.
            If WELSALIXAdmin3x.varDisableMembershipPriceExpiredCust Then
                Dim contact_cls As New Contacts(WELSALIX3x, WELSALIX3x.companyid, WELSALIXAdmin3x.varAPIKey, WELSALIX3x.branchid, WELSALIXAdmin3x.varCurrency, sqlceloc, sqlServerloc)
                isValidMember = contact_cls.isMember(custuuid)

            End If

            ' Despite its name, seldate holds the membership filter appended to each query. A
            ' valid member with a category sees that category's rows plus rows with allcategory 1.
            ' Everyone else sees rows with no category plus rows with allcategory 1.
            If membership_category_uuid <> "" And isValidMember Then
                seldate = " and (itemprice.membership_category_uuid='" & membership_category_uuid & "' or itemprice.allcategory=1)"
            Else
                seldate = " and ((itemprice.membership_category_uuid='' or itemprice.membership_category_uuid is null) or itemprice.allcategory = '1')"
            End If
        Else
            ' With no customer selected, the same non-member filter applies.
            seldate = " and ((itemprice.membership_category_uuid='' or itemprice.membership_category_uuid is null) or itemprice.allcategory = '1')"
        End If

        dgMultipleMfgCode.Name = "dgMultipleMfgCode"
        Dim left_join As String = ""
        ' isOldPriceFormatExist chooses whether tiers are keyed on itemprice.qty or on min_qty.
        ' The derived table reduces the matching price rows to a single closingQty, the smallest
        ' value of S minus tier over the qualifying tiers, where S is sumSameItemQty. Joining on S
        ' minus closingQty keeps only rows whose tier is the largest qualifying one. With no
        ' qualifying tier, closingQty is null, and the WHERE on i.itemuuid removes the unmatched
        ' row, leaving the grid empty.
        If inventory3x_cls.isOldPriceFormatExist(itemUUID) = False Then
            ' A tier whose qty equals qtyto qualifies only when S divides evenly by it or S equals
            ' it. Other tiers qualify when S is at least qty, and the subquery also requires qty
            ' not above S. Example: S is 6 and there are single-quantity tiers 1, 3 and 4. Their
            ' remainders are 0, 0 and 2, giving candidates 5, 3 and null. closingQty is 3, so only
            ' rows with qty 6 minus 3 = 3 remain.
            left_join = "Right Join (select min(case when ((case when (" & sumSameItemQty & ">itemprice.qty AND itemprice.qty = itemprice.qtyto and (" & sumSameItemQty & "-CAST((floor(" & sumSameItemQty & " / itemprice.qty)) as int )*itemprice.qty) > 0) then (" & sumSameItemQty & "-CAST((floor(" & sumSameItemQty & " / itemprice.qty)) as int )*itemprice.qty) else  " & sumSameItemQty & " end)-itemprice.qty) >= 0 then (" & sumSameItemQty & "-itemprice.qty) end) as closingQty From inventoryitem i Left Join itemprice On i.itemuuid = itemprice.itemuuid Left Join inventorylocation L On itemprice.locuuid = L.locuuid Left Join unit On unit.unituuid = itemprice.selling_unit Left Join membership_category cat On itemprice.membership_category_uuid =cat.membership_category_uuid Where i.itemuuid='" & itemUUID & "' And i.companyid = " & WELSALIX3x.companyid & " And (itemprice.locuuid = '" & WELSALIX3x.locuuid & "' or itemprice.allbranch=1)  and ( CONVERT(nvarchar(50), COALESCE(itemprice.effective_fr,'" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "'), 20)<= '" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "' and CONVERT(nvarchar(50), COALESCE(itemprice.effective_to,'" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "'), 20) >='" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "' or (itemprice.effective_fr is null or itemprice.effective_fr = '' or DATEPART(year, itemprice.effective_fr) < '2010') or  (CONVERT(nvarchar(50), COALESCE(itemprice.time_from,'" & Date.Now.ToString("HH:mm:ss") & "'), 108)<= '" & Date.Now.ToString("HH:mm:ss") & "' and  CONVERT(nvarchar(50), COALESCE(itemprice.time_to,'" & Date.Now.ToString("HH:mm:ss") & "'), 108) >='" & Date.Now.ToString("HH:mm:ss") & "' and itemprice.time_to is not null)) and  (itemprice.offline <> 3 or itemprice.offline is null) and (min_qty >= -1 or min_qty is null)  and qty <= '" & sumSameItemQty & "'  " & seldate & ")  min_qty_unit on (" & sumSameItemQty & "-min_qty_unit.closingQty) = itemprice.qty  " & vbCrLf
        Else
            ' In the older format, the tier is coalesce(min_qty, 0), and the remainder test
            ' applies only when min_qty is above zero; the same largest-qualifying-tier rule
            ' holds. Example: S is 5 and min_qty values are 0, 2 and 5. The candidates are 5, null
            ' (5 mod 2 is 1, below 2) and 0. closingQty is 0, so only the min_qty 5 rows are kept.
            left_join = "Right Join (select min(case when ((case when (" & sumSameItemQty & "> coalesce(itemprice.min_qty, 0) AND coalesce(itemprice.min_qty, 0) > 0 and (" & sumSameItemQty & " - CAST((floor(" & sumSameItemQty & " / coalesce(itemprice.min_qty, 0))) as int ) * coalesce(itemprice.min_qty, 0)) > 0) then (" & sumSameItemQty & " - CAST((floor(" & sumSameItemQty & " / coalesce(itemprice.min_qty, 0))) as int ) * coalesce(itemprice.min_qty, 0)) else  " & sumSameItemQty & " end) - coalesce(itemprice.min_qty, 0)) >= 0 then (" & sumSameItemQty & " - coalesce(itemprice.min_qty, 0)) end) as closingQty From inventoryitem i Left Join itemprice On i.itemuuid = itemprice.itemuuid Left Join inventorylocation L On itemprice.locuuid = L.locuuid Left Join unit On unit.unituuid = itemprice.selling_unit Left Join membership_category cat On itemprice.membership_category_uuid =cat.membership_category_uuid Where i.itemuuid='" & itemUUID & "' And i.companyid = " & WELSALIX3x.companyid & " And (itemprice.locuuid = '" & WELSALIX3x.locuuid & "' or itemprice.allbranch=1)  and ( CONVERT(nvarchar(50), COALESCE(itemprice.effective_fr,'" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "'), 20)<= '" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "' and CONVERT(nvarchar(50), COALESCE(itemprice.effective_to,'" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "'), 20) >='" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "' or (itemprice.effective_fr is null or itemprice.effective_fr = '' or DATEPART(year, itemprice.effective_fr) < '2010') or  (CONVERT(nvarchar(50), COALESCE(itemprice.time_from,'" & Date.Now.ToString("HH:mm:ss") & "'), 108)<= '" & Date.Now.ToString("HH:mm:ss") & "' and  CONVERT(nvarchar(50), COALESCE(itemprice.time_to,'" & Date.Now.ToString("HH:mm:ss") & "'), 108) >='" & Date.Now.ToString("HH:mm:ss") & "' and itemprice.time_to is not null)) and  (itemprice.offline <> 3 or itemprice.offline is null) and (min_qty >= -1 or min_qty is null)  and qty <= '" & sumSameItemQty & "'  " & seldate & ")  min_qty_unit on (" & sumSameItemQty & "-min_qty_unit.closingQty) = coalesce(itemprice.min_qty, 0)  " & vbCrLf
        End If

        Dim reader As SqlDataReader
        Dim price As String
        ' Weekday token from pos_cls.returnEnumeratedWeek, matched with LIKE against
        ' effective_weekdays. Rows whose list is null or empty apply on any day.
        Dim thisDOW As String = pos_cls.returnEnumeratedWeek(Date.Now.DayOfWeek.ToString).ToString
        With cmd
            ' Dates and times are compared as text: style 20 for yyyy-mm-dd hh:mi:ss and style 108
            ' for hh:mi:ss. Null bounds are replaced by the current moment, so an open bound
            ' passes. A row is listed when it is inside its date window, or its effective_fr is
            ' null, empty or has a year before 2010, or it is inside its time-of-day window with
            ' time_to set. Rows with offline 3, or min_qty below -1, are left out.
            .CommandText = "Select i.itemcode,i.mfgcode, i.itemuuid,itemprice.price,L.locname,itemprice.locuuid,itemprice.qty,qtyto,min_qty,unit.unituuid,unit.unitname,itemprice.price_title " & _
                " , CONVERT(nvarchar(50), COALESCE(itemprice.effective_fr,'" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "'), 20) as effective_fr" & _
                " , CONVERT(nvarchar(50), COALESCE(itemprice.effective_to,'" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "'), 20) as effective_to, " & _
                " itemprice.priceuuid, itemprice.allcategory, cat.category_desc,itemprice.discount,itemprice.discounttype, " & _
                " CONVERT(nvarchar(50), COALESCE(itemprice.time_from,'" & Date.Now.ToString("HH:mm:ss") & "'), 108) as time_from, " & vbCrLf & _
                " CONVERT(nvarchar(50), COALESCE(itemprice.time_to,'" & Date.Now.ToString("HH:mm:ss") & "'), 108) as time_to, " & vbCrLf & _
                "i.categoryuuid, coalesce(inv_imagepath, '') as inv_imagepath, i.itemdesc, i.nickname" & _
                " From inventoryitem i Left Join itemprice On i.itemuuid = itemprice.itemuuid Left Join inventorylocation L On itemprice.locuuid = L.locuuid Left Join unit On unit.unituuid = itemprice.selling_unit Left Join membership_category cat On itemprice.membership_category_uuid =cat.membership_category_uuid " & left_join & "Where i.itemuuid='" & itemUUID & "'" & " And i.companyid = " & WELSALIX3x.companyid & " And (itemprice.locuuid = '" & WELSALIX3x.locuuid & "' or itemprice.allbranch=1)  and ( CONVERT(nvarchar(50), COALESCE(itemprice.effective_fr,'" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "'), 20)<= '" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "' and CONVERT(nvarchar(50), COALESCE(itemprice.effective_to,'" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "'), 20) >='" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "' or (itemprice.effective_fr is null or itemprice.effective_fr = '' or DATEPART(year, itemprice.effective_fr) < '2010') or  (CONVERT(nvarchar(50), COALESCE(itemprice.time_from,'" & Date.Now.ToString("HH:mm:ss") & "'), 108)<= '" & Date.Now.ToString("HH:mm:ss") & "' and  CONVERT(nvarchar(50), COALESCE(itemprice.time_to,'" & Date.Now.ToString("HH:mm:ss") & "'), 108) >='" & Date.Now.ToString("HH:mm:ss") & "' and itemprice.time_to is not null)) and  (itemprice.offline <> 3 or itemprice.offline is null) and (min_qty >= -1 or min_qty is null) and (effective_weekdays is null or effective_weekdays = '' or effective_weekdays like '%" & thisDOW & "%') " & seldate & " order by i.itemcode"

            ' The connection opens before tsql_mysql.t_my_select rewrites the command text;
            ' ExecuteReader runs the rewritten text.
            cmd.Connection.Open()
            cmd.CommandText = tsql_mysql.t_my_select(cmd.CommandText)
            reader = .ExecuteReader()
        End With
        ' layoutItem clears the grid and rebuilds its columns, so each row array below must list
        ' its values in the column order defined there.
        layoutItem()
        While reader.Read()
            ' Any other discounttype, including empty, leaves the discount at "0" and "0%" and the
            ' net price equal to the list price.
            Dim discounts As String = "0"
            Dim discountpercent As String = "0%"
            price = reader.Item("price").ToString

            ' Percentage example: price 12.50 with discount 10 gives discounts 1.25, percent "10%"
            ' and net price 11.25. The string operands are converted to numbers by late binding,
            ' and the result is stored back as String.
            If reader.Item("discounttype").ToString = "Percentage" Then
                discounts = Math.Round(Val(reader.Item("price").ToString * reader.Item("discount").ToString / 100), 2)
                discountpercent = reader.Item("discount").ToString & "%"
                price = price - discounts
            ElseIf reader.Item("discounttype").ToString = "Amount" Then
                discounts = reader.Item("discount").ToString
                discountpercent = Math.Round(Val(reader.Item("discount") / reader.Item("price").ToString * 100), 2) & "%"
                price = price - discounts
            End If


            ' 26 values for the 26 columns. They are: title, codes and uuid, the list price to two
            ' places, the discount, the percent text, and the net price in the amount column. Then
            ' come location, tier, unit, date window and category fields, ending with min_qty for
            ' the hidden minqty column.
            Dim row As String() = New String() {reader.Item("price_title").ToString, reader.Item("itemcode").ToString,
                                               reader.Item("mfgcode").ToString,
                reader.Item("itemuuid").ToString,
                Val(reader("price")).ToString("0.00"),
                discounts,
                discountpercent,
                price,
                reader.Item("locname").ToString,
                reader.Item("locuuid").ToString,
                reader.Item("qty").ToString,
                reader.Item("qtyto").ToString,
                reader.Item("unituuid").ToString,
                reader.Item("unitname").ToString,
                     reader.Item("effective_fr").ToString,
                     reader.Item("effective_to").ToString,
                     reader.Item("priceuuid").ToString(),
                     reader.Item("allcategory").ToString(), reader.Item("category_desc").ToString(),
                      reader.Item("time_from").ToString(),
                     reader.Item("time_to").ToString(),
                     reader.Item("categoryuuid").ToString(),
                     reader.Item("inv_imagepath").ToString(),
                     reader.Item("itemdesc").ToString(),
                    reader.Item("nickname").ToString(),
                    reader.Item("min_qty").ToString()
}
            dgMultipleMfgCode.Rows.Add(row)

        End While
        reader.Close()
        cmd.Connection.Close()

        ' layoutItem fixes the widths. Switching price_title to AllCells after filling lets the
        ' title column widen to fit the titles just loaded.
        dgMultipleMfgCode.Columns("price_title").AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells

    End Sub

    ''' <summary>
    ''' Builds the same grid as populateMultipleItemViaItemUUID, but finds the item by a
    ''' case-insensitive itemcode match and uses no quantity-tier join. Only rows with min_qty 0 or
    ''' null are listed.
    ''' </summary>
    Public Sub populateMultipleItemViaItemName(itemName As String)
        Dim cmd As SqlCommand
        cmd = getCmd()

        Dim seldate As String = ""
        ' Same membership-category lookup and seldate filter as in
        ' populateMultipleItemViaItemUUID, with the same failure when no customer row matches.
        If custuuid <> "" Then
            Dim membership_category_uuid As String
            cmd.Connection.Open()
            cmd.CommandText = "select COALESCE(membership_category_uuid,'') from customer where customeruuid=@custuuid"
            cmd.Parameters.AddWithValue("@custuuid", custuuid)
            membership_category_uuid = cmd.ExecuteScalar.ToString
            cmd.Parameters.Clear()
            cmd.Connection.Close()
            Dim isValidMember As Boolean = True
            If WELSALIXAdmin3x.varDisableMembershipPriceExpiredCust Then
                Dim contact_cls As New Contacts(WELSALIX3x, WELSALIX3x.companyid, WELSALIXAdmin3x.varAPIKey, WELSALIX3x.branchid, WELSALIXAdmin3x.varCurrency, sqlceloc, sqlServerloc)
                isValidMember = contact_cls.isMember(custuuid)

            End If
            If membership_category_uuid <> "" And isValidMember Then
                seldate = " and (itemprice.membership_category_uuid='" & membership_category_uuid & "' or itemprice.allcategory=1)"
            Else
                seldate = " and ((itemprice.membership_category_uuid='' or itemprice.membership_category_uuid is null) or itemprice.allcategory = '1')"
            End If
        Else
            seldate = " and ((itemprice.membership_category_uuid='' or itemprice.membership_category_uuid is null) or itemprice.allcategory = '1')"
        End If

        dgMultipleMfgCode.Name = "dgMultipleMfgCode"


        With cmd
            .CommandText = "Select i.itemcode,i.mfgcode, i.itemuuid,itemprice.price,L.locname,itemprice.locuuid,itemprice.qty,qtyto,unit.unituuid,unit.unitname,itemprice.price_title " & _
                " From inventoryitem i Left Join itemprice On i.itemuuid = itemprice.itemuuid Left Join inventorylocation L On itemprice.locuuid = L.locuuid Left Join unit on unit.unituuid=itemprice.selling_unit Where Upper(i.itemcode)=Upper('" & itemName & "')" & " And i.companyid = " & WELSALIX3x.companyid & " And (itemprice.locuuid = '" & WELSALIX3x.locuuid & "' or itemprice.allbranch=1) order by i.itemcode"
        End With

        Dim thisDOW As String = pos_cls.returnEnumeratedWeek(Date.Now.DayOfWeek.ToString).ToString

        With cmd
            ' This query differs from the ItemUUID one in three ways: it has no tier join, it
            ' allows only min_qty 0 or null, and its time-of-day alternative requires time_from,
            ' not time_to, to be set. The SELECT has no min_qty column, which is why the row below
            ' has 25 values.
            .CommandText = "Select i.itemcode,i.mfgcode, i.itemuuid,itemprice.price,L.locname,itemprice.locuuid,itemprice.qty,qtyto,unit.unituuid,unit.unitname,itemprice.price_title " & _
                  " , CONVERT(nvarchar(50), COALESCE(itemprice.effective_fr,'" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "'), 20) as effective_fr" & _
                  " , CONVERT(nvarchar(50), COALESCE(itemprice.effective_to,'" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "'), 20) as effective_to " & _
                  ", itemprice.priceuuid , itemprice.allcategory, cat.category_desc,itemprice.discount,itemprice.discounttype, " & _
                " CONVERT(nvarchar(50), COALESCE(itemprice.time_from,'" & Date.Now.ToString("HH:mm:ss") & "'), 108) as time_from, " & vbCrLf & _
                " CONVERT(nvarchar(50), COALESCE(itemprice.time_to,'" & Date.Now.ToString("HH:mm:ss") & "'), 108) as time_to, " & vbCrLf & _
          "i.categoryuuid, coalesce(inv_imagepath, '') as inv_imagepath, i.itemdesc, i.nickname" & _
            " From inventoryitem i Left Join itemprice On i.itemuuid = itemprice.itemuuid Left Join inventorylocation L On itemprice.locuuid = L.locuuid Left Join unit On unit.unituuid = itemprice.selling_unit Left Join membership_category cat On itemprice.membership_category_uuid =cat.membership_category_uuid " & _
           "Where Upper(i.itemcode)=Upper('" & itemName & "')" & _
            " And i.companyid = " & WELSALIX3x.companyid & " And (itemprice.locuuid = '" & WELSALIX3x.locuuid & "' or itemprice.allbranch=1)  and ( CONVERT(nvarchar(50), COALESCE(itemprice.effective_fr,'" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "'), 20)<= '" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "' and CONVERT(nvarchar(50), COALESCE(itemprice.effective_to,'" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "'), 20) >='" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "' or (itemprice.effective_fr is null or itemprice.effective_fr = '' or DATEPART(year, itemprice.effective_fr) < '2010') or  (CONVERT(nvarchar(50), COALESCE(itemprice.time_from,'" & Date.Now.ToString("HH:mm:ss") & "'), 108)<= '" & Date.Now.ToString("HH:mm:ss") & "' and  CONVERT(nvarchar(50), COALESCE(itemprice.time_to,'" & Date.Now.ToString("HH:mm:ss") & "'), 108) >='" & Date.Now.ToString("HH:mm:ss") & "') and itemprice.time_from is not null) and  (itemprice.offline <> 3 or itemprice.offline is null) and (min_qty = 0 or min_qty is null) and (effective_weekdays is null or effective_weekdays = '' or effective_weekdays like '%" & thisDOW & "%') " & seldate & " order by i.itemcode"

            cmd.Connection.Open()
            cmd.CommandText = tsql_mysql.t_my_select(cmd.CommandText)
        End With
        Dim reader As SqlDataReader
        Dim price As String
        reader = cmd.ExecuteReader()
        ' Clears the grid just before rows are added; the row array follows the column order set
        ' in layoutItem.
        layoutItem()
        While reader.Read()
            Dim discounts As String = "0"
            Dim discountpercent As String = "0%"
            price = reader.Item("price").ToString

            If reader.Item("discounttype").ToString = "Percentage" Then
                discounts = Math.Round(Val(reader.Item("price").ToString * reader.Item("discount").ToString / 100), 2)
                discountpercent = reader.Item("discount").ToString & "%"
                price = price - discounts
            ElseIf reader.Item("discounttype").ToString = "Amount" Then
                discounts = reader.Item("discount").ToString
                discountpercent = Math.Round(Val(reader.Item("discount") / reader.Item("price").ToString * 100), 2) & "%"
                price = price - discounts
            End If

            ' 25 values, so the trailing minqty cell stays empty for rows found by item code.
            Dim row As String() = New String() {reader.Item("price_title").ToString, reader.Item("itemcode").ToString,
                                             reader.Item("mfgcode").ToString,
                reader.Item("itemuuid").ToString,
                Val(reader("price")).ToString("0.00"),
                discounts,
                discountpercent,
                price,
                reader.Item("locname").ToString,
                reader.Item("locuuid").ToString,
                reader.Item("qty").ToString,
                reader.Item("qtyto").ToString,
                reader.Item("unituuid").ToString,
                reader.Item("unitname").ToString,
                     reader.Item("effective_fr").ToString,
                     reader.Item("effective_to").ToString,
                     reader.Item("priceuuid").ToString(),
                     reader.Item("allcategory").ToString(), reader.Item("category_desc").ToString(),
                     reader.Item("time_from").ToString(),
                     reader.Item("time_to").ToString(),
                     reader.Item("categoryuuid").ToString(),
                     reader.Item("inv_imagepath").ToString(),
                     reader.Item("itemdesc").ToString(),
                    reader.Item("nickname").ToString()
}
            dgMultipleMfgCode.Rows.Add(row)

        End While
        reader.Close()
        cmd.Connection.Close()

        dgMultipleMfgCode.Columns("price_title").AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells

    End Sub
    ''' <summary>
    ''' Resolves the manufacturer code to an item uuid with inventory3x_cls.getItemUUIDviaMfgCode
    ''' and reuses the uuid path, so the tier and membership filtering are the same.
    ''' </summary>
    Public Sub populateMultipleItemViaMfgCode(mfgcode As String)
        Dim itemuuid As String = inventory3x_cls.getItemUUIDviaMfgCode(mfgcode)
        populateMultipleItemViaItemUUID(itemuuid)
    End Sub
    ''' <summary>
    ''' Drops all rows and columns and recreates the 26 columns that both populate methods fill by
    ''' position. The column names are the keys other methods read: itemuuid and priceuuid in
    ''' dgItem_CellClick, and row 0 values in populateCustomerItemPurchaseHistory. Any exception
    ''' while building is caught and ignored, which can leave a partial set of columns.
    ''' </summary>
    Private Sub layoutItem()
        Try
            dgMultipleMfgCode.Rows.Clear()
            dgMultipleMfgCode.Columns.Clear()
            dgMultipleMfgCode.Columns.Add("price_title", "price_title")
            dgMultipleMfgCode.Columns("price_title").HeaderText = "Title"
            dgMultipleMfgCode.Columns("price_title").Width = 50
            dgMultipleMfgCode.Columns("price_title").ReadOnly = True
            dgMultipleMfgCode.Columns("price_title").DefaultCellStyle.WrapMode = DataGridViewTriState.True

            dgMultipleMfgCode.Columns.Add("itemcode", "itemcode")
            dgMultipleMfgCode.Columns("itemcode").HeaderText = "ItemCode"
            dgMultipleMfgCode.Columns("itemcode").Width = 100
            dgMultipleMfgCode.Columns("itemcode").ReadOnly = True
            dgMultipleMfgCode.Columns("itemcode").DefaultCellStyle.WrapMode = DataGridViewTriState.True


            dgMultipleMfgCode.Columns.Add("mfgcode", "mfgcode")
            dgMultipleMfgCode.Columns("mfgcode").HeaderText = "MfgCode"
            dgMultipleMfgCode.Columns("mfgcode").Width = 50
            dgMultipleMfgCode.Columns("mfgcode").ReadOnly = True
            dgMultipleMfgCode.Columns("mfgcode").Visible = True
            dgMultipleMfgCode.Columns("mfgcode").DefaultCellStyle.WrapMode = DataGridViewTriState.True

            dgMultipleMfgCode.Columns.Add("itemuuid", "itemuuid")
            dgMultipleMfgCode.Columns("itemuuid").HeaderText = "Itemuuid"
            ' itemuuid, locuuid, unituuid, priceuuid and the last four columns are hidden. They
            ' carry identifiers that are read back rather than shown.
            dgMultipleMfgCode.Columns("itemuuid").Width = 0
            dgMultipleMfgCode.Columns("itemuuid").ReadOnly = True
            dgMultipleMfgCode.Columns("itemuuid").Visible = False

            dgMultipleMfgCode.Columns.Add("price", "price")
            dgMultipleMfgCode.Columns("price").HeaderText = "Price"
            dgMultipleMfgCode.Columns("price").Width = 60
            dgMultipleMfgCode.Columns("price").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            ' The 0.00 format applies to numeric cell values; the row arrays add text, which is
            ' shown as given.
            dgMultipleMfgCode.Columns("price").DefaultCellStyle.Format = "0.00"

            dgMultipleMfgCode.Columns("price").ReadOnly = True
            dgMultipleMfgCode.Columns("price").Visible = True

            dgMultipleMfgCode.Columns.Add("discount", "discount")
            dgMultipleMfgCode.Columns("discount").HeaderText = "Discount"
            dgMultipleMfgCode.Columns("discount").Width = 50
            dgMultipleMfgCode.Columns("discount").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            dgMultipleMfgCode.Columns("discount").DefaultCellStyle.Format = "0.00"

            dgMultipleMfgCode.Columns("discount").ReadOnly = True
            dgMultipleMfgCode.Columns("discount").Visible = True

            dgMultipleMfgCode.Columns.Add("discount_percent", "discount_percent")
            dgMultipleMfgCode.Columns("discount_percent").HeaderText = "%"
            dgMultipleMfgCode.Columns("discount_percent").Width = 50
            dgMultipleMfgCode.Columns("discount_percent").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            dgMultipleMfgCode.Columns("discount_percent").DefaultCellStyle.Format = "0.00"

            dgMultipleMfgCode.Columns("discount_percent").ReadOnly = True
            dgMultipleMfgCode.Columns("discount_percent").Visible = True

            dgMultipleMfgCode.Columns.Add("amount", "amount")
            dgMultipleMfgCode.Columns("amount").HeaderText = "Amount"
            dgMultipleMfgCode.Columns("amount").Width = 60
            dgMultipleMfgCode.Columns("amount").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            dgMultipleMfgCode.Columns("amount").DefaultCellStyle.Format = "0.00"

            dgMultipleMfgCode.Columns("amount").ReadOnly = True
            dgMultipleMfgCode.Columns("amount").Visible = True

            dgMultipleMfgCode.Columns.Add("locname", "locname")
            dgMultipleMfgCode.Columns("locname").HeaderText = "LocName"
            dgMultipleMfgCode.Columns("locname").Width = 70

            dgMultipleMfgCode.Columns("locname").ReadOnly = True
            dgMultipleMfgCode.Columns("locname").Visible = True
            dgMultipleMfgCode.Columns("locname").DefaultCellStyle.WrapMode = DataGridViewTriState.True

            dgMultipleMfgCode.Columns.Add("locuuid", "locuuid")
            dgMultipleMfgCode.Columns("locuuid").HeaderText = "Locuuid"
            dgMultipleMfgCode.Columns("locuuid").Width = 100
            dgMultipleMfgCode.Columns("locuuid").ReadOnly = True
            dgMultipleMfgCode.Columns("locuuid").Visible = False

            dgMultipleMfgCode.Columns.Add("qty", "qty")
            dgMultipleMfgCode.Columns("qty").HeaderText = "QTY"
            dgMultipleMfgCode.Columns("qty").Width = 40
            dgMultipleMfgCode.Columns("qty").ReadOnly = True
            dgMultipleMfgCode.Columns("qty").Visible = True

            dgMultipleMfgCode.Columns.Add("qtyto", "qtyto")
            dgMultipleMfgCode.Columns("qtyto").HeaderText = "QTYTO"
            dgMultipleMfgCode.Columns("qtyto").Width = 40
            dgMultipleMfgCode.Columns("qtyto").ReadOnly = True
            dgMultipleMfgCode.Columns("qtyto").Visible = True

            dgMultipleMfgCode.Columns.Add("unituuid", "unituuid")
            dgMultipleMfgCode.Columns("unituuid").HeaderText = "Unituuid"
            dgMultipleMfgCode.Columns("unituuid").Width = 50
            dgMultipleMfgCode.Columns("unituuid").ReadOnly = True
            dgMultipleMfgCode.Columns("unituuid").Visible = False

            dgMultipleMfgCode.Columns.Add("unitname", "unitname")
            dgMultipleMfgCode.Columns("unitname").HeaderText = "Unit"
            dgMultipleMfgCode.Columns("unitname").Width = 50
            dgMultipleMfgCode.Columns("unitname").ReadOnly = True
            dgMultipleMfgCode.Columns("unitname").Visible = True

            dgMultipleMfgCode.Columns.Add("effective_fr", "effective_fr")
            dgMultipleMfgCode.Columns("effective_fr").HeaderText = "Date From"
            dgMultipleMfgCode.Columns("effective_fr").Width = 110
            dgMultipleMfgCode.Columns("effective_fr").ReadOnly = True
            dgMultipleMfgCode.Columns("effective_fr").Visible = True

            dgMultipleMfgCode.Columns.Add("effective_to", "effective_to")
            dgMultipleMfgCode.Columns("effective_to").HeaderText = "Date To"
            dgMultipleMfgCode.Columns("effective_to").Width = 110
            dgMultipleMfgCode.Columns("effective_to").ReadOnly = True
            dgMultipleMfgCode.Columns("effective_to").Visible = True

            dgMultipleMfgCode.Columns.Add("priceuuid", "priceuuid")
            dgMultipleMfgCode.Columns("priceuuid").HeaderText = "priceuuid"
            dgMultipleMfgCode.Columns("priceuuid").Width = 100
            dgMultipleMfgCode.Columns("priceuuid").ReadOnly = True
            dgMultipleMfgCode.Columns("priceuuid").Visible = False

            ' The column name allCat differs from its header text, and lookups must use the name.
            dgMultipleMfgCode.Columns.Add("allCat", "all Cat")
            dgMultipleMfgCode.Columns("allCat").HeaderText = "All Cat"
            dgMultipleMfgCode.Columns("allCat").Width = 40
            dgMultipleMfgCode.Columns("allCat").ReadOnly = True
            dgMultipleMfgCode.Columns("allCat").Visible = True

            ' "Mem. Cat" is both the name and the text, so lookups must include the dot and the
            ' space.
            dgMultipleMfgCode.Columns.Add("Mem. Cat", "Mem. Cat")
            dgMultipleMfgCode.Columns("Mem. Cat").HeaderText = "Mem Cat"
            dgMultipleMfgCode.Columns("Mem. Cat").Width = 75
            dgMultipleMfgCode.Columns("Mem. Cat").ReadOnly = True
            dgMultipleMfgCode.Columns("Mem. Cat").Visible = True

            dgMultipleMfgCode.Columns.Add("time_from", "time_from")
            dgMultipleMfgCode.Columns("time_from").HeaderText = "Time From"
            dgMultipleMfgCode.Columns("time_from").Width = 110
            dgMultipleMfgCode.Columns("time_from").ReadOnly = True
            dgMultipleMfgCode.Columns("time_from").Visible = True

            dgMultipleMfgCode.Columns.Add("time_to", "time_to")
            dgMultipleMfgCode.Columns("time_to").HeaderText = "Time To"
            dgMultipleMfgCode.Columns("time_to").Width = 110
            dgMultipleMfgCode.Columns("time_to").ReadOnly = True
            dgMultipleMfgCode.Columns("time_to").Visible = True

            dgMultipleMfgCode.Columns.Add("categoryuuid", "categoryuuid")
            dgMultipleMfgCode.Columns("categoryuuid").HeaderText = "categoryuuid"
            dgMultipleMfgCode.Columns("categoryuuid").Visible = False

            dgMultipleMfgCode.Columns.Add("inv_imagepath", "inv_imagepath")
            dgMultipleMfgCode.Columns("inv_imagepath").HeaderText = "inv_imagepath"
            dgMultipleMfgCode.Columns("inv_imagepath").Visible = False
            dgMultipleMfgCode.Columns.Add("itemdesc", "Description")
            dgMultipleMfgCode.Columns("itemdesc").HeaderText = "Description"
            dgMultipleMfgCode.Columns("itemdesc").Visible = False
            dgMultipleMfgCode.Columns.Add("nickname", "Nickname")
            dgMultipleMfgCode.Columns("nickname").HeaderText = "Nickname"
            dgMultipleMfgCode.Columns("nickname").Visible = False
            ' Filled only by populateMultipleItemViaItemUUID; rows found by item code leave it
            ' empty.
            dgMultipleMfgCode.Columns.Add("minqty", "Minqty")
            dgMultipleMfgCode.Columns("minqty").HeaderText = "Minqty"
            dgMultipleMfgCode.Columns("minqty").Visible = False


        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Runs on a mouse click and, through KeyDown, on a bound key. It uses CurrentRow, so the row
    ''' clicked or made current is the one added. It passes the row's itemuuid and priceuuid, not
    ''' its price text, to addItemByMfgCode_tbl. It then stores the returned index in rowModifiedIdx
    ''' and closes the form.
    ''' </summary>
    Private Sub dgItem_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgMultipleMfgCode.CellClick
        Dim itemuuid As String = Trim(dgMultipleMfgCode.Item("itemuuid", dgMultipleMfgCode.CurrentRow.Index).Value.ToString)
        Dim priceuuid As String = Trim(dgMultipleMfgCode.Item("priceuuid", dgMultipleMfgCode.CurrentRow.Index).Value.ToString)

        ' Requests a weight reading for the item into frmPOS4.weightMachineValue. Val turns an
        ' empty reading into 0. Clearing the field afterwards keeps a later add from reusing the
        ' same reading.
        frmPOS4.GetWeightFromWeightMachine(itemuuid)
        Dim temp As Double = Val(frmPOS4.weightMachineValue)
        frmPOS4.weightMachineValue = ""
        ' The weight read above is passed as the last argument, and the same POStbl_data used for
        ' the tier count is the table added to.
        Me.rowModifiedIdx = frmPOS4.addItemByMfgCode_tbl(POStbl_data, "", itemuuid, "", "", "", "", isSet, False, False, False, isSetMain, False, serialNo, serialNouuid, False, priceuuid, False, False, temp)
        Me.Close()
    End Sub


    Private Sub frmmultipleitem_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' With history rows, the form is 568 high at y 175 and the second table row gets height
        ' 50. Without them, the form is 296 high at y 275 and that row is collapsed to 0. In both
        ' cases the left edge matches frmPOS4.
        If countItemPurchaseHistory > 0 Then
            Me.Height = 568
            Me.Location = New Point(frmPOS4.Location.X, 175)
            ' The string "50" is converted implicitly to the Single that Height expects.
            TableLayoutPanel1.RowStyles(1).Height = "50"
        Else
            Me.Height = 296
            Me.Location = New Point(frmPOS4.Location.X, 275)
            TableLayoutPanel1.RowStyles(1).Height = 0
        End If
        ' Focus moves to the form after it is sized and placed.
        Me.Focus()
    End Sub

    ''' <summary>
    ''' Recreates the 21 history columns in the exact order populateCustomerItemPurchaseHistory
    ''' fills them. qtyto, price_title and the columns after remark are hidden, and
    ''' dgwCustPriceHistory_CellClick reads values back by these names. Exceptions are caught and
    ''' ignored.
    ''' </summary>
    Private Sub layoutPurchaseHistory()
        Try
            dgwCustPriceHistory.Rows.Clear()
            dgwCustPriceHistory.Columns.Clear()
            dgwCustPriceHistory.Columns.Add("itemcode", "itemcode")
            dgwCustPriceHistory.Columns("itemcode").HeaderText = "ItemCode"
            dgwCustPriceHistory.Columns("itemcode").Width = 100
            dgwCustPriceHistory.Columns("itemcode").ReadOnly = True
            dgwCustPriceHistory.Columns("itemcode").DefaultCellStyle.WrapMode = DataGridViewTriState.True

            dgwCustPriceHistory.Columns.Add("mfgcode", "mfgcode")
            dgwCustPriceHistory.Columns("mfgcode").HeaderText = "MfgCode"
            dgwCustPriceHistory.Columns("mfgcode").Width = 50
            dgwCustPriceHistory.Columns("mfgcode").ReadOnly = True
            dgwCustPriceHistory.Columns("mfgcode").Visible = True
            dgwCustPriceHistory.Columns("mfgcode").DefaultCellStyle.WrapMode = DataGridViewTriState.True

            dgwCustPriceHistory.Columns.Add("itemuuid", "itemuuid")
            dgwCustPriceHistory.Columns("itemuuid").HeaderText = "Itemuuid"
            dgwCustPriceHistory.Columns("itemuuid").Width = 0
            dgwCustPriceHistory.Columns("itemuuid").ReadOnly = True
            dgwCustPriceHistory.Columns("itemuuid").Visible = False

            dgwCustPriceHistory.Columns.Add("price", "price")
            dgwCustPriceHistory.Columns("price").HeaderText = "Price"
            dgwCustPriceHistory.Columns("price").Width = 60
            dgwCustPriceHistory.Columns("price").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            dgwCustPriceHistory.Columns("price").DefaultCellStyle.Format = "0.00"

            dgwCustPriceHistory.Columns("price").ReadOnly = True
            dgwCustPriceHistory.Columns("price").Visible = True

            dgwCustPriceHistory.Columns.Add("discount", "discount")
            dgwCustPriceHistory.Columns("discount").HeaderText = "Discount"
            dgwCustPriceHistory.Columns("discount").Width = 50
            dgwCustPriceHistory.Columns("discount").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            dgwCustPriceHistory.Columns("discount").DefaultCellStyle.Format = "0.00"

            dgwCustPriceHistory.Columns("discount").ReadOnly = True
            dgwCustPriceHistory.Columns("discount").Visible = True

            dgwCustPriceHistory.Columns.Add("discount_percent", "discount_percent")
            dgwCustPriceHistory.Columns("discount_percent").HeaderText = "%"
            dgwCustPriceHistory.Columns("discount_percent").Width = 50
            dgwCustPriceHistory.Columns("discount_percent").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            dgwCustPriceHistory.Columns("discount_percent").DefaultCellStyle.Format = "0.00"

            dgwCustPriceHistory.Columns("discount_percent").ReadOnly = True
            dgwCustPriceHistory.Columns("discount_percent").Visible = True

            dgwCustPriceHistory.Columns.Add("amount", "amount")
            dgwCustPriceHistory.Columns("amount").HeaderText = "Amount"
            dgwCustPriceHistory.Columns("amount").Width = 60
            dgwCustPriceHistory.Columns("amount").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            dgwCustPriceHistory.Columns("amount").DefaultCellStyle.Format = "0.00"

            dgwCustPriceHistory.Columns("amount").ReadOnly = True
            dgwCustPriceHistory.Columns("amount").Visible = True

            dgwCustPriceHistory.Columns.Add("locname", "locname")
            dgwCustPriceHistory.Columns("locname").HeaderText = "LocName"
            dgwCustPriceHistory.Columns("locname").Width = 70

            dgwCustPriceHistory.Columns("locname").ReadOnly = True
            dgwCustPriceHistory.Columns("locname").Visible = True
            dgwCustPriceHistory.Columns("locname").DefaultCellStyle.WrapMode = DataGridViewTriState.True

            dgwCustPriceHistory.Columns.Add("locuuid", "locuuid")
            dgwCustPriceHistory.Columns("locuuid").HeaderText = "Locuuid"
            dgwCustPriceHistory.Columns("locuuid").Width = 100
            dgwCustPriceHistory.Columns("locuuid").ReadOnly = True
            dgwCustPriceHistory.Columns("locuuid").Visible = False

            dgwCustPriceHistory.Columns.Add("qty", "qty")
            dgwCustPriceHistory.Columns("qty").HeaderText = "Qty"
            dgwCustPriceHistory.Columns("qty").Width = 50
            dgwCustPriceHistory.Columns("qty").ReadOnly = True
            dgwCustPriceHistory.Columns("qty").Visible = True

            dgwCustPriceHistory.Columns.Add("qtyto", "qtyto")
            dgwCustPriceHistory.Columns("qtyto").HeaderText = "QTY TO"
            dgwCustPriceHistory.Columns("qtyto").Width = 40
            dgwCustPriceHistory.Columns("qtyto").ReadOnly = True
            dgwCustPriceHistory.Columns("qtyto").Visible = False

            dgwCustPriceHistory.Columns.Add("unituuid", "unituuid")
            dgwCustPriceHistory.Columns("unituuid").HeaderText = "Unituuid"
            dgwCustPriceHistory.Columns("unituuid").Width = 50
            dgwCustPriceHistory.Columns("unituuid").ReadOnly = True
            dgwCustPriceHistory.Columns("unituuid").Visible = False

            dgwCustPriceHistory.Columns.Add("unitname", "unitname")
            dgwCustPriceHistory.Columns("unitname").HeaderText = "Unit"
            dgwCustPriceHistory.Columns("unitname").Width = 50
            dgwCustPriceHistory.Columns("unitname").ReadOnly = True
            dgwCustPriceHistory.Columns("unitname").Visible = True

            dgwCustPriceHistory.Columns.Add("price_title", "price_title")
            dgwCustPriceHistory.Columns("price_title").HeaderText = "Title"
            dgwCustPriceHistory.Columns("price_title").Width = 55
            dgwCustPriceHistory.Columns("price_title").ReadOnly = True
            dgwCustPriceHistory.Columns("price_title").Visible = False
            dgwCustPriceHistory.Columns("price_title").DefaultCellStyle.WrapMode = DataGridViewTriState.True

            ' Shows datecreation as the text the reader returns, with no formatting.
            dgwCustPriceHistory.Columns.Add("datecreation", "Purchased On")
            dgwCustPriceHistory.Columns("datecreation").HeaderText = "Purchased On"
            dgwCustPriceHistory.Columns("datecreation").Width = 200
            dgwCustPriceHistory.Columns("datecreation").ReadOnly = True
            dgwCustPriceHistory.Columns("datecreation").Visible = True

            dgwCustPriceHistory.Columns.Add("remark", "remark")
            dgwCustPriceHistory.Columns("remark").HeaderText = "Remark"
            dgwCustPriceHistory.Columns("remark").Width = 200
            dgwCustPriceHistory.Columns("remark").ReadOnly = True
            dgwCustPriceHistory.Columns("remark").Visible = True

            dgwCustPriceHistory.Columns.Add("priceuuid", "priceuuid")
            dgwCustPriceHistory.Columns("priceuuid").HeaderText = "priceuuid"
            dgwCustPriceHistory.Columns("priceuuid").Width = 100
            dgwCustPriceHistory.Columns("priceuuid").ReadOnly = True
            dgwCustPriceHistory.Columns("priceuuid").Visible = False

            dgwCustPriceHistory.Columns.Add("allCat", "all Cat")
            dgwCustPriceHistory.Columns("allCat").HeaderText = "All Cat"
            dgwCustPriceHistory.Columns("allCat").Width = 40
            dgwCustPriceHistory.Columns("allCat").ReadOnly = True
            dgwCustPriceHistory.Columns("allCat").Visible = False

            dgwCustPriceHistory.Columns.Add("Mem. Cat", "Mem. Cat")
            dgwCustPriceHistory.Columns("Mem. Cat").HeaderText = "Mem Cat"
            dgwCustPriceHistory.Columns("Mem. Cat").Width = 75
            dgwCustPriceHistory.Columns("Mem. Cat").ReadOnly = True
            dgwCustPriceHistory.Columns("Mem. Cat").Visible = False

            dgwCustPriceHistory.Columns.Add("time_from", "time_from")
            dgwCustPriceHistory.Columns("time_from").HeaderText = "Time From"
            dgwCustPriceHistory.Columns("time_from").Width = 110
            dgwCustPriceHistory.Columns("time_from").ReadOnly = True
            dgwCustPriceHistory.Columns("time_from").Visible = False

            dgwCustPriceHistory.Columns.Add("time_to", "time_to")
            dgwCustPriceHistory.Columns("time_to").HeaderText = "Time To"
            dgwCustPriceHistory.Columns("time_to").Width = 110
            dgwCustPriceHistory.Columns("time_to").ReadOnly = True
            dgwCustPriceHistory.Columns("time_to").Visible = False
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Fills dgwCustPriceHistory with this customer's recent purchases of the item, shaped like the
    ''' price grid so the same kind of add can be made from them. It must run after
    ''' dgMultipleMfgCode holds at least one row, because it compares against row 0 and copies from
    ''' it. The grid lookup throws if there are no rows, and the exception is not caught here.
    ''' </summary>
    Public Sub populateCustomerItemPurchaseHistory(customeruuid As String, itemuuid As String)
        Dim cmd As SqlCommand = getCmd()
        Dim sql As String
        Dim reader As SqlDataReader
        cmd.Connection.Open()
        ' Takes the 10 newest lines for this item and customer from sales not marked void, newest
        ' first. Dividing discount by itemqty gives a per-unit discount.
        sql = "select top(10) pd.price, pd.datecreation, (pd.discount/pd.itemqty) as discount, pd.remark, i.itemcode, pd.itemcode as dtlitemcode, pd.itemqty from pos p left join posdetail pd on pd.posuuid = p.posuuid left join inventoryitem i on i.itemuuid = pd.itemuuid where pd.itemuuid = '" & itemuuid & "' and p.customeruuid = '" & customeruuid & "' and (p.void != 1 or p.void is null) order by datecreation desc"


        ' The SQL text passes through tsql_mysql.t_my_select before it is assigned to the command.
        sql = tsql_mysql.t_my_select(sql)

        cmd.CommandText = sql
        reader = cmd.ExecuteReader
        ' The history grid is cleared and laid out only after the reader is open, so a failed
        ' query leaves the previous grid contents untouched.
        layoutPurchaseHistory()
        While reader.Read
            Dim itemCode As String
            itemCode = reader.Item("itemcode").ToString
            ' A detail line's own itemcode overrides the inventory code when present.
            If reader.Item("dtlitemcode").ToString <> "" Then
                itemCode = reader.Item("dtlitemcode").ToString
            End If


            ' Lines whose code differs from row 0 of dgMultipleMfgCode are skipped, so fewer than
            ' 10 rows can appear.
            If dgMultipleMfgCode.Item("itemcode", 0).Value <> itemCode Then
                Continue While
            End If

            ' Location, unit, title and priceuuid are copied from row 0 of the item grid, not from
            ' the past sale. Example: price 10.00, per-unit discount 1.50 and itemqty 3 give
            ' percent 15, shown as "15%", and amount 30.00, since amount is price times itemqty
            ' with no discount taken off. Qty is 3, qtyto is 0, and the four trailing hidden cells
            ' are empty.
            Dim row As String() = {
                itemCode,
                dgMultipleMfgCode.Item("mfgcode", 0).Value,
                dgMultipleMfgCode.Item("itemuuid", 0).Value,
                Val(reader.Item("price")).ToString("0.00"),
                Val(reader.Item("discount")).ToString("0.00"),
            If(Val(reader.Item("price")) <> 0, CDbl(Val(reader.Item("discount")).ToString("0.00")) / CDbl(Val(reader.Item("price")).ToString("0.00")) * 100, "0") & "%",
                (Val(reader.Item("price").ToString) * Val(reader.Item("itemqty").ToString)).ToString("0.00"),
            dgMultipleMfgCode.Item("locname", 0).Value,
            dgMultipleMfgCode.Item("locuuid", 0).Value,
            reader.Item("itemqty").ToString,
            0,
            dgMultipleMfgCode.Item("unituuid", 0).Value,
            dgMultipleMfgCode.Item("unitname", 0).Value,
            dgMultipleMfgCode.Item("price_title", 0).Value,
            reader.Item("datecreation").ToString,
            reader.Item("remark").ToString,
                     dgMultipleMfgCode.Item("priceuuid", 0).Value, "", "", "", ""
            }
            dgwCustPriceHistory.Rows.Add(row)

        End While

        reader.Close()
        cmd.Connection.Close()
    End Sub


    ''' <summary>
    ''' Re-adds a past purchase using the selected history row. It checks stock, shows the item and
    ''' price on the customer displays, and adds the item to frmPOS4.POStbl, not POStbl_data, with
    ''' that row's qty, unit price and per-unit discount. It then opens option or service dialogs as
    ''' the item tag requires. Each path that returns normally closes the form.
    ''' </summary>
    Private Sub dgwCustPriceHistory_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgwCustPriceHistory.CellClick
        Dim itemcode As String = Trim(dgwCustPriceHistory.Item("itemcode", dgwCustPriceHistory.CurrentRow.Index).Value.ToString)
        Dim itemuuid As String = Trim(dgwCustPriceHistory.Item("itemuuid", dgwCustPriceHistory.CurrentRow.Index).Value.ToString)
        Dim locuuid As String = Trim(dgwCustPriceHistory.Item("locuuid", dgwCustPriceHistory.CurrentRow.Index).Value.ToString)
        Dim unituuid As String = Trim(dgwCustPriceHistory.Item("unituuid", dgwCustPriceHistory.CurrentRow.Index).Value.ToString)
        Dim priceuuid As String = Trim(dgwCustPriceHistory.Item("priceuuid", dgwCustPriceHistory.CurrentRow.Index).Value.ToString)
        Dim discount As String = Trim(dgwCustPriceHistory.Item("discount", dgwCustPriceHistory.CurrentRow.Index).Value.ToString)
        Dim discount_percent As String = Trim(dgwCustPriceHistory.Item("discount_percent", dgwCustPriceHistory.CurrentRow.Index).Value.ToString)
        ' Val followed by the implicit conversion to Integer rounds a fractional quantity; for
        ' example, 2.5 becomes 2 under banker's rounding.
        Dim qty As Integer = Val(dgwCustPriceHistory.Item("qty", dgwCustPriceHistory.CurrentRow.Index).Value)
        Dim custuuid As String = ""
        If frmPOS4.btnCustomer.Tag.ToString <> "" Then
            custuuid = frmPOS4.btnCustomer.Tag.ToString
        End If

        ' An empty itemuuid skips straight to closing the form with nothing added.
        If itemuuid <> "" Then
            Dim tag As item_tag = invItem_dll.getItemTag(itemuuid, False, "", False, "")
            ' When physicalcheckstock returns False, the click ends here: the form closes without
            ' adding anything.
            If frmPOS4.physicalcheckstock(itemuuid, tag.physicalcheck, frmPOS4.itemArr2, frmPOS4.tempitemArr, frmPOS4.k, qty, 0) = False Then
                Me.Close()
                Return
            End If
            Dim price As Double = Val(Trim(dgwCustPriceHistory.Item("price", dgwCustPriceHistory.CurrentRow.Index).Value))
            Dim price_title As String = dgwCustPriceHistory.Item("price_title", dgwCustPriceHistory.CurrentRow.Index).Value.ToString
            ' The display text is the currency setting, a space and the two-place price; for
            ' example, a price of 12.5 shows as the currency followed by "12.50".
            Dim foramtprice As String = price.ToString("0.00")
            foramtprice = WELSALIXAdmin3x.varCurrency & " " & foramtprice
            pos_cls.sendToDisplay1(itemcode, foramtprice)
            ' The second display is written only when its serial port is already open. It is
            ' cleared first, then the item code and the price are written.
            If frmPOS4.SerialPortDisplay2.IsOpen Then
                pos_cls.clearStandDisplay2(frmPOS4.SerialPortDisplay2)
                frmPOS4.SerialPortDisplay2.Write(pos_cls.stringStandDisplay2(itemcode))
                frmPOS4.SerialPortDisplay2.Write(pos_cls.stringStandDisplay2(foramtprice))
            End If

            ' The line total passed is unit price times qty; for example, 12.50 times 3 gives
            ' "37.50". The percent text has its % removed, so only the number is passed.
            Dim valid As Boolean = frmPOS4.additemtopos_tbl(frmPOS4.POStbl, frmPOS4.btnCustomer.Tag.ToString, itemuuid, (price * qty).ToString("0.00"), itemcode, locuuid, unituuid, priceuuid, tag, serialNo, serialNouuid, qty, discount, discount_percent.Replace("%", ""), price_title, isSet, False, False, True, True, isSetMain, "", "", "", "", False)
            If valid Then

                ' Option selection opens only for items with group options, and only when
                ' varItemOptionsManual is off. It targets the row focused in frmPOS4.gvPOS, using
                ' its Option and optionuuid columns.
                If tag.isGroupOption > 0 And Not WELSALIXAdmin3x.varItemOptionsManual Then
                    With frmOption3x
                        #Disable Warning BC42016 ' Conversion from 'Integer' to 'Long' is implicit.
                        .currentCellcol = frmPOS4.gvPOS.Columns("Option").ColumnHandle
                        .currentCellrow = frmPOS4.gvPOS.FocusedRowHandle
                        .optionuuid_Cellcol = frmPOS4.gvPOS.Columns("optionuuid").ColumnHandle
                        .optionuuid_Cellrow = frmPOS4.gvPOS.FocusedRowHandle
                        #Enable Warning BC42016 ' Conversion from 'Integer' to 'Long' is implicit.
                        .selectMode = True
                        .optionsLimit = tag.options_limit
                        Dim rowv As DataRow = frmPOS4.gvPOS.GetFocusedDataRow
                        Dim itemuuidoption As String = rowv("itemuuid")

                        .lblItemName.Text = rowv("item")
                        .currentOptionUUID = rowv("optionuuid")
                        .currentItemUUID = itemuuidoption
                        .Location = New Point(Me.Location.X, 200)
                        ' Stored option uuids are joined with |~|. Wrapping the whole string in
                        ' quotes and replacing each separator with ',' turns "a|~|b" into
                        ' "'a','b'" for loadOption.
                        Dim opuuid As String = rowv("optionuuid").ToString
                        opuuid = "'" + opuuid + "'"
                        opuuid = Replace(opuuid, "|~|", "','")
                        .loadOption(itemuuidoption, opuuid, "")
                        .loadSelectedOption(rowv("optionuuid"))
                        .ShowDialog()
                    End With
                End If

                ' must_service_by 1 opens the service-by dialog for the focused gvPOS row, passing
                ' the item uuid and marking the source as POS.
                If tag.must_service_by = 1 Then

                    With frmServiceBy3x
                        .Location = New Point(frmPOS4.Location.X, 200)
                        frmServiceBy3x.currentSrvcUNrow = frmPOS4.gvPOS.FocusedRowHandle
                        Dim rowv As DataRow = frmPOS4.gvPOS.GetFocusedDataRow
                        frmServiceBy3x.currentSrvcUNcol = rowv("Serv")
                        frmServiceBy3x.currentSrvcIDrow = frmPOS4.gvPOS.FocusedRowHandle
                        frmServiceBy3x.sel_itemuuid = itemuuid
                        frmServiceBy3x.source = frmServiceBy3x.fromFrom.pos
                        .ShowDialog()
                    End With
                End If
            End If

            ' Runs whether or not the add succeeded, as long as the stock check passed.
            If tag.isRecurrItem_for_this_priceuuid Then
                frmPOS4.pos_btnItemInfoClick()
            End If

        End If

        Me.Close()
    End Sub

    ''' <summary>
    ''' Collapses the history row the same way the Shown handler does when there is no history. It
    ''' then turns off varCustomerPriceHistory and saves the settings with saveSetting_Adhoc.
    ''' </summary>
    Private Sub tsDoNotShow_Click(sender As Object, e As EventArgs) Handles tsDoNotShow.Click
        Me.Height = 296
        Me.Location = New Point(frmPOS4.Location.X, 275)
        TableLayoutPanel1.RowStyles(1).Height = 0
        WELSALIXAdmin3x.varCustomerPriceHistory = False
        WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
    End Sub
End Class
