''' <summary>
''' Collects book search criteria and turns them into a join and a filter on the book properties
''' table. The criteria are author, co-author, publisher, year, language, description and excerpt.
''' On load the language and publisher lists are filled from the database. Reset returns every field
''' to its no-filter state and Cancel closes the form.
''' </summary>
Public Class frmInventory_search_book3x
    Private Sub btnReset_Click(sender As Object, e As EventArgs) Handles btnReset.Click
        book_txtAuthor.Text = ""
        book_txtCoAuthor.Text = ""
        book_cboPublisher.SelectedIndex = -1
        book_cboPublisher.SelectedValue = ""
        ' Zero means no year filter, matching the > 0 check in btnSearch_Click.
        book_nuYear.Value = 0
        book_cboLang.SelectedIndex = -1
        book_cboLang.SelectedValue = ""
        book_txtDesc.Text = ""
        book_txtExcerpt.Text = ""
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub frmInventory_search_book_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        TopMost = WELSALIXAdmin3x.varTopMost
        populateBookLanguage()
        populateBookPublisher()
    End Sub

    Private Sub populateBookLanguage()
        Dim da As SqlClient.SqlDataAdapter
        Dim sqlstr As String = ""
        Dim tb As New DataTable

        sqlstr = ""
        ' Codes starting with '-' are left out, desc is backquoted as a MySQL reserved word, and
        ' lang joins code and description for display.
        sqlstr = "Select marc_code, (marc_code_lang.marc_code || '-' || marc_code_lang.`desc`)  as lang" & _
                        " From marc_code_lang" & _
            " where substr(marc_code,1,1) !='-' order by marc_code "


        da = getAdp(sqlstr)
        da.Fill(tb)
        book_cboLang.DataSource = tb
        book_cboLang.DisplayMember = "lang"
        book_cboLang.ValueMember = "marc_code"
        ' SelectedIndex -1 leaves nothing chosen after binding, so no language filter applies
        ' until the user picks one.
        book_cboLang.SelectedIndex = -1
        book_cboLang.AutoCompleteSource = AutoCompleteSource.ListItems
    End Sub

    Private Sub populateBookPublisher()
        Dim da As SqlClient.SqlDataAdapter
        Dim sqlstr As String = ""
        Dim tb As New DataTable

        sqlstr = ""
        ' Only the current company's publishers are offered, and pubuuid is the value the search
        ' filters on.
        sqlstr = "Select pubname, pubuuid" & _
                        " From publisher where companyid=" & WELSALIX3x.companyid & " order by pubname"


        da = getAdp(sqlstr)
        da.Fill(tb)
        book_cboPublisher.DataSource = tb
        book_cboPublisher.DisplayMember = "pubname"
        book_cboPublisher.ValueMember = "pubuuid"
        book_cboPublisher.SelectedIndex = -1
        book_cboPublisher.AutoCompleteSource = AutoCompleteSource.ListItems
    End Sub

    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click

        Dim joinstr As String = " left Join inventoryproperties_book On i.itemuuid = inventoryproperties_book.itemuuid "

        ' Each condition starts with " and " so it can follow an existing WHERE condition; author
        ' Lee with year 2010 gives " and `(NOR)Author` like '%Lee%' and `(NUM)Year` = '2010'".
        Dim wherestr As String = ""
        If book_txtAuthor.Text <> "" Then wherestr += " and `(NOR)Author` like '%" & book_txtAuthor.Text & "%'"
        If book_txtCoAuthor.Text <> "" Then wherestr += " and `(NOR)Co_Author` like '%" & book_txtCoAuthor.Text & "%'"

        ' With no publisher chosen, SelectedValue is Nothing, which VB treats as equal to an empty
        ' string, so this condition is skipped.
        If book_cboPublisher.SelectedValue <> "" Then wherestr = wherestr & " and `(UID)Publisher` = '" & book_cboPublisher.SelectedValue & "'"

        If book_nuYear.Value.ToString > 0 Then wherestr += " and `(NUM)Year` = '" & book_nuYear.Value.ToString & "'"

        If book_cboLang.SelectedValue <> "" Then wherestr = wherestr & " and `(ENM)Language` = '" & book_cboLang.SelectedValue & "'"

        If book_txtDesc.Text <> "" Then wherestr += " and `(NOR)Desc` like '%" & book_txtDesc.Text & "%'"
        If book_txtExcerpt.Text <> "" Then wherestr += " and `(NOR)Excerpt` like '%" & book_txtExcerpt.Text & "%'"

    End Sub
End Class
