' Loads three editable DevExpress grids on the contact form: alternate addresses, vouchers and
' assigned admins. Each is read with a query filtered by WELSALIX3x.companyid and
' selectedCustomeruuid that leaves out rows whose offline flag is '3', and each gets a
' row-deleting handler that runs a DELETE against the database. Voucher rows are also checked
' against existing number ranges before they are accepted. A card-read button starts a worker
' thread that writes to shared fields, and Timer1 polls those fields on the UI thread to copy the
' results into vcontact and the photo box.
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports System.Threading
Imports System.Data.SqlClient
Imports System.IO
Partial Public Class frmContactEdit4x
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds altContactDT from the query. Clearing its rows and columns before Fill lets the
    ''' adapter recreate the schema from the select list. Setting DataSource to Nothing first
    ''' detaches the grid while the table changes, and assigning it again binds the grid to the
    ''' rebuilt table.
    ''' </summary>
    Private Sub populateAltAddressDgw()
        Dim sql As String
        Dim adp As SqlDataAdapter
        Dim gcol As DevExpress.XtraGrid.Columns.GridColumn
        Dim riComboBox As DevExpress.XtraEditors.Repository.RepositoryItemComboBox
        ' Doubling single quotes keeps each value inside its string literal. The test on offline
        ' keeps NULL rows on purpose, because in SQL `offline != '3'` alone is not true when
        ' offline is NULL.
        sql = "select custaddruuid, addressname, address1, address2, address3, phone, fax, email,address_type from customer_address where companyid = '" + Replace(WELSALIX3x.companyid, "'", "''") + "' and customeruuid = '" + Replace(selectedCustomeruuid, "'", "''") + "' and (offline != '3' or offline is null);"
        altContactDT.Clear()
        altContactDT.TableName = "customer_address"
        altContactDT.Columns.Clear()
        gcAltContact.DataSource = Nothing
        adp = getAdp(sql)
        adp.Fill(altContactDT)
        gcAltContact.DataSource = altContactDT
        gcAltContact.RefreshDataSource()
        gcAltContact.UseEmbeddedNavigator = True
        gvAltContact.RefreshData()
        With gvAltContact
            .OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.True
            .OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.True
            .OptionsView.NewItemRowPosition = DevExpress.XtraGrid.Views.Grid.NewItemRowPosition.Top
            .ViewCaption = "Alternate Addresses"
            .OptionsView.ShowViewCaption = True
            .OptionsView.ShowGroupPanel = False
            ' RemoveHandler on a handler that is not attached does nothing, so removing before
            ' adding leaves exactly one subscription however often the grid is reloaded. Without
            ' this, each reload would add another handler and one delete would run the DELETE
            ' several times.
            RemoveHandler .RowDeleting, AddressOf RowDeletingAltAddr
            AddHandler .RowDeleting, AddressOf RowDeletingAltAddr
        End With

        ' A new combo item is made on each call and is registered with the grid only when the
        ' address_type column is found. It offers Other, Billing and Delivery as the values for
        ' that column.
        riComboBox = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox
        With riComboBox.Properties
            .Items.Add("Other")
            .Items.Add("Billing")
            .Items.Add("Delivery")
        End With
        ' Every column is hidden and removed from the customization form first, so only the fields
        ' named below are shown. custaddruuid gets a caption but stays hidden, and any other
        ' column the query might return stays hidden too.
        For Each gcol In gvAltContact.Columns

            gcol.Visible = False
            gcol.OptionsColumn.ShowInCustomizationForm = False
            Select Case gcol.FieldName
                Case "custaddruuid"
                    gcol.Visible = False
                    gcol.Caption = "Status"
                Case "addressname"
                    gcol.Visible = True
                    gcol.Caption = "Title"
                Case "address1"
                    gcol.Visible = True
                    gcol.Caption = "Line 1"
                Case "address2"
                    gcol.Visible = True
                    gcol.Caption = "Line 2"
                Case "address3"
                    gcol.Visible = True
                    gcol.Caption = "Line 3"
                Case "phone"
                    gcol.Visible = True
                    gcol.Caption = "Phone"
                Case "fax"
                    gcol.Visible = True
                    gcol.Caption = "Fax"
                Case "email"
                    gcol.Visible = True
                    gcol.Caption = "Email"
                Case "address_type"
                    gcAltContact.RepositoryItems.Add(riComboBox)
                    gcol.ColumnEdit = riComboBox
                    gcol.Visible = True
                    gcol.Caption = "Type"
            End Select
        Next
    End Sub
    Private Sub populateVoucherDgw()
        Dim sql As String
        Dim adp As SqlDataAdapter
        Dim gcol As DevExpress.XtraGrid.Columns.GridColumn
        Dim riComboBox As DevExpress.XtraEditors.Repository.RepositoryItemComboBox

        sql = "select cvoucheruuid, customeruuid, cvoucher_from, cvoucher_to, [value], valuetype from customer_voucher where companyid = '" + Replace(WELSALIX3x.companyid, "'", "''") + "' and customeruuid = '" + Replace(selectedCustomeruuid, "'", "''") + "' and (offline != '3' or offline is null);"
        ' The statement built above is passed through ixlavel.tsql_mysql.t_my_select, and its
        ' result replaces sql before the adapter is created.
        sql = ixlavel.tsql_mysql.t_my_select(sql)
        voucherDT.Clear()
        voucherDT.Columns.Clear()
        adp = getAdp(sql)
        adp.Fill(voucherDT)
        voucherDT.TableName = "customer_voucher"
        gcVoucher.UseEmbeddedNavigator = True
        gcVoucher.DataSource = Nothing
        gcVoucher.DataSource = voucherDT
        gcVoucher.RefreshDataSource()
        gvVoucher.RefreshData()
        With gvVoucher
            .OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.True
            .OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.True
            .OptionsView.NewItemRowPosition = DevExpress.XtraGrid.Views.Grid.NewItemRowPosition.Top
            .ViewCaption = "Voucher"
            .OptionsView.ShowViewCaption = True
            .OptionsView.ShowGroupPanel = False
            ' Both handlers are removed and then re-added, so repeated loads keep a single
            ' RowDeleting and a single ValidateRow subscription.
            RemoveHandler .RowDeleting, AddressOf RowDeletingVoucher
            RemoveHandler .ValidateRow, AddressOf RowValidateVoucher
            AddHandler .RowDeleting, AddressOf RowDeletingVoucher
            AddHandler .ValidateRow, AddressOf RowValidateVoucher
        End With

        riComboBox = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox
        With riComboBox.Properties
            .Items.Add("Percentage")
            .Items.Add("Amount")
        End With

        ' customeruuid is loaded but has no case here, so it stays hidden together with
        ' cvoucheruuid. Only the range bounds, value and value type are visible, and valuetype is
        ' edited with the Percentage/Amount combo.
        For Each gcol In gvVoucher.Columns

            gcol.Visible = False
            gcol.OptionsColumn.ShowInCustomizationForm = False
            Select Case gcol.FieldName
                Case "cvoucheruuid"
                    gcol.Visible = False
                    gcol.Caption = "cvoucheruuid"
                Case "cvoucher_from"
                    gcol.Visible = True
                    gcol.Caption = "No From"
                Case "cvoucher_to"
                    gcol.Visible = True
                    gcol.Caption = "No To"
                Case "value"
                    gcol.Visible = True
                    gcol.Caption = "Value"
                Case "valuetype"
                    gcol.Visible = True
                    gcol.Caption = "Value Type"
                    gcVoucher.RepositoryItems.Add(riComboBox)
                    gcol.ColumnEdit = riComboBox
            End Select
        Next

    End Sub
    ''' <summary>
    ''' Gets the DataRow behind the deleted grid row and asks GenerateSQL.BuildDeleteSQL for a
    ''' delete keyed on custaddruuid. An empty result means no statement runs. The command's
    ''' connection is opened only for this one statement and closed right after it.
    ''' </summary>
    Public Sub RowDeletingAltAddr(ByVal sender As Object, ByVal e As DevExpress.Data.RowDeletedEventArgs)
        Dim view As DataRowView = e.Row
        Dim theRow As DataRow = view.Row
        Dim sql As String = GenerateSQL.BuildDeleteSQL(theRow, "custaddruuid", -1)
        Dim cmd As SqlCommand = getCmd()
        If sql <> "" Then
            cmd.CommandText = sql
            cmd.Connection.Open()
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()
        End If
    End Sub
    ''' <summary>
    ''' Same flow as RowDeletingAltAddr, but keyed on cvoucheruuid for the customer_voucher rows.
    ''' </summary>
    Public Sub RowDeletingVoucher(ByVal sender As Object, ByVal e As DevExpress.Data.RowDeletedEventArgs)
        Dim view As DataRowView = e.Row
        Dim theRow As DataRow = view.Row
        Dim sql As String = GenerateSQL.BuildDeleteSQL(theRow, "cvoucheruuid", -1)
        Dim cmd As SqlCommand = getCmd()
        If sql <> "" Then
            cmd.CommandText = sql
            cmd.Connection.Open()
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()
        End If
    End Sub

    ''' <summary>
    ''' Reads both bounds with Val, which takes the leading numeric part of the text, so "120A"
    ''' gives 120 and text with no leading digits gives 0. The values are then converted to Integer
    ''' and put into the overlap query below.
    ''' </summary>
    Public Sub RowValidateVoucher(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.ValidateRowEventArgs)
        Dim gView As GridView = sender
        Dim row As DataRowView = CType(e.Row, DataRowView)
        Dim from1 As Integer, to1 As Integer
        from1 = Val(row.Item("cvoucher_from"))
        to1 = Val(row.Item("cvoucher_to"))

        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        ' Counts vouchers where either the new From or the new To lies inside an existing range.
        ' For example, an edited row of 100–150 against a stored 140–200: 150 is between 140 and
        ' 200, so the count is 1.
        Dim sql As String = "select count(cvoucheruuid) from customer_voucher where ((cvoucher_from <= '" + from1.ToString + "' and cvoucher_to >= '" + from1.ToString + "') or (cvoucher_from <= '" + to1.ToString + "' and cvoucher_to >= '" + to1.ToString + "')) and (offline != '3' or offline is null);"
        cmd.CommandText = sql

        Dim recCount As Integer = 0
        recCount = CType(cmd.ExecuteScalar, Integer)
        cmd.Connection.Close()

        ' Any nonzero count marks the row invalid and shows ErrorText. The grid keeps the row in
        ' edit mode until the user changes it or cancels.
        If recCount <> 0 Then
            e.ErrorText = "Voucher No. is in a range has been taken."
            e.Valid = False
        End If
    End Sub

    ''' <summary>
    ''' Unlike the other two loaders, this one fills a new local DataTable on each call. It also
    ''' loads the admin table into a lookup editor, so the Admin column shows username while it
    ''' stores adminuuid.
    ''' </summary>
    Private Sub populateAssignTo()
        Dim sql As String
        Dim dt As DataTable
        Dim assignRi As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
        Dim adp As SqlDataAdapter
        Dim assignAdp As SqlDataAdapter
        Dim cCol As DevExpress.XtraEditors.Controls.LookUpColumnInfo
        Dim gcol As DevExpress.XtraGrid.Columns.GridColumn
        sql = "select contactuuid, adminuuid, insertdate, updateon, insertby, updateby from contact_assignto where companyid = '" + Replace(WELSALIX3x.companyid, "'", "''") + "' and customeruuid = '" + Replace(selectedCustomeruuid, "'", "''") + "' and (offline != '3' or offline is null);"

        Dim contactAssignToDT As New DataTable
        contactAssignToDT.TableName = "contact_assignto"
        contactAssignToDT.Columns.Clear()
        gcAssignTo.DataSource = Nothing
        assignAdp = getAdp(sql)
        assignAdp.Fill(contactAssignToDT)
        gcAssignTo.DataSource = contactAssignToDT
        gcAssignTo.RefreshDataSource()
        gcAssignTo.UseEmbeddedNavigator = True
        gvAssignTo.RefreshData()
        With gvAssignTo
            .OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.True
            .OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.True
            .OptionsView.NewItemRowPosition = DevExpress.XtraGrid.Views.Grid.NewItemRowPosition.Top
            .ViewCaption = "Assign To"
            .OptionsView.ShowViewCaption = True
            .OptionsView.ShowGroupPanel = False
            ' The handler is removed and then re-added so that reloading the grid leaves a single
            ' RowDeleting subscription.
            RemoveHandler .RowDeleting, AddressOf RowDeletingAssignTo
            AddHandler .RowDeleting, AddressOf RowDeletingAssignTo
        End With

        ' The lookup's source is every admin row, ordered by username.
        sql = "Select adminuuid, username from admin order by username"
        dt = New DataTable()
        adp = getAdp(sql)
        adp.Fill(dt)
        dt.TableName = "admin"
        assignRi = New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
        With assignRi
            .DataSource = dt
            .DisplayMember = "username"
            .ValueMember = "adminuuid"
            ' PopulateColumns creates one lookup column per field of dt. The loop then hides all
            ' of them except username, so the dropdown lists names only.
            .PopulateColumns()
            .NullText = ""
            For Each cCol In .Columns
                cCol.Visible = False
                Select Case cCol.FieldName
                    Case "username"
                        cCol.Visible = True
                        cCol.Caption = "UserName"
                    Case "adminuuid"
                        cCol.Visible = False
                        cCol.Caption = "adminuuid"
                End Select
            Next
            .PopupWidth = 300
        End With

        ' Only adminuuid is visible in the grid, captioned Admin and edited through assignRi. The
        ' value saved in the cell is the adminuuid chosen from the lookup.
        For Each gcol In gvAssignTo.Columns
            gcol.Visible = False
            gcol.OptionsColumn.ShowInCustomizationForm = False
            Select Case gcol.FieldName
                Case "contactuuid"
                    gcol.Visible = False
                    gcol.Caption = "contactuuid"
                Case "adminuuid"
                    gcol.Visible = True
                    gcol.Caption = "Admin"
                    gcAssignTo.RepositoryItems.Add(assignRi)
                    gcol.ColumnEdit = assignRi
            End Select
        Next

    End Sub
    ''' <summary>
    ''' Edits in either vertical grid refresh the text box through displaytxtbox, but only once
    ''' shown_bool is True. Cell changes made before that do not trigger it.
    ''' </summary>
    Private Sub vcontact_CellValueChanged(sender As Object, e As DevExpress.XtraVerticalGrid.Events.CellValueChangedEventArgs) Handles vcontact.CellValueChanged
        If shown_bool = True Then displaytxtbox(selectedCustomeruuid)
    End Sub
    Private Sub vContact2_CellValueChanged(sender As Object, e As DevExpress.XtraVerticalGrid.Events.CellValueChangedEventArgs) Handles vContact2.CellValueChanged
        If shown_bool = True Then displaytxtbox(selectedCustomeruuid)
    End Sub

    ''' <summary>
    ''' Two guards come first: an expired account stops here, and so does any SN3x.getMyCardReader
    ''' value other than 1. After that the button stays disabled until Timer1 sees that the read has
    ''' finished.
    ''' </summary>
    Private Sub tsReadFromMyCard_Click(sender As Object, e As EventArgs) Handles tsReadFromMyCard.Click
        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        If SN3x.getMyCardReader <> 1 Then
            ixlavel.WelsalixOnline.clsTopMostMessageBox.Show("", "MyCard reader disabled, please contact us to enable the module.", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        ' isReadingMyKad is set before the timer and thread start, so the first tick cannot see a
        ' stale False from an earlier read and stop the timer early.
        Me.isReadingMyKad = True
        Me.isReadMyKadSuccessful = False
        Me.Timer1.Enabled = True
        Me.Timer1.Start()
        Dim tt As New Threading.Thread(AddressOf ThreadProc)
        CheckForIllegalCrossThreadCalls = False
        Me.tsReadFromMyCard.Enabled = False
        tt.Start()
        Thread.Sleep(0)
    End Sub
    ''' <summary>
    ''' Runs on the worker thread. On success it stores the details and sets isReadMyKadSuccessful
    ''' before it clears isReadingMyKad, so the timer never reads a finished flag before the data is
    ''' present. On failure it only clears isReadingMyKad, and the timer then re-enables the button
    ''' without touching the grid.
    ''' </summary>
    Private Sub ThreadProc()
        Dim MyKad As New MyKadReader
        Dim MyKadDet As New MyKadDetails

        If MyKad.readFromCard(MyKadDet, True) = True Then
            Me.isReadMyKadSuccessful = True
            Me.isMyKadDetails = MyKadDet
            Me.isReadingMyKad = False

            ' Takes the struct returned by populatePGVtoStruct and overlays the card fields on it,
            ' including the photo bytes and the photo path.
            Dim custDet As New ixlavel.Contacts.struct_contact
            custDet = populatePGVtoStruct()
            custDet.name = MyKadDet.name
            custDet.passport = MyKadDet.ic
            custDet.dob = MyKadDet.dob
            custDet.sex = MyKadDet.gender
            custDet.nationality = MyKadDet.citizen
            custDet.race = MyKadDet.race
            custDet.address = MyKadDet.address
            custDet.postcode = MyKadDet.postcode
            custDet.city = MyKadDet.city
            custDet.state = MyKadDet.state

            Dim imgByte() As Byte = Nothing
            imgByte = MyKadDet.photo
            custDet.photo_bytes = imgByte
            custDet.picPath = MyKadDet.photoPath
        Else
            Me.isReadingMyKad = False
        End If
    End Sub

    ''' <summary>
    ''' Does nothing while a read is in progress. After a successful read it writes the card fields
    ''' into record 0 of vcontact, addressed by row name and, for multi-editor rows, by property
    ''' index: "row" index 1 gets the name, "row2" index 0 the dob and index 1 the gender.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        If Me.isReadingMyKad = False Then
            If Me.isReadMyKadSuccessful = True Then
                vcontact.SetCellValue(vcontact.Rows("row").GetRowProperties(1), 0, Me.isMyKadDetails.name)
                vcontact.SetCellValue(vcontact.Rows("rowIC"), 0, Me.isMyKadDetails.ic)
                vcontact.SetCellValue(vcontact.Rows("row2").GetRowProperties(0), 0, Me.isMyKadDetails.dob)
                vcontact.SetCellValue(vcontact.Rows("row2").GetRowProperties(1), 0, Me.isMyKadDetails.gender)
                vcontact.SetCellValue(vcontact.Rows("rowCountry").GetRowProperties(0), 0, Me.isMyKadDetails.citizen)
                vcontact.SetCellValue(vcontact.Rows("rowCountry").GetRowProperties(1), 0, Me.isMyKadDetails.race)


                vcontact.SetCellValue(vcontact.Rows("row3"), 0, Me.isMyKadDetails.address)
                vcontact.SetCellValue(vcontact.Rows("row4").GetRowProperties(0), 0, Me.isMyKadDetails.postcode)
                vcontact.SetCellValue(vcontact.Rows("row4").GetRowProperties(1), 0, Me.isMyKadDetails.city)
                vcontact.SetCellValue(vcontact.Rows("row5").GetRowProperties(0), 0, Me.isMyKadDetails.state)

                ' The photo is stored as generalImgPath\customer\<yyyyMM of today>\<ic><extension
                ' of photoPath>. For example, an ic value plus a photoPath ending in ".jpg" gives
                ' a file named ic + ".jpg" in this month's folder. If that file already exists it
                ' is loaded directly.
                If IO.File.Exists(generalImgPath + "\customer\" + Now.ToString("yyyyMM") + "\" + Me.isMyKadDetails.ic + IO.Path.GetExtension(Me.isMyKadDetails.photoPath)) = True Then
                    Me.picContact.Image = Image.FromFile(generalImgPath + "\customer\" + Now.ToString("yyyyMM") + "\" + Me.isMyKadDetails.ic + IO.Path.GetExtension(Me.isMyKadDetails.photoPath))
                    Me.btnPhoto.Tag = generalImgPath + "\customer\" + Now.ToString("yyyyMM") + "\" + Me.isMyKadDetails.ic + IO.Path.GetExtension(Me.isMyKadDetails.photoPath)
                Else
                    ' When the file does not exist, copyPhotoToPOS copies the card photo into that
                    ' folder under the same name. The path it returns is displayed and kept in
                    ' btnPhoto.Tag.
                    Dim str As String = inventory3x_cls.copyPhotoToPOS(Me.isMyKadDetails.photoPath, 0, generalImgPath & "\customer\" & Now.ToString("yyyyMM"), Me.isMyKadDetails.ic + IO.Path.GetExtension(Me.isMyKadDetails.photoPath))
                    picContact.Image = Image.FromFile(str)
                    btnPhoto.Tag = str
                End If
            End If
            ' The timer stops and the button is re-enabled after both successful and failed reads.
            Me.Timer1.Stop()
            Me.tsReadFromMyCard.Enabled = True
        End If
    End Sub
    Sub populateStructtoPGV()

    End Sub

    ''' <summary>
    ''' Requires the job sheet module flag and a non-empty selectedCustomeruuid. The shared
    ''' frmOptoJobSheet instance has its selected job cleared and its fields reset before the
    ''' customer uuid and name are set, then it opens modally.
    ''' </summary>
    Private Sub tsBtnJobSheet_Click(sender As Object, e As EventArgs) Handles tsBtnJobSheet.Click
        If SN3x.getJobSheetOpto = True Then
            If selectedCustomeruuid = "" Then
                MsgBox("Please select a customer")
                Exit Sub
            End If
            If selectedCustomeruuid <> "" Then
                frmOptoJobSheet.selectedjobuuid = ""
                frmOptoJobSheet.clear()

                frmOptoJobSheet.customeruuid = selectedCustomeruuid
                frmOptoJobSheet.customerName = contact_dll.getComName(selectedCustomeruuid)

                frmOptoJobSheet.ShowDialog()
            End If
        Else
            MsgBox("No Job Sheet module enabled")
        End If
    End Sub

    Private Sub tsLoadJobSheet_Click(sender As Object, e As EventArgs) Handles tsLoadJobSheet.Click
        If SN3x.getJobSheetOpto = True Then
            frmOptoJobSheetOpen.customeruuid = selectedCustomeruuid
            frmOptoJobSheet.customerName = selectedCustomeruuid
            frmOptoJobSheet.txtCustomerName.Text = selectedCustomeruuid
            frmOptoJobSheetOpen.ShowDialog()

            ' After the open dialog closes, a non-empty selection is copied into openjobuuid on
            ' the same form instance.
            If frmOptoJobSheetOpen.selectedjobuuid <> "" Then frmOptoJobSheetOpen.openjobuuid = frmOptoJobSheetOpen.selectedjobuuid
        Else
            MsgBox("No Optometry Job Sheet module enabled")
        End If
    End Sub

    ''' <summary>
    ''' This handler and the two after it follow one pattern: copy selectedCustomeruuid into the
    ''' target form's field, then show that form modally. None of them checks for an empty uuid
    ''' first.
    ''' </summary>
    Private Sub tsBtnRelation_Click(sender As Object, e As EventArgs) Handles tsBtnRelation.Click
        frmRelation.customeruuid = selectedCustomeruuid
        frmRelation.ShowDialog()
    End Sub

    Private Sub tsAging_Click(sender As Object, e As EventArgs) Handles tsAging.Click
        frmAging.selectedcustomeruuid = selectedCustomeruuid
        frmAging.ShowDialog()
    End Sub

    Private Sub tsPuschaseHist_Click(sender As Object, e As EventArgs) Handles tsPuschaseHist.Click
        frmPurchaseHist.selectedCustomeruuid = selectedCustomeruuid
        frmPurchaseHist.ShowDialog()
    End Sub
End Class
