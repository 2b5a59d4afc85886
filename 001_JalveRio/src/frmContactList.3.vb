' Part of the contact list form: it restores and saves window size, runs license, permission and
' module checks while loading, and starts a contact search. Load reads a frm_setting row and
' FormClosing writes one, both under the same fixed frm_name, so saved size and state carry over
' between sessions. The search entry point uses the shared fillingContact flag to block a second
' search while one is running, and it empties contactDT before refilling.
' getSelectedContactUUID_full returns the selected contacts' ids as a quoted list and also stores
' them in the pos_uuid table.
Imports System.Data.SqlClient

Partial Public Class frmContactList
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Emptied in btnSearch_click before each search, so it must already exist by then or the Clear
    ''' call throws.
    ''' </summary>
    Dim contactDT As DataTable

    Friend WithEvents EmployeeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents chkHaveOutStanding As System.Windows.Forms.CheckBox
    Friend WithEvents chkTransactionFromTo As System.Windows.Forms.CheckBox
    Friend WithEvents chkAppointmentFr As System.Windows.Forms.CheckBox
    Friend WithEvents chkCustomerFrom As System.Windows.Forms.CheckBox


    ''' <summary>
    ''' Uses one connection, opened at the start and closed at the end. For each selected row it
    ''' adds that row's customeruuid to the returned string and inserts it into pos_uuid. For
    ''' example, selected ids a and b return "'a','b'". With nothing selected, the table is emptied
    ''' and "" is returned.
    ''' </summary>
    Private Function getSelectedContactUUID_full() As String
        Dim sqlcmd = getCmd()
        sqlcmd.Connection.Open()
        Dim sqlstr As String = ""
        ' Runs before the selection check, so pos_uuid ends up holding only the current selection,
        ' or nothing at all.
        sqlstr = "delete from pos_uuid;"
        sqlcmd.CommandText = sqlstr
        sqlcmd.ExecuteNonQuery()

        Dim result As String = ""
        If gvContact.SelectedRowsCount > 0 Then
            Dim i As Integer
            For i = 0 To gvContact.SelectedRowsCount - 1
                If result = "" Then
                    result = "'" & gvContact.GetDataRow(gvContact.GetSelectedRows(i))("customeruuid") & "'"
                Else
                    result &= ",'" & gvContact.GetDataRow(gvContact.GetSelectedRows(i))("customeruuid") & "'"
                End If
                sqlstr = "insert into pos_uuid(pos_uuid) values(@pos_uuid);"
                sqlcmd.CommandText = sqlstr
                ' The command is reused on every pass, so the parameter is cleared first;
                ' otherwise @pos_uuid would be added twice.
                sqlcmd.Parameters.Clear()
                sqlcmd.Parameters.AddWithValue("@pos_uuid", gvContact.GetDataRow(gvContact.GetSelectedRows(i))("customeruuid").ToString())
                sqlcmd.ExecuteNonQuery()
            Next
        End If
        sqlcmd.Connection.Close()

        Return result
    End Function

    ''' <summary>
    ''' Updates the frm_setting row if the select finds one, and inserts a new row if not.
    ''' </summary>
    Private Sub frmContactList_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Dim sqlcmd As SqlCommand = DB.getlzcmd()
        sqlcmd.Connection.Open()

        Dim frm_name As String = "frmStockCount3x"
        sqlcmd.CommandText = "Select windows_state from frm_setting where frm_name='" & frm_name & "'"
        Dim sqlread As SqlDataReader = sqlcmd.ExecuteReader
        If sqlread.Read Then
            Dim findstatus As Integer = sqlread("windows_state")
            ' Closed before the update because the connection cannot run another command while
            ' this reader is open.
            sqlread.Close()

            sqlcmd.CommandText = "update frm_setting set windows_state='" & Me.WindowState & "', frm_width='" & Me.Width & "', frm_height ='" & Me.Height & "' where frm_name='" & frm_name & "'"
            sqlcmd.ExecuteNonQuery()
        Else
            ' This branch also closes the reader before the insert, for the same reason.
            sqlread.Close()

            sqlcmd.CommandText = "insert into frm_setting (frm_name, windows_state, frm_width, frm_height) values ('" & frm_name & "','" & Me.WindowState & "','" & Me.Width & "','" & Me.Height & "')"
            sqlcmd.ExecuteNonQuery()
        End If

        sqlcmd.Connection.Close()
    End Sub


    Private Sub frmContactList_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        loadingFormSettings = True

        Me.TopMost = WELSALIXAdmin3x.varTopMost
        Me.Text = Me.Text + setVersionName(Me.Text)

        Dim dbreader As SqlDataReader
        Dim sqlcmd As SqlCommand = DB.getlzcmd()
        sqlcmd.Connection.Open()

        Dim frm_name As String = "frmStockCount3x"
        ' Must use the same frm_name as FormClosing, or the size saved on close would never be
        ' read back.
        sqlcmd.CommandText = "Select windows_state, frm_width, frm_height, spliter1, spliter2 from frm_setting where frm_name='" & frm_name & "'"
        dbreader = sqlcmd.ExecuteReader
        If dbreader.Read Then
            Dim findstatus As Integer = dbreader("windows_state")
            Me.WindowState = findstatus
            Me.Width = dbreader("frm_width")
            Me.Height = dbreader("frm_height")
            If Val(dbreader("spliter1").ToString) > 0 Then
            End If
            If Val(dbreader("spliter2").ToString) > 0 Then
            End If
        End If
        dbreader.Close()

        sqlcmd.Connection.Close()


        ' A failed dongle check ends the application, and Exit Sub skips the rest of the setup.
        If useDongle AndAlso SN3x.getRockey2Verified = False Then
            ixlavel.WelsalixOnline.clsTopMostMessageBox.Show("", "License error, please make sure your dongle is plugged in, application will now exit.",
                                  MessageBoxButtons.OK, MessageBoxIcon.Error)
            Application.Exit()
            Exit Sub
        End If

        If WELSALIX3x.getPermission(WELSALIX3x.perm_Disable_Edit_Employee) Then
            EmployeeToolStripMenuItem.Enabled = False
        End If

        Dim ism = New Isms(WELSALIX3x, WELSALIX3x.currentAdminID, WELSALIX3x.companyid, WELSALIXAdmin3x.varAPIKey, _
                           WELSALIX3x.branchid, WELSALIXAdmin3x.varCurrency, sqlceloc, sqlServerloc,
                           WELSALIXAdmin3x.variSMSusername, WELSALIXAdmin3x.variSMSpassword, WELSALIXAdmin3x.varARKey, _
                           WELSALIXAdmin3x.varSMSheader)


        BulkSMSToolStripMenuItem.Enabled = True


        ' Set from the permission here, but hidden further down in local mode whatever the
        ' permission says.
        SyncNowToolStripMenuItem.Enabled = WELSALIX3x.getPermission(WELSALIX3x.perm_Sync_Button)

        btnVehicle.Visible = False


        Dim has_payment_type As Boolean = pos_cls.checkIsPaymentTypeExist()
        If Not has_payment_type Then
            ixlavel.WelsalixOnline.clsTopMostMessageBox.Show("", "No payment type found, please sync to download",
                                  MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

        btnVehicle.Visible = False

        If pos_global_local Then
            'sync only available in online version
            SyncNowToolStripMenuItem.Visible = False
        End If
        ' Module checks run only for paid installs; a getModule value other than 1 hides the
        ' matching menu item.
        If SN3x.getPaid Then
            If SN3x.getModule("locker") <> 1 Then
                LockerToolStripMenuItem.Visible = False
            End If

            If SN3x.getModule("quotation") <> 1 Then
                QuotationHeaderToolStripMenuItem.Visible = False
            End If


        End If

        Dim getCat As DataTable = New DataTable


        populateAssignTo_search()
        populateRelationCBO()

        Dim categoryDT As DataTable = New DataTable
        Dim discountDT As DataTable = New DataTable


        dtppickupfr.CustomFormat = "dd MMM yyyy hh:mm tt"
        dtppickupto.CustomFormat = "dd MMM yyyy hh:mm tt"
        dtpwarrantyfr.CustomFormat = "dd MMM yyyy hh:mm tt"
        dtpwarrantyto.CustomFormat = "dd MMM yyyy hh:mm tt"
        dtppickupfr.CustomFormat = "dd MMM yyyy hh:mm tt"
        dtppickupto.CustomFormat = "dd MMM yyyy hh:mm tt"


        ' Restores the saved display options so the checkboxes match the admin settings.
        chkContactListShowGroup.Checked = WELSALIXAdmin3x.varContactListShowGroup
        chkContactListShowAssign.Checked = WELSALIXAdmin3x.varContactListShowAssign
        chkContactListAltEmail.Checked = WELSALIXAdmin3x.varContactListShowAltEmail

        ' An expired install hides the ISMS button.
        If expired Then
            btnISMS.Visible = False
        End If

        loadingFormSettings = False
    End Sub

    ''' <summary>
    ''' Val reads the leading number of the balance text and formats it to two decimals, so "12.5"
    ''' becomes "12.50" and text with no leading number becomes "0.00".
    ''' </summary>
    Private Function getCurrentPrepaid(customeruuid As String) As String
        Dim result As String = "0"
        result = contact_dll.getMemberCreditBalance(customeruuid)

        Return Val(result).ToString("0.00")
    End Function

    ''' <summary>
    ''' Formats the redeem balance the same way as getCurrentPrepaid.
    ''' </summary>
    Private Function getRedeemValue(customeruuid As String) As String
        Dim result As String = "0"
        result = contact_dll.getMemberRedeemBalance(customeruuid)

        Return Val(result).ToString("0.00")
    End Function


    ''' <summary>
    ''' Resets the relation filter, the two text filters and every filter checkbox listed here.
    ''' </summary>
    Private Sub clearTextBox()
        cboRelation.SelectedIndex = -1
        txtRelationContactNo.Text = ""
        txtServiceRec.Text = ""
        chkThingsLocker.Checked = False
        chkTtlSpending.Checked = False
        chkShowRelation.Checked = False
        chkHaveOutStanding.Checked = False
        chkCustomerFrom.Checked = False
        chkTransactionFromTo.Checked = False
        chkAppointmentFr.Checked = False
        chkPickupDate.Checked = False
        chkWarrantyDate.Checked = False
        chkServiceDate.Checked = False
    End Sub

    Private Sub btnSearchCustomer_Click(sender As System.Object, e As System.EventArgs) Handles btnSearchCustomer.Click
        btnSearch_click()
    End Sub


    ''' <summary>
    ''' Refreshes the alternate-email cache when that column is enabled. It then resets the grid,
    ''' the total-spending timer and its data, and calls search_contact with an empty string.
    ''' </summary>
    Private Sub btnSearch_click()


        If WELSALIXAdmin3x.varContactListShowAltEmail Then
            cache_cust_alt_email = contact_dll.cacheSustomerAlternateEmails()
        End If

        ' Returns at once if a fill is already running; this method does not reset the flag.
        If fillingContact Then
            Exit Sub
        Else
            fillingContact = True

        End If
        tPopulateTTLSpent.Stop()
        ttl_spent_dt.Clear()


        ' The grid is detached before its columns and contactDT are cleared, so it never shows a
        ' table that is being emptied.
        gcContact.DataSource = Nothing
        gvContact.Columns.Clear()
        contactDT.Clear()
        ' The total-spending option is unticked and disabled until fresh totals are loaded.
        chkTtlSpending.Checked = False
        chkTtlSpending.Enabled = False
        search_contact("")

    End Sub

End Class
