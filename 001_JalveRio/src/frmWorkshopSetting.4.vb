' Saves the company and current-branch details typed into the settings form back to the database.
' SetCompanyInfo opens the connection of one command and runs an update on companyinfo keyed by
' the global company id. It then reuses the same command for an update on company_branch, keyed by
' that id plus the current branch UUID, and closes the connection. Both rows also get their
' offline column set to '2'.
Partial Public Class frmWorkshopSetting
    Inherits System.Windows.Forms.Form

    Private Sub SetCompanyInfo()

        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()

        ' Both country values start as empty strings. When a combo has no selection,
        ' SelectedValue.ToString throws, the exception is swallowed, and the empty string is
        ' written instead of the save stopping.
        Dim varComCountry As String = ""
        Dim varBraCountry As String = ""

        Try
            varComCountry = cboCompCountry.SelectedValue.ToString
        Catch ex As Exception

        End Try

        Try
            varBraCountry = cboBranchCountry.SelectedValue.ToString
        Catch ex As Exception

        End Try

        ' Text fields are trimmed before binding, while each country is bound from the combo's
        ' selected value rather than its displayed text.
        cmd.CommandText = "update companyinfo set companyname = @companyname" & _
                          ", companyadd = @companyadd" & _
                          ", companyadd2 = @companyadd2" & _
                          ", companypostcode = @companypostcode" & _
                          ", companyfax = @companyfax" & _
                          ", companycountry = @companycountry" & _
                          ", companyphone = @companyphone" & _
                          ", companyemail = @companyemail" & _
                          ", companycity = @companycity" & _
                          ", companystate = @companystate" & _
                          ", offline = '2' where companyid = @companyid"
        ' Parameters are cleared before each statement so only that statement's names are bound.
        ' The branch update declares @companyid again, and without the clear it would be added a
        ' second time.
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@companyname", Trim(txtCompName.Text))
        cmd.Parameters.AddWithValue("@companyadd", Trim(txtCompAddr1.Text))
        cmd.Parameters.AddWithValue("@companyadd2", Trim(txtCompAddr2.Text))
        cmd.Parameters.AddWithValue("@companypostcode", Trim(txtCompPostcode.Text))
        cmd.Parameters.AddWithValue("@companyfax", Trim(txtCompFax.Text))
        cmd.Parameters.AddWithValue("@companycountry", If(varComCountry, ""))
        cmd.Parameters.AddWithValue("@companyphone", Trim(txtCompTelephone.Text))
        cmd.Parameters.AddWithValue("@companyemail", Trim(txtCompEmail.Text))
        cmd.Parameters.AddWithValue("@companycity", Trim(txtCompCity.Text))
        cmd.Parameters.AddWithValue("@companystate", Trim(txtCompState.Text))
        ' The If operator turns a Nothing company id into an empty string, because a parameter
        ' added with Nothing carries no value for SqlClient to send.
        cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))

        ' No transaction wraps the two statements, so this company update stays applied even if
        ' the branch update below throws.
        cmd.ExecuteNonQuery()

        cmd.CommandText = "update company_branch set branch_name = @branch_name" & _
                          ", company_addr1 = @company_addr1" & _
                          ", company_addr2 = @company_addr2" & _
                          ", company_addr_city = @company_addr_city" & _
                          ", company_addr_state = @company_addr_state" & _
                          ", company_addr_postcode = @company_addr_postcode" & _
                          ", company_addr_country = @company_addr_country" & _
                          ", company_addr_phone = @company_addr_phone" & _
                          ", company_addr_fax = @company_addr_fax" & _
                          ", email = @email" & _
                          ", offline = '2' where companyid = @companyid and branchuuid = @branchuuid"
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@branch_name", Trim(txtBranchName.Text))
        cmd.Parameters.AddWithValue("@company_addr1", Trim(txtBranchAddr1.Text))
        cmd.Parameters.AddWithValue("@company_addr2", Trim(txtBranchAddr2.Text))
        cmd.Parameters.AddWithValue("@company_addr_city", Trim(txtBranchCity.Text))
        cmd.Parameters.AddWithValue("@company_addr_state", Trim(txtBranchState.Text))
        cmd.Parameters.AddWithValue("@company_addr_postcode", Trim(txtBranchPostcode.Text))
        cmd.Parameters.AddWithValue("@company_addr_country", If(varBraCountry, ""))
        cmd.Parameters.AddWithValue("@company_addr_phone", Trim(txtBranchTelephone.Text))
        cmd.Parameters.AddWithValue("@company_addr_fax", Trim(txtBranchFax.Text))
        cmd.Parameters.AddWithValue("@email", Trim(txtBranchEmail.Text))
        cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        ' Only the branch matching both the company id and the current branch UUID is changed;
        ' other branches of the company keep their details.
        cmd.Parameters.AddWithValue("@branchuuid", If(WELSALIX3x.currentBranchUUID, ""))

        cmd.ExecuteNonQuery()

        cmd.Connection.Close()
    End Sub
End Class
