' Lists item price rows from SQL Server, filtered by item code text and by a category together
' with all its descendant categories, and shows them in the grid one page at a time. searchPrice
' fills dtSource, resetPage derives the page count from the page-size box, and LoadPage copies one
' slice into a cloned table for the grid. recNo is a shared cursor: LoadPage advances it to the
' end of the slice it shows, and the navigation buttons set it or rely on it before calling
' LoadPage. The bulk update builds SET and WHERE fragments from the checked options and the grid
' selection, then requeries.
Imports System.Data.SqlClient

Public Class frmItemPrice
    Dim da As SqlServerCe.SqlCeDataAdapter
    Dim ds As DataSet
    Dim dtSource As DataTable

    Dim PageCount As Integer
    Dim maxRec As Integer
    Dim pageSize As Integer
    Dim currentPage As Integer
    Dim recNo As Integer

    Private Sub btnNext_Click(sender As Object, e As EventArgs) Handles btnNext.Click
        If Not CheckFillButton() Then
            Return
        End If
        ' CheckFillButton has already tested this, so the message here does not show while that
        ' check stays in place.
        If pageSize = 0 Then
            MessageBox.Show("Set the Page Size, and then click the ""Fill Grid"" button!")
            Return
        End If
        currentPage += 1
        ' recNo already points past the slice on screen, so moving forward needs no recalculation,
        ' and LoadPage continues from it.
        If currentPage > PageCount Then
            currentPage = PageCount
            ' recNo equal to maxRec means the final rows are already displayed.
            If recNo = maxRec Then
                MessageBox.Show("You are at the Last Page!")
                Return
            End If
        End If
        LoadPage()
    End Sub

    Private Sub btnPrevious_Click(sender As Object, e As EventArgs) Handles btnPrevious.Click
        If Not CheckFillButton() Then
            Return
        End If
        If currentPage = PageCount Then
            ' LoadPage left recNo at the end of the current slice, so it must be moved back before
            ' a page can be reloaded.
            recNo = pageSize * (currentPage - 2)
        End If
        currentPage -= 1
        If currentPage < 1 Then
            MessageBox.Show("You are at the First Page!")
            currentPage = 1
            Return
        End If
        ' Rebuilt from the new page number, for example page 2 of size 50 starts at row 50.
        recNo = pageSize * (currentPage - 1)
        LoadPage()
    End Sub

    ''' <summary>
    ''' Copies rows recNo through rowCount - 1 into a table with dtSource's schema and binds it to
    ''' the grid, so the grid only ever holds one page.
    ''' </summary>
    Private Sub LoadPage()
        Dim dtTarget As DataTable = dtSource.Clone()
        Dim rowCount As Integer

        ' Worked example with 120 rows and size 50: page 2 gives rowCount 100 and copies rows 50
        ' to 99, while page 3 (the last) gives rowCount maxRec = 120 and copies rows 100 to 119.
        If currentPage >= PageCount Then
            rowCount = maxRec
        Else
            rowCount = pageSize * currentPage
        End If
        Dim i As Integer
        For i = recNo To rowCount - 1
            dtTarget.ImportRow(dtSource.Rows(i))
            ' Advancing recNo here is what lets btnNext continue from the end of this slice.
            recNo += 1
        Next
        Me.dgwPrice.DataSource = dtTarget
        ' The uuid columns stay in the bound table because btnUpdate reads them from the grid to
        ' build its filters.
        Me.dgwPrice.Columns("priceuuid").Visible = False
        Me.dgwPrice.Columns("itemuuid").Visible = False
        DisplayPageInfo()

    End Sub

    Private Sub btnFirstPage_Click(sender As Object, e As EventArgs) Handles btnFirstPage.Click
        If Not CheckFillButton() Then
            Return
        End If
        If currentPage = 1 Then
            MessageBox.Show("You are at the First Page!")
            Return
        End If
        currentPage = 1
        recNo = 0
        LoadPage()

    End Sub

    Private Sub btnLastPage_Click(sender As Object, e As EventArgs) Handles btnLastPage.Click
        If Not CheckFillButton() Then
            Return
        End If
        ' Uses the cursor rather than the page number, since recNo reaches maxRec only once the
        ' last slice has been loaded.
        If recNo = maxRec Then
            MessageBox.Show("You are at the Last Page!")
            Return
        End If
        currentPage = PageCount
        ' Points the cursor at the first row of the last page, for example 50 * (3 - 1) = 100.
        recNo = pageSize * (currentPage - 1)
        LoadPage()
    End Sub

    Private Sub DisplayPageInfo()
        txtDisplayPageNo.Text = "Page " & currentPage.ToString & "/ " & PageCount.ToString

    End Sub

    Private Sub btnFillGrid_Click(sender As Object, e As EventArgs) Handles btnFillGrid.Click
        ' searchPrice already resets to page 1 and loads it; the following calls load page 1 again
        ' from the same dtSource.
        Call searchPrice()

        resetPage()

        LoadPage()
    End Sub

    Private Function CheckFillButton() As Boolean
        If pageSize = 0 Then
            MessageBox.Show("Set the Page Size, and then click the ""Fill Grid"" button!")
            Return False
        End If
        Return True
    End Function

    Private Sub frmItemPrice_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        Dim invForm As New clsInvForm(sqlceloc)
        Call invForm.populateCategoryRecurr(cboFilterCategory)
        Call invForm.populateMemberCat(cboMemCategory)

        ' Sets the initial page size before the first query, because resetPage converts this text
        ' with CInt.
        cboPageSize.Text = 50
        Call searchPrice()
    End Sub

    Private Sub searchPrice()
        Dim itemsQ As String = ""
        Dim categoryFilter As String = ""
        Dim catList As ArrayList
        Dim catQ As String
        Dim queryString As String
        Dim rdSQLComm As SqlCommand
        Dim rdSQLDR As SqlDataReader
        Dim myAdp As SqlDataAdapter

        ' Single quotes in the filter text are doubled. Rows with offline '3' are excluded, and so
        ' are the two item uuids held by pos_cls.
        itemsQ &= " where i.itemcode like '%" & txtFilterItemName.Text.Replace("'", "''") & "%' and (ip.offline <> '3' or ip.offline is null)  " & _
        " and i.itemuuid <> " & SqlLiteral(pos_cls.dic_redemption_item) & "  and i.itemuuid <> " & SqlLiteral(pos_cls.dic_prepaid_item) & " "


        catList = New ArrayList

        ' With no category chosen, catList stays empty and no category condition is added.
        If cboFilterCategory.SelectedValue <> "" Then
            catList.Add(SqlLiteral(cboFilterCategory.SelectedValue))
        End If

        'loop to get through all category
        For x As Integer = 0 To 99999
            If x > catList.Count - 1 Then
                Exit For
            End If

            rdSQLComm = getCmd()
            rdSQLComm.Connection.Open()

            'Get all child category (recurrsive loop)
            catQ = "Select categoryuuid from itemcategory ic where parent_catuuid = " & catList.Item(x)
            rdSQLComm.CommandText = catQ
            rdSQLDR = rdSQLComm.ExecuteReader
            Do While rdSQLDR.Read
                ' Entries are stored in quoted form, so the duplicate test compares quoted
                ' strings. It stops a category reached twice from being added or scanned again.
                If catList.Contains(SqlLiteral(rdSQLDR("categoryuuid"))) = False Then
                    catList.Add(SqlLiteral(rdSQLDR("categoryuuid")))
                End If
            Loop
            rdSQLDR.Close()
        Next

        If catList.Count > 0 Then
            ' Example: a chosen category with two children gives IN ('a','b','c'), using the
            ' quoted values collected above.
            categoryFilter = " AND ic.categoryuuid IN (" & String.Join(",", catList.ToArray) & ")"
        End If

        ' The right join keeps price rows whose item is missing; their item columns come back
        ' null.
        queryString = "SELECT ip.itemuuid, ip.priceuuid,i.itemcode,ip.price_title,case when ip.allbranch = 0 then 'No' else 'Yes' end as allbranch,case when ip.allcategory = 0 then 'No' else 'Yes' end as allcategory,mc.category_desc FROM inventoryitem i right join itemprice ip on ip.itemuuid = i.itemuuid left join membership_category mc on mc.membership_category_uuid = ip.membership_category_uuid left join itemcategory ic on ic.categoryuuid = i.categoryuuid " & itemsQ & categoryFilter
        myAdp = getAdp(queryString)

        ds = New DataSet

        myAdp.Fill(ds, "itemprice")

        dtSource = ds.Tables("itemprice")

        Call resetPage()

        LoadPage()
    End Sub

    ''' <summary>
    ''' Quotes a value for inline SQL and doubles any embedded quote, so O'Neil becomes 'O''Neil'.
    ''' </summary>
    Private Shared Function SqlLiteral(ByVal value As Object) As String
        Return "'" & Convert.ToString(value).Replace("'", "''") & "'"
    End Function

    Private Sub resetPage()
        pageSize = CInt(cboPageSize.Text)
        maxRec = dtSource.Rows.Count
        ' Integer division rounded up: 120 rows at size 50 gives 2, remainder 20 adds a third
        ' page. Zero rows gives PageCount 0.
        PageCount = maxRec \ pageSize
        If maxRec Mod pageSize > 0 Then
            PageCount += 1
        End If
        currentPage = 1
        recNo = 0
    End Sub

    Private Sub cboPageSize_TextChanged(sender As Object, e As EventArgs) Handles cboPageSize.TextChanged
        ' Ignores blank, non-numeric or non-positive text, so resetPage never divides by zero from
        ' this path.
        If Not IsNumeric(cboPageSize.Text) OrElse CInt(cboPageSize.Text) <= 0 Then
            Return
        End If
        Call searchPrice()
    End Sub

    Private Sub btnUpdate_Click(sender As Object, e As EventArgs) Handles btnUpdate.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        Dim MsgBoxResult As MsgBoxResult

        ' When none of the three options is checked, the click does nothing.
        If chkAllBranch.Checked = False And chkAllCategory.Checked = False And chkMemCategory.Checked = False Then

        Else
            MsgBoxResult = MsgBox("Please confirm if you want to update item now, system will backup your data, please restore " & _
                                  "from backup should any problems occur.", vbYesNo)
            If MsgBoxResult = vbYes Then

                ' The backup dialog runs modally and finishes before any update is issued.
                frmBackingUp.ShowDialog()

                Dim squ As SqlCommand = getCmd() 'Static connection
                squ.Connection.Open()
                Dim squString As String = ""

                'Determine which to update
                Dim updateStr As String = ""
                Dim itemQ As String = ""
                Dim itemuuidQ As String = ""

                'update all_branch
                Dim allbranch As Integer = 0
                If chkAllBranch.Checked = True Then
                    If cboAllBranch.Text = "Yes" Then
                        allbranch = 1
                    End If
                    ' Each fragment starts with a comma because updateprice appends it after its
                    ' own SET assignments.
                    updateStr &= " , allbranch = '" & allbranch & "' "
                End If

                'update all category
                Dim allcategory As Integer = 0
                If chkAllCategory.Checked = True Then
                    If cboAllCategory.Text = "Yes" Then
                        allcategory = 1
                    End If
                    updateStr &= " , allcategory = '" & allcategory & "' "
                End If

                Dim membership_category_uuid As String = 0
                If chkMemCategory.Checked = True Then
                    membership_category_uuid = cboMemCategory.SelectedValue
                    updateStr &= " , membership_category_uuid = " & SqlLiteral(membership_category_uuid) & " "
                End If


                ' Without this option, itemQ and itemuuidQ stay empty and the updates reach every
                ' row that is not offline '3'.
                If chkSelection.Checked = True Then
                    Dim sbUuid_price As String = ""
                    Dim sbUuid_item As String = ""

                    ' A row with several selected cells adds its uuids once per cell; the repeats
                    ' are harmless inside IN.
                    For Each cell As DataGridViewCell In dgwPrice.SelectedCells
                        If sbUuid_price = "" Then
                            sbUuid_price = SqlLiteral(dgwPrice.Item("priceuuid", cell.RowIndex).Value)
                            sbUuid_item = SqlLiteral(dgwPrice.Item("itemuuid", cell.RowIndex).Value)
                        Else
                            sbUuid_price = sbUuid_price + "," + SqlLiteral(dgwPrice.Item("priceuuid", cell.RowIndex).Value)
                            sbUuid_item = sbUuid_item + "," + SqlLiteral(dgwPrice.Item("itemuuid", cell.RowIndex).Value)
                        End If

                    Next
                    itemQ = " and priceuuid in (" & sbUuid_price & ") "
                    itemuuidQ = " and itemuuid in(" & sbUuid_item & ") "
                End If

                ' After the update, the grid is requeried so it shows the new values and returns
                ' to page 1.
                Call updateprice(updateStr, itemQ, itemuuidQ)
                Call searchPrice()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Marks matching itemprice rows with offline '2' and the current local time and applies the
    ''' given assignments. The related inventoryitem rows get the same marker and time.
    ''' </summary>
    Private Sub updateprice(ByVal updateStr As String, Optional ByVal itemQ As String = "", Optional ByVal itemuuidQ As String = "")
        Dim squ As SqlCommand = getCmd()
        squ.Connection.Open()
        Dim squstring As String = ""
        squstring = "update itemprice set offline = '2', dateupdate='" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "' " & _
            updateStr & " where (offline <> '3' or offline is null) " & itemQ & ";"


        squ.CommandText = squstring
        squ.ExecuteNonQuery()

        squstring = "update inventoryitem set offline = '2', dateupdate='" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & _
         "' where (offline <> '3' or offline is null) " & itemuuidQ & ";"


        squ.CommandText = squstring
        squ.ExecuteNonQuery()
    End Sub


    ''' <summary>
    ''' Selects every cell; btnUpdate then collects the uuids from all rows.
    ''' </summary>
    Private Sub btnSelectAll_Click(sender As Object, e As EventArgs) Handles btnSelectAll.Click
        dgwPrice.SelectAll()
    End Sub

    Private Sub btnInvertSelection_Click(sender As Object, e As EventArgs) Handles btnInvertSelection.Click
        ' Turns any partly selected row into a fully selected row first, so the flip below treats
        ' it as selected.
        For Each cell As DataGridViewCell In dgwPrice.SelectedCells
            dgwPrice.Rows(cell.RowIndex).Selected = True
        Next
        For i As Integer = 0 To dgwPrice.RowCount - 1
            If dgwPrice.Rows(i).Selected Then
                dgwPrice.Rows(i).Selected = False
            Else
                dgwPrice.Rows(i).Selected = True
            End If
        Next
    End Sub


End Class
