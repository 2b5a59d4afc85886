' Builds two modal dialogs entirely in code for the point-of-sale form: one for looking up receipt
' numbers and one for picking a contact. Each dialog stacks its labels, text boxes and buttons in
' rows placed relative to earlier controls, and docks an on-screen xwKey keyboard inside a 450x200
' panel. The receipt button opens its dialog, then clears the current sale and loads the receipt
' named in txtReceiptNo through enterReceipt. enterReceipt tries an exact transaction-number
' match, then falls back to a broader search that opens a chooser when more than one sale matches.
' The contact button opens the contact dialog and, once it closes, reads the shared fields
' selected_customer_name and selected_customer_uuid to update btnCustomer.
Imports System.Data.SqlClient
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraEditors

Partial Public Class frmPOS4
    Inherits System.Windows.Forms.Form

    Private Sub SplitContainer1_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles SplitContainer1.SplitterMoved
    End Sub
    ''' <summary>
    ''' Every control is a local of this method, and each position is computed from an earlier
    ''' control, so moving Label1 shifts the whole layout. ShowDialog at the end blocks, so the
    ''' caller resumes only after the dialog closes.
    ''' </summary>
    Private Sub receiptNoForm(currentNo As String)
        Dim frm As New Form
        Dim Label1, Label2, Label3 As Label
        Dim CurrentNoText, SearchNo, CustomNo As TextBox
        Dim btnset, btnsetting, btnPrifix, btnCustomNo As Button

        With frm
            .Name = "receiptForm"
            .Text = "Receipt No"
            .Width = 510
            .Height = 500
        End With

        'Label1
        Label1 = New Label
        With Label1

            .Name = "lblCurrentNo"
            .Width = 120
            .Text = "Current No"
            .Font = New Drawing.Font("Microsoft Sans Serif", 12, Drawing.FontStyle.Regular)
            .Padding = New Padding(2, 2, 2, 2)
            .Location = New Point(20, 20)
        End With
        'currentNo box
        CurrentNoText = New TextBox
        With CurrentNoText
            .Name = "txtCurrentNo"
            .Width = 150
            .Text = currentNo
            .ReadOnly = True
            .Font = New Drawing.Font("Microsoft Sans Serif", 12, Drawing.FontStyle.Regular)
            ' With Label1 at X 20 and width 120, the box starts at X 140 on the same row.
            .Location = New Point(Label1.Location.X + Label1.Width, Label1.Location.Y)
        End With

        'Label2
        Label2 = New Label
        With Label2

            .Name = "lblSearchNo"
            .Width = 120
            .Text = "Search No."
            .Font = New Drawing.Font("Microsoft Sans Serif", 12, Drawing.FontStyle.Regular)
            .Padding = New Padding(2, 2, 2, 2)
            ' Rows stack downward: the previous row's Y, plus its label height, plus a 10 px gap.
            .Location = New Point(Label1.Location.X, Label1.Location.Y + Label1.Height + 10)
        End With
        'searchNo box
        SearchNo = New TextBox
        With SearchNo
            .Name = "txtSearchNo"
            .Width = 150
            .Font = New Drawing.Font("Microsoft Sans Serif", 12, Drawing.FontStyle.Regular)
            .Location = New Point(Label2.Location.X + Label2.Width, Label2.Location.Y)
        End With

        btnset = New Button
        With btnset
            .Name = "btnSearchNo"
            .Width = 60
            ' The height matches the text box so the button lines up with it; X is 140 + 150 =
            ' 290, directly right of the box.
            .Height = SearchNo.Height
            .Font = New Drawing.Font("Microsoft Sans Serif", 12, Drawing.FontStyle.Regular)
            .Text = "..."
            .Location = New Point(SearchNo.Width + SearchNo.Location.X, SearchNo.Location.Y)
            AddHandler .Click, AddressOf btnSearchNo_Click
        End With

        'Label3
        Label3 = New Label
        With Label3

            .Name = "lblCustomNo"
            .Width = 120
            .Text = "Custom No."
            .Font = New Drawing.Font("Microsoft Sans Serif", 12, Drawing.FontStyle.Regular)
            .Padding = New Padding(2, 2, 2, 2)
            .Location = New Point(Label2.Location.X, Label2.Location.Y + Label2.Height + 10)
        End With
        'CustomNo box
        CustomNo = New TextBox
        With CustomNo
            .Name = "txtCustomNo"
            .Width = 150
            .Font = New Drawing.Font("Microsoft Sans Serif", 12, Drawing.FontStyle.Regular)
            .Location = New Point(Label3.Location.X + Label3.Width, Label3.Location.Y)
        End With


        btnPrifix = New Button
        With btnPrifix
            .Name = "btnPrefix"
            .Width = 60
            .Height = CustomNo.Height
            .Font = New Drawing.Font("Microsoft Sans Serif", 12, Drawing.FontStyle.Regular)
            .Text = "Prefix"
            .Location = New Point(CustomNo.Width + CustomNo.Location.X, CustomNo.Location.Y)
            AddHandler .Click, AddressOf btnPrefix_Click
        End With

        btnCustomNo = New Button
        With btnCustomNo
            .Name = "btnCustomNo"
            .Width = 60
            .Height = CustomNo.Height
            .Font = New Drawing.Font("Microsoft Sans Serif", 12, Drawing.FontStyle.Regular)
            .Text = "Set"
            ' Sits right after the Prefix button, at 290 + 60 = 350.
            .Location = New Point(btnPrifix.Width + btnPrifix.Location.X, btnPrifix.Location.Y)
            AddHandler .Click, AddressOf btnCustomNo_Click
        End With

        '################keyboard#####################

        XwKey2 = New xwKeyBoard.xwKey
        With XwKey2
            .Name = "XwKey2"
            .autoBtnSize = True
            .BackColor = SystemColors.ActiveCaption
            .btn_left_margin = 10
            .btn_per_row = 10
            .button_height = 27
            .button_width = 42
            .buttonFontSize = 12
            .calcBoxFontsize = 12
            ' Docked with Fill, the keyboard takes the size of its 450x200 panel, so that panel
            ' decides its final size rather than the Size set below.
            .Dock = DockStyle.Fill
            .DollarSign = "$"
            ' No target yet; GotFocus handlers for the search and custom boxes are attached right
            ' after this block.
            .focusCtrl = Nothing

            .Location = New System.Drawing.Point(0, 0)
            ' This second Name assignment replaces the earlier one, so the control ends up named
            ' XwKey1.
            .Name = "XwKey1"
            .selectKeyboard = xwKeyBoard.xwKey.keyBrdType.calc
            ' Semicolon-separated key captions: ten digits, then letters, "<", ".", a space and
            ' "clear", 40 entries in all, which at btn_per_row 10 make four rows of ten.
            .setKey = "1;2;3;4;5;6;7;8;9;0;q;w;e;r;t;y;u;i;o;p;a;s;d;f;g;h;j;k;l;<;z;x;c;v;b;n;m;.; ;clear"
            .showCalcTextBox = False
            .Size = New System.Drawing.Size(345, 191)
            .TabIndex = 167
            .top_margin = 50

        End With
        AddHandler SearchNo.GotFocus, AddressOf txtSearchNo_GotFocus
        AddHandler CustomNo.GotFocus, AddressOf txtCustomNo_GotFocus
        Dim p As New Panel
        With p
            .Width = 450
            .Height = 200
            .Controls.Add(XwKey2)

            ' The keyboard panel goes 20 px below the Custom No. row.
            .Location = New Point(Label3.Location.X, Label3.Location.Y + Label3.Height + 20)
        End With

        btnsetting = New Button
        With btnsetting
            .Name = "btnReceiptSetting "
            .Width = 80
            .Height = 32
            .Font = New Drawing.Font("Microsoft Sans Serif", 12, Drawing.FontStyle.Regular)
            .Text = "Setting"
            ' Placed from the form's outer size: 510 - 120 = 390 and 500 - 80 = 420, near the
            ' bottom-right corner.
            .Location = New Point(frm.Width - 120, frm.Height - 80)
        End With
        'add to frm
        With frm
            .Controls.Add(Label1)
            .Controls.Add(CurrentNoText)

            .Controls.Add(Label2)
            .Controls.Add(SearchNo)
            .Controls.Add(btnset)

            .Controls.Add(Label3)
            .Controls.Add(CustomNo)
            .Controls.Add(btnPrifix)
            .Controls.Add(btnCustomNo)

            .Controls.Add(p)
            .Controls.Add(btnsetting)
            .StartPosition = FormStartPosition.CenterScreen
            ' This handler runs once, after the dialog is first displayed.
            AddHandler .Shown, AddressOf receiptForm_Shown



        End With

        frm.ShowDialog()

    End Sub
    ''' <summary>
    ''' The dialog comes first; only after it closes is the sale cleared and the stored receipt
    ''' number emptied before a new lookup.
    ''' </summary>
    Private Sub btnReceiptNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReceiptNo.Click
        receiptNoForm(btnReceiptNo.Text)
        pos_cls.clear(False)


        posReceipt.receiptno = ""
        ' A disabled receipt box means no lookup is active: it is enabled and prefilled with
        ' prefix plus running number, and in unpaid-only mode the method stops there so the user
        ' can type.
        If getPOSfrm.txtReceiptNo.Enabled = False Then
            getPOSfrm.txtReceiptNo.Enabled = True
            getPOSfrm.txtReceiptNo.Focus()
            getPOSfrm.txtReceiptNo.Text = WELSALIXAdmin3x.varPrefix + runningReceiptNo
            If WELSALIXAdmin3x.varShowMatchUnpaidOnly = True Then
                Exit Sub
            End If
        End If

        ' Either a non-empty box or unpaid-only mode continues, so in unpaid-only mode even an
        ' empty box runs the broad search in enterReceipt.
        If getPOSfrm.txtReceiptNo.Text <> "" Or WELSALIXAdmin3x.varShowMatchUnpaidOnly = True Then

            posReceipt.receiptno = getPOSfrm.txtReceiptNo.Text

            Dim posuuid As String = enterReceipt(posReceipt.receiptno)

            ' Empty here means no receipt matched, or the chooser returned an empty
            ' selectedposuuid.
            If posuuid = "" Then
                Dim msg As New frmTopMsgBox

                msg.showMsg("The receipt does not exist", True, "", False, "", False, "", False, 1300, True, True)
                ' After a failed lookup the box goes back to prefix plus running number, ready for
                ' the next attempt.
                getPOSfrm.txtReceiptNo.Text = WELSALIXAdmin3x.varPrefix + runningReceiptNo
            Else
                'select posdetail

                pos_cls.populatePOS(posuuid, False, "", False)

            End If
            ' Focus moves to txtMfgCode2 whether or not the receipt was found.
            txtMfgCode2.Focus()

        End If

    End Sub

    ''' <summary>
    ''' Returns the posuuid of the sale that owns the given transaction number, or an empty or
    ''' Nothing value when none is found. The connection opened here stays open while the chooser
    ''' dialog is shown.
    ''' </summary>
    Private Function enterReceipt(ByVal receiptno As String) As String
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim posuuid As String
        'check number of receipt  if more than 1 receipt show list
        cmd.CommandText = "Select COALESCE(pos.posuuid,'') from pos_payment left join pos on pos.posuuid=pos_payment.posuuid where pos_payment.transno=@transno and pos.companyid=@companyid"
        cmd.Parameters.AddWithValue("@transno", receiptno)
        cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        posuuid = cmd.ExecuteScalar
        ' ExecuteScalar gives Nothing when no row matches, and VB treats Nothing = "" as True, so
        ' both no row and an empty COALESCE result lead to the fallback search.
        If posuuid = "" Then
            Dim dtReceiptNum As New DataTable
            Dim sql As String

            Dim searchCriteria As String = ""
            ' An empty receipt number adds no transno filter, so every sale of the company is
            ' listed, or only unpaid ones in unpaid-only mode. The @transno parameter is still
            ' added below but is then unused.
            If receiptno <> "" Then
                searchCriteria += " and pos_payment.transno like '%' + @transno + '%' "
            End If
            If WELSALIXAdmin3x.varShowMatchUnpaidOnly = True Then
                ' A payment counts as unpaid while its paid amount is below its amount.
                searchCriteria += " and pos_payment.paidamount < pos_payment.amount "
            End If
            ' Grouping by posuuid gives one row per sale, with pos_c counting its payment rows;
            ' for example, three payments spread over two sales give two rows, which sends the
            ' user to the chooser.
            sql = "Select pos.posuuid, count(pos.posuuid) as pos_c from pos_payment left join pos on pos.posuuid=pos_payment.posuuid where pos.companyid=@companyid " + searchCriteria + " group by pos.posuuid"
            Dim da As SqlClient.SqlDataAdapter = getAdp(sql)
            da.SelectCommand.Parameters.AddWithValue("@transno", receiptno)
            da.SelectCommand.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)

            da.Fill(dtReceiptNum)

            ' With no rows, posuuid keeps the first query's result, which the caller treats as not
            ' found.
            If dtReceiptNum.Rows.Count > 0 Then
                If dtReceiptNum.Rows.Count > 1 Then
                    ' The chooser receives the search text through transnoQ; its choice is read
                    ' back from selectedposuuid after ShowDialog returns.
                    frmMatchedReceipts3x.transnoQ = receiptno
                    frmMatchedReceipts3x.Location = New Point(getPOSfrm.Location.X, 200)
                    ' Setting SplitterDistance throws if the value does not fit the container's
                    ' current size; the error is swallowed so the chooser still opens.
                    Try
                        frmMatchedReceipts3x.SplitContainer1.SplitterDistance = 400
                    Catch ex As Exception

                    End Try

                    frmMatchedReceipts3x.ShowDialog()
                    posuuid = frmMatchedReceipts3x.selectedposuuid
                Else
                    ' A single match is used directly, without showing the chooser.
                    posuuid = dtReceiptNum(0)("posuuid").ToString
                End If
            End If
        End If


        cmd.Connection.Close()
        Return posuuid
    End Function
    ''''''''''''''''''''''''''''''''''''''''''''''contact''''''''''''''''''''''''''''''''''''''''

    Private Sub contactsSearch(current_ContactName As String, current_customeruuid As String)
        ' Builds the contact picker. After it closes, the result is read from the shared
        ' selected_customer_name and selected_customer_uuid fields rather than from the dialog's
        ' controls.
        Dim frm As New Form
        Dim Label1, Label2 As Label
        Dim CurrentContact, SearchContact As TextBox

        Dim btnset, btnsetting, btnList, btnDetail, btnClear As Button

        With frm
            .Name = "customerForm"
            .Text = "Contacts"
            .Width = 510
            .Height = 580
            .Icon = My.Resources.idea_ico32
        End With

        'Label1
        Label1 = New Label
        With Label1

            .Name = "lblCurrentContact"
            .Width = 120
            .Text = "Current"
            .Font = New Drawing.Font("Microsoft Sans Serif", 12, Drawing.FontStyle.Regular)
            .Padding = New Padding(2, 2, 2, 2)
            .Location = New Point(20, 20)
        End With
        'currentNo box
        CurrentContact = New TextBox
        With CurrentContact
            .Name = "txtCurrentContact"
            .Width = 150
            .Text = current_ContactName
            ' Tag carries the current customer's uuid next to the displayed name.
            .Tag = current_customeruuid
            .ReadOnly = True
            .TabStop = False
            .Font = New Drawing.Font("Microsoft Sans Serif", 12, Drawing.FontStyle.Regular)
            .Location = New Point(Label1.Location.X + Label1.Width, Label1.Location.Y)
        End With

        'Label2
        Label2 = New Label
        With Label2

            .Name = "lblSearchContact"
            .Width = 120
            .Text = "Search Contact"
            .Font = New Drawing.Font("Microsoft Sans Serif", 12, Drawing.FontStyle.Regular)
            .Padding = New Padding(2, 2, 2, 2)
            .Location = New Point(Label1.Location.X, Label1.Location.Y + Label1.Height + 10)
        End With
        'searchNo box
        Dim leContacts As New DevExpress.XtraEditors.GridLookUpEdit
        Dim gridView1 As New DevExpress.XtraGrid.Views.Grid.GridView
        Dim SearchContact2 As New TextBox
        ' SearchContact and SearchContact2 are the same text box, so settings made through either
        ' name apply to it.
        SearchContact = SearchContact2
        With SearchContact
            .Name = "txtSearchContact"
            .Width = 150
            .Text = ""
            .Font = New Drawing.Font("Microsoft Sans Serif", 12, Drawing.FontStyle.Regular)
            .Location = New Point(Label2.Location.X + Label2.Width, Label2.Location.Y)
            AddHandler .TextChanged, AddressOf txtSearchContact_TextChanged

        End With
        With leContacts
            .Name = "leContacts"

            .Properties.View = gridView1

            ' StartsWith filtering with ImmediatePopup opens the dropdown as soon as the user
            ' types, showing only rows whose text begins with the input.
            .Properties.PopupFilterMode = PopupFilterMode.StartsWith
            .Properties.ImmediatePopup = True
            .Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.Standard
            .Properties.NullText = ""
            .Properties.PopupFormSize = New System.Drawing.Size(450, 150)
            .Location = New Point(Label2.Location.X + Label2.Width, Label2.Location.Y + Label2.Height + 10)
            .Properties.Appearance.Font = New Drawing.Font("Microsoft Sans Serif", 12, Drawing.FontStyle.Regular)
            .Properties.Appearance.Options.UseFont = True
            .Properties.View = gridView1
            ' Binds to the form-level dt_contact table; PopulateViewColumns creates one grid
            ' column per table field, and the loop below then trims them.
            .Properties.DataSource = dt_contact
            .Properties.PopulateViewColumns()
        End With


        gridView1.RefreshData()

        gridView1.OptionsView.ShowAutoFilterRow = True


        gridView1.OptionsView.RowAutoHeight = True


        ' Every column is hidden first, then only comname, contact_person and office_no are shown
        ' with their own captions; a field missing from dt_contact simply produces no column.
        For Each c As GridColumn In gridView1.Columns
            c.Visible = False

            Select Case c.FieldName
                Case "comname"
                    c.Visible = True
                    c.Caption = "Customer"
                    c.Width = 180
                Case "contact_person"
                    c.Visible = True
                    c.Caption = "P.I.C"

                Case "office_no"
                    c.Visible = True
                    c.Caption = "Mobile No."
            End Select

        Next

        With leContacts
            .Properties.NullText = ""
            .Width = 300
            .Properties.DisplayMember = "comname"
            ' The box displays the company name, while its value is the customer uuid.
            .Properties.ValueMember = "customeruuid"
        End With
        'btnDetail
        btnDetail = New Button
        With btnDetail
            .Name = "btnContactDetail"
            .Width = 120
            .Height = 32
            .Font = New Drawing.Font("Microsoft Sans Serif", 12, Drawing.FontStyle.Regular)
            .Text = "Detail"
            ' Placed below the lookup: Label2's row, plus the lookup's height, plus a 15 px gap.
            .Location = New Point(Label2.Location.X + Label2.Width, Label2.Location.Y + Label2.Height + leContacts.Height + 15)
        End With

        btnset = New Button
        With btnset
            .Name = "btnContactSet"
            .Width = 120
            .Height = 32
            .Font = New Drawing.Font("Microsoft Sans Serif", 12, Drawing.FontStyle.Regular)
            .Text = "Ok"
            .Location = New Point(btnDetail.Location.X + btnDetail.Width, btnDetail.Location.Y)
            AddHandler .Click, AddressOf btnSet_Click
        End With
        '################keyboard#####################

        XwKey3 = New xwKeyBoard.xwKey
        With XwKey3
            .Name = "XwKey2"
            .autoBtnSize = True
            .BackColor = SystemColors.ActiveCaption
            .btn_left_margin = 10
            .btn_per_row = 10
            .button_height = 27
            .button_width = 42
            .buttonFontSize = 12
            .calcBoxFontsize = 12
            .Dock = DockStyle.Fill
            .DollarSign = "$"
            .focusCtrl = Nothing

            .Location = New System.Drawing.Point(0, 0)
            .Name = "XwKey1"
            .selectKeyboard = xwKeyBoard.xwKey.keyBrdType.calc
            .setKey = "1;2;3;4;5;6;7;8;9;0;q;w;e;r;t;y;u;i;o;p;a;s;d;f;g;h;j;k;l;<;z;x;c;v;b;n;m;.; ;clear"
            .showCalcTextBox = False
            .Size = New System.Drawing.Size(345, 191)
            .TabIndex = 167
            .top_margin = 50

        End With
        AddHandler leContacts.GotFocus, AddressOf leContacts_GotFocus
        AddHandler SearchContact.GotFocus, AddressOf txtSearchContact_GotFocus


        Dim p As New Panel
        With p
            .Width = 450
            .Height = 200
            .Controls.Add(XwKey3)

            ' The panel goes 180 px further down than the button row, leaving room for the List
            ' and Clear buttons below it.
            .Location = New Point(Label2.Location.X, Label2.Location.Y + Label2.Height + btnDetail.Height + 180)
        End With
        'btnSetting
        btnsetting = New Button
        With btnsetting
            .Name = "btnReceiptSetting "
            .Width = 80
            .Height = 32
            .Font = New Drawing.Font("Microsoft Sans Serif", 12, Drawing.FontStyle.Regular)
            .Text = "Setting"
            ' Same corner placement as in the receipt dialog, but with this form's height: 510 -
            ' 120 = 390 and 580 - 80 = 500.
            .Location = New Point(frm.Width - 120, frm.Height - 80)
        End With
        'btnCustomerList
        btnList = New Button
        With btnList
            .Name = "btnContactList"
            .Width = 120
            .Height = 32
            .Font = New Drawing.Font("Microsoft Sans Serif", 12, Drawing.FontStyle.Regular)
            .Text = "List"
            .Location = New Point(btnDetail.Location.X, btnDetail.Location.Y + btnDetail.Height)
            AddHandler .Click, AddressOf btnList_Click
        End With
        btnClear = New Button
        With btnClear
            .Name = "btnContactClear"
            .Width = 120
            .Height = 32
            .Font = New Drawing.Font("Microsoft Sans Serif", 12, Drawing.FontStyle.Regular)
            .Text = "Clear"
            .Location = New Point(btnList.Location.X + btnList.Width, btnList.Location.Y)
            AddHandler .Click, AddressOf btnClear_Click
        End With
        'add to frm
        With frm
            .Controls.Add(Label1)
            .Controls.Add(CurrentContact)

            .Controls.Add(Label2)
            .Controls.Add(SearchContact)
            .Controls.Add(leContacts)


            .Controls.Add(p)

            .Controls.Add(btnsetting)
            .Controls.Add(btnset)
            .Controls.Add(btnDetail)
            .Controls.Add(btnList)
            .Controls.Add(btnClear)


            .StartPosition = FormStartPosition.CenterScreen
            AddHandler .Shown, AddressOf customerForm_Shown


        End With

        frm.ShowDialog()

        ' btnCustomer changes only when both the name and the uuid are non-empty, so a partial
        ' selection keeps the previous customer.
        If selected_customer_name <> "" And selected_customer_uuid <> "" Then
            btnCustomer.Text = selected_customer_name
            btnCustomer.Tag = selected_customer_uuid
        End If

        ' contactInfo runs even when nothing was selected and receives whatever uuid is stored,
        ' which may be empty.
        contactInfo(selected_customer_uuid)
    End Sub

    Private Sub btnCustomer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCustomer.Click
        ' The current customer name and uuid are passed in so the dialog can show them as the
        ' current contact.
        contactsSearch(btnCustomer.Text, btnCustomer.Tag.ToString)

        Dim k As Integer = 100

        ' When a customer is set the panel heights stay as they are; only an empty Tag shrinks
        ' pCustomer to 40 and pInfo to 160.
        If btnCustomer.Tag.ToString <> "" Then

        Else
            pCustomer.Height = 40
            pInfo.Height = 160
        End If

    End Sub
End Class
