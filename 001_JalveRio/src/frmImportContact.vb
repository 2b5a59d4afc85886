' Imports contacts from a delimited text file into the contact database in one of two modes,
' chosen by im_type: full contact records, or five custom string fields attached to existing
' contacts. The user can save a sample file, then picks a file whose fields are loaded by position
' into a grid whose columns come from a fixed list for each mode. On save, after a backup dialog,
' a background thread walks the grid rows and hands each to processContact or
' processContact_custom, which match existing contacts by the key picked in cboUnique. A timer on
' the UI thread polls the importingContact flag that the worker clears, then closes the wait form.
Imports ixlavel
Imports ixlavel.Contacts
Imports System.IO
Imports System.Threading

Public Class frmImportContact

    ''' <summary>
    ''' Selects which sample file, grid columns, per-row processor and worker thread the form uses.
    ''' im_type must be set before the form is shown, because Load reads it to set the titles and
    ''' checkboxes.
    ''' </summary>
    Enum importType
        importContact = 0
        importContactCustom = 1
    End Enum
    Dim contact3x_cls As clsContact3x
    Public im_type As importType = importType.importContact
    Private ld As New clsLoading
    ''' <summary>
    ''' Copy of cboUnique's text, taken in btnSave_Click before the worker thread starts. The
    ''' per-row processors compare it against the exact item strings added in Load, so a change to
    ''' those strings must be made in both places.
    ''' </summary>
    Private uniqueText As String = ""
    ''' <summary>
    ''' Accounting helper built once per form instance from the server connection settings.
    ''' processContact uses it to look up, create and number sales-ledger accounts.
    ''' </summary>
    Dim acc_cls As New clsAccounting(SettingLoc, WELSALIXAdmin3x.varServerIP, WELSALIXAdmin3x.varServerPort, WELSALIXAdmin3x.varServerUser, WELSALIXAdmin3x.varServerPwd, WELSALIXAdmin3x.varServerDBName)

    Private Sub downloadContactList_csv()
        ' The example row puts <<new>> in Ledger Account, which processContact takes as a request
        ' to create a sales-ledger account with the next generated code. The sample is read back
        ' by position, so its header wording need not match the grid column names.
        Dim lists As String = "Ledger Account,Name,Salutation,Contact Person,Custom Member No,DOB(D/M/Y),NRIC,sex(M/F),Email,addr1,addr2,addr3,city,state,postcode,country,Mobile,Phone,Home,Fax,Web Add,Pos(Unused),Term(Unused),Status(Active/Inactive),member_category,member_no(Unused),member_join_date(D/M/Y),member_start_date(D/M/Y),expire_date(D/M/Y),member_status(Active/Inactive),remark,employeeusercode(loginID)(Unused),custtype(personal/enterprise)(Unused),Contact Group,Job Company,Job Field,Job Position,Nationality,Race,Credit Balance Reset Frequency,Credit Balance Reset Value,GST/SST/VAT,Branch,Upline,Referrer,Recommender,Sponsor,IBO" & vbCrLf &
            "<<new>>,Name,MR,PIC A,CUST-00001,1/8/2005,050801-12-1234,M,xxx@mial.com,addr1,addr2,addr3,Petaling Jaya,Selangor,81900,MY,mobileno,phone,home_no,fax,webadd,pos,Term,Active,testcat,SF001,1/8/2005,1/8/2006,1/8/2007,Inactive,remark,,personal,Group 1,Job Company,Job Field,Job Position,Malaysian,Malay,Monthly,0,,,,,,,"
        ' Swaps every comma for the chosen delimiter, e.g. "Ledger Account,Name" becomes "Ledger
        ' Account|Name" with the pipe option; the comma option leaves the text as it is. No field
        ' in the sample contains a comma, so each comma is a separator.
        If rdoComma.Checked = True Then
            lists = lists.Replace(",", ",")
        ElseIf rdoPaip.Checked = True Then
            lists = lists.Replace(",", "|")
        ElseIf rdoSemiColon.Checked = True Then
            lists = lists.Replace(",", ";")
        End If

        saveCSV("sample_contactlist.csv", lists)

    End Sub

    ''' <summary>
    ''' Custom-mode sample is a header line only, with the same delimiter swap as the full sample.
    ''' </summary>
    Private Sub downloadContactList_custom_csv()
        Dim lists As String = "Ledger Account,Name,PIC,Custom Member No,DOB,Email,Mobile,string1,string2,string3,string4,string5"
        If rdoComma.Checked = True Then
            lists = lists.Replace(",", ",")
        ElseIf rdoPaip.Checked = True Then
            lists = lists.Replace(",", "|")
        ElseIf rdoSemiColon.Checked = True Then
            lists = lists.Replace(",", ";")
        End If

        saveCSV("sample_contactlist_custom_fields.csv", lists)

    End Sub

    ''' <summary>
    ''' Writes data to SettingLoc joined directly with filename, replacing any existing file, then
    ''' opens it with the program the shell has registered for it. Any failure in writing or opening
    ''' is caught and dropped, so the user gets no message.
    ''' </summary>
    Private Sub saveCSV(ByVal filename As String, ByVal data As String)
        Try
            Dim strfilename As String = SettingLoc & filename
            Dim writer As New StreamWriter(strfilename, False)
            writer.WriteLine(data)
            writer.Close()

            Process.Start(strfilename)
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Any im_type other than importContact gets the custom-fields sample.
    ''' </summary>
    Private Sub btnDownloadCSV_Click(sender As System.Object, e As System.EventArgs) Handles btnDownloadCSV.Click
        If Me.im_type = importType.importContact Then
            downloadContactList_csv()
        Else
            downloadContactList_custom_csv()
        End If

    End Sub

    Private Sub btnSelectFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectFile.Click
        ' Whether to load is decided by FileName being non-empty, not by the dialog's result.
        OpenFileDlg.ShowDialog()

        Try
            If OpenFileDlg.FileName <> "" Then
                Me.txtSysFolder.Text = OpenFileDlg.FileName

                Dim sr = New StreamReader(OpenFileDlg.FileName)

                ' Comma is the default when no delimiter option is checked.
                Dim curdeliminator = ","
                If rdoComma.Checked = True Then
                    curdeliminator = ","
                ElseIf rdoPaip.Checked = True Then
                    curdeliminator = "|"
                ElseIf rdoSemiColon.Checked = True Then
                    curdeliminator = ";"
                End If
                Dim maxcount As Integer = 1


                Dim cat As String = ""
                'contact excel fields

                Select Case im_type
                    Case importType.importContact
                        ' Grid column names for full mode; processContact reads cells by these
                        ' exact names, so renaming one here breaks the lookup there. They differ
                        ' from the sample header text (e.g. "Customer Member No" against "Custom
                        ' Member No"), which does no harm because file fields are mapped to
                        ' columns by position.
                        cat = "Ledger Account,Name,Salutation,Contact Person,Customer Member No,DOB,NRIC,Gender,Email,addr1,addr2,addr3,City,State,Postcode,Country,Mobile,Phone,Home,Fax,Web Add,Pos,Term,Status,Mem.Cat,Mem.No,Mem.Join Date,Mem.Start Date,Expire Date,Mem.Status,Remark,Login ID,Cust.Type,Contact Group,Job Company,Job Field,Job Position,Nationality,Race,Credit Balance Reset Frequency,Credit Balance Reset Value,GST/SST/VAT,Branch,Upline,Referrer,Recommender,Sponsor,IBO"
                    Case importType.importContactCustom
                        cat = "Ledger Account,Name,PIC,Customer Member No,DOB,Email,Mobile,string1,string2,string3,string4,string5"
                End Select

                Dim cats As String() = cat.Split(Convert.ToChar(","))

                ' Rows are cleared before columns, and the columns are rebuilt on each file pick,
                ' so a second pick replaces the grid and does not append to it.
                Me.dgwImportContact.Rows.Clear()
                Me.dgwImportContact.Columns.Clear()

                For i = 0 To cats.GetUpperBound(0)
                    Me.dgwImportContact.Columns.Add(cats(i), cats(i))
                Next i


                Dim parser As New Microsoft.VisualBasic.FileIO.TextFieldParser(OpenFileDlg.FileName)
                Using (parser)

                    parser.TextFieldType = Microsoft.VisualBasic.FileIO.FieldType.Delimited
                    parser.SetDelimiters(New String() {curdeliminator})
                    If WELSALIXAdmin3x.varTextDelimiter <> "" Then
                        parser.HasFieldsEnclosedInQuotes = True
                    End If

                    Dim counter As Integer = 1
                    Do While Not parser.EndOfData
                        ' A line the parser cannot split raises MalformedLineException. It is
                        ' caught for that line alone, so the line is skipped and reading carries
                        ' on with the next one.
                        Try
                            ' Sized to the grid's column count, so each added row has exactly one
                            ' value per column whatever the line's field count.
                            Dim objValue(cats.Count - 1) As Object
                            Dim currentRow As String() = parser.ReadFields()

                            'skip first header line, user might of added in gg sheet
                            If currentRow(0) = "Ledger Account" And currentRow(1) = "Name" Then
                            Else
                                ' Pads or trims to the column count. Example: in custom mode there
                                ' are 12 columns, so a line with 7 fields fills columns 0 to 6 and
                                ' leaves 7 to 11 as "", while fields past column 11 are dropped.
                                For i = 0 To cats.Count - 1
                                    If i <= (currentRow.Count - 1) Then
                                        objValue(i) = currentRow(i)
                                    Else
                                        objValue(i) = ""
                                    End If
                                Next
                                counter += 1
                                Me.dgwImportContact.Rows.Add(objValue)
                            End If

                        Catch ex As Microsoft.VisualBasic.FileIO.MalformedLineException
                        End Try


                    Loop

                End Using

                sr.Close()
            End If

        Catch Ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Does nothing when the grid is empty or when the user answers No.
    ''' </summary>
    Private Sub btnSave_Click(sender As System.Object, e As System.EventArgs) Handles btnSave.Click

        If Me.dgwImportContact.RowCount > 0 Then
            Dim msgboxresult As MsgBoxResult = MsgBox("Please confirm if you want to do the data import now, system will backup your data, please restore from backup should any problems occur.", MsgBoxStyle.YesNo)
            If msgboxresult = MsgBoxResult.Yes Then
                ' The backup dialog is modal, so it runs to completion before any contact is
                ' written.
                frmBackingUp.ShowDialog()

                DevExpress.XtraSplashScreen.SplashScreenManager.ShowForm(Me, GetType(WaitForm), True, True)
                ' The flag is raised before the timer starts, so the first tick cannot see a stale
                ' False and close the wait form early. The worker sets it back to False after its
                ' last row.
                importingContact = True
                Timer1.Enabled = True
                Timer1.Start()
                ' Captured here on the UI thread because the worker threads read uniqueText and
                ' not the combo box.
                uniqueText = Me.cboUnique.Text
                Me.taskuuid = ""
                If im_type = importType.importContact Then
                    ' The worker reads the checkboxes and the grid cells from this thread while
                    ' the form stays responsive.
                    Dim writeThread As New Threading.Thread(AddressOf Me.write_admin)
                    writeThread.Start()
                Else
                    Dim writeThread As New Threading.Thread(AddressOf Me.write_contact_custom)
                    writeThread.Start()
                End If

            End If

        End If
    End Sub
    Private taskuuid As String = ""
    ''' <summary>
    ''' Shared between the worker thread, which clears it when done, and Timer1_Tick, which polls
    ''' it.
    ''' </summary>
    Private importingContact As Boolean = False


    Private Sub frmImportItem_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.TopMost = WELSALIXAdmin3x.varTopMost
        Me.Text = Me.Text & setVersionName(Me.Text)
        cboUnique.Items.Clear()
        ' The empty entry and "Name" both fall through to matching by contact name in
        ' processContact.
        cboUnique.Items.Add("")
        cboUnique.Items.Add("mobile no")
        cboUnique.Items.Add("email")
        cboUnique.Items.Add("Customer Member No")
        cboUnique.Items.Add("Ledger Account")
        cboUnique.Items.Add("Name")
        cboUnique.Items.Add("IC")
        If Me.im_type = importType.importContact Then
            Me.Text = "Import Contact"
            Me.btnDownloadCSV.Text = "Download Contact CSV sample"
            chkSkipifExists.Enabled = True
            chkOverwriteifExists.Enabled = True
            chkUpdateFieldsOnly.Enabled = True
            chkAddifNotExists.Enabled = True
        ElseIf Me.im_type = importType.importContactCustom Then

            Me.Text = "Import Contact Custom Fields"
            Me.btnDownloadCSV.Text = "Download Contact Custom fiels CSV sample"
            ' Custom mode starts keyed on mobile number and greys out the conflict options.
            cboUnique.Text = "mobile no"
            chkSkipifExists.Enabled = False
            chkOverwriteifExists.Enabled = False
            chkUpdateFieldsOnly.Enabled = False
            chkAddifNotExists.Enabled = False
        End If

        ' The grid starts empty; its columns are built only when a file is picked.
        Me.dgwImportContact.Rows.Clear()
        Me.dgwImportContact.Columns.Clear()


    End Sub

    ''' <summary>
    ''' Builds a membership category with the given name and status and each discount and
    ''' prepaid-limit setting set to zero or blank, except the per-transaction prepaid limit type,
    ''' which is "Amount". processContact uses it when a row names a category that has no uuid yet.
    ''' </summary>
    Private Function populateCategoryStruct(ByVal categoryname As String, ByVal status As String) As clsMembership.membership_category
        'let's add new category 
        Dim new_struct As New clsMembership.membership_category
        new_struct.category_desc = categoryname
        new_struct.category_details = ""
        new_struct.enable_member_discount = 0
        new_struct.member_discount_amount = 0
        new_struct.member_discount_type = ""
        new_struct.member_minimun_purchase = 0
        new_struct.member_today_sales_sum = 0
        new_struct.member_sales_sum_range = ""
        new_struct.status = status
        new_struct.limit_prepaid_limit_day = 0
        new_struct.limit_prepaid_each_trans = 0
        new_struct.limit_prepaid_each_trans_type = "Amount"
        Return new_struct
    End Function

    ''' <summary>
    ''' Reads grid row i by column name and resolves the branch, the related contacts, any existing
    ''' customer and the ledger account. It then either updates the matched contact (unless
    ''' skipping) or adds a new one (if allowed), and in both cases links the contact group and
    ''' optionally extends the membership expiry.
    ''' </summary>
    Private Sub processContact(ByVal i As Integer, ByVal addifnotexists As Boolean, ByVal skipifexist As Boolean, ByVal overwriteifexists As Boolean)
        Dim branchuuid As String
        Dim branchname, sponsorcusname, ibo, uplinename, referrername, recommendername, accountcode As String

        accountcode = Me.dgwImportContact.Item("Ledger Account", i).Value.ToString
        Dim extname As String = Me.dgwImportContact.Item("Name", i).Value.ToString

        Dim extsalutation As String = Me.dgwImportContact.Item("Salutation", i).Value.ToString
        Dim extcontname As String = Me.dgwImportContact.Item("Contact Person", i).Value.ToString

        Dim extcustmemno As String = Me.dgwImportContact.Item("Customer Member No", i).Value.ToString

        ' Date columns go through parseDateTime with a fixed fallback timestamp as its second
        ' argument; the result is kept as a string.
        Dim extdob As String = parseDateTime(Me.dgwImportContact.Item("DOB", i).Value, "1949-01-01 00:00:01")

        Dim extpassport As String = Me.dgwImportContact.Item("NRIC", i).Value.ToString
        Dim extsex As String = Me.dgwImportContact.Item("Gender", i).Value.ToString

        Dim extemail As String = Me.dgwImportContact.Item("Email", i).Value.ToString

        Dim extaddr1 As String = Me.dgwImportContact.Item("addr1", i).Value.ToString
        Dim extaddr2 As String = Me.dgwImportContact.Item("addr2", i).Value.ToString
        Dim extaddr3 As String = Me.dgwImportContact.Item("addr3", i).Value.ToString

        Dim extcity As String = Me.dgwImportContact.Item("City", i).Value.ToString

        Dim extstate As String = Me.dgwImportContact.Item("State", i).Value.ToString
        Dim extpostcode As String = Me.dgwImportContact.Item("Postcode", i).Value.ToString
        Dim extcountry As String = Me.dgwImportContact.Item("Country", i).Value.ToString

        Dim extmobile As String = Me.dgwImportContact.Item("Mobile", i).Value.ToString
        Dim extphone As String = Me.dgwImportContact.Item("Phone", i).Value.ToString
        Dim exthome As String = Me.dgwImportContact.Item("Home", i).Value.ToString
        Dim extfax As String = Me.dgwImportContact.Item("Fax", i).Value.ToString

        Dim extwebaddr As String = Me.dgwImportContact.Item("Web Add", i).Value.ToString
        Dim extpost As String = Me.dgwImportContact.Item("Pos", i).Value.ToString
        Dim extterm As String = Me.dgwImportContact.Item("Term", i).Value.ToString
        Dim extstatus As String = Me.dgwImportContact.Item("Status", i).Value.ToString
        Dim extmemcat As String = Me.dgwImportContact.Item("Mem.Cat", i).Value.ToString
        Dim extmemno As String = Me.dgwImportContact.Item("Mem.No", i).Value.ToString

        Dim extmemjoindate As String = parseDateTime(Me.dgwImportContact.Item("Mem.Join Date", i).Value, "1949-01-01 00:00:01")
        Dim extmemexpdate As String = parseDateTime(Me.dgwImportContact.Item("Expire Date", i).Value, "1949-01-01 00:00:01")
        Dim extmemstartdate As String = parseDateTime(Me.dgwImportContact.Item("Mem.Start Date", i).Value, "1949-01-01 00:00:01")
        Dim extmemstatus As String = Me.dgwImportContact.Item("Mem.Status", i).Value.ToString
        Dim extremark As String = Me.dgwImportContact.Item("Remark", i).Value.ToString
        Dim extloginId As String = Me.dgwImportContact.Item("Login ID", i).Value.ToString

        Dim extcusttype As String = Me.dgwImportContact.Item("Cust.Type", i).Value.ToString
        Dim extcontactgroup As String = Me.dgwImportContact.Item("Contact Group", i).Value.ToString

        Dim extjobCompany As String = Me.dgwImportContact.Item("Job Company", i).Value.ToString
        Dim extjobField As String = Me.dgwImportContact.Item("Job Field", i).Value.ToString
        Dim extjobPosition As String = Me.dgwImportContact.Item("Job Position", i).Value.ToString

        Dim zextnationality As String = Me.dgwImportContact.Item("Nationality", i).Value.ToString
        Dim zextrace As String = Me.dgwImportContact.Item("Race", i).Value.ToString

        Dim zextcreditbalanceresetfrequency As String = Me.dgwImportContact.Item("Credit Balance Reset Frequency", i).Value.ToString
        Dim zextcreditbalanceresetvalue As String = Me.dgwImportContact.Item("Credit Balance Reset Value", i).Value.ToString
        Dim zgstno As String = Me.dgwImportContact.Item("GST/SST/VAT", i).Value.ToString

        Dim name = Me.dgwImportContact.Item("Branch", i).Value.ToString
        Dim uuid As String = ""

        ' The branch is looked up only for a non-empty name; otherwise branchuuid stays "".
        If name <> "" Then
            uuid = getbranchuuidViaBranchName(name)
        End If
        branchuuid = uuid
        branchname = name

        ' Upline, referrer, recommender and sponsor are each resolved to a customer uuid by exact
        ' name lookup, and each is left "" when its cell is blank.
        uplinename = Me.dgwImportContact.Item("Upline", i).Value.ToString
        Dim uplineuuid As String = ""
        If uplinename <> "" Then
            uplineuuid = contact_dll.getCustuuid_viaName(uplinename)
        End If

        referrername = Me.dgwImportContact.Item("Referrer", i).Value.ToString
        Dim referreruuid As String = ""
        If referrername <> "" Then
            referreruuid = contact_dll.getCustuuid_viaName(referrername)
        End If

        recommendername = Me.dgwImportContact.Item("Recommender", i).Value.ToString
        Dim recommenderuuid As String = ""
        If recommendername <> "" Then
            recommenderuuid = contact_dll.getCustuuid_viaName(recommendername)
        End If

        sponsorcusname = Me.dgwImportContact.Item("Sponsor", i).Value.ToString
        Dim sponsoruuid As String = ""
        If sponsorcusname <> "" Then
            sponsoruuid = contact_dll.getCustuuid_viaName(sponsorcusname)
        End If

        ibo = Me.dgwImportContact.Item("IBO", i).Value.ToString
        'do check on unique text
        Dim custuuid As String = ""
        ' Picks the lookup for an existing contact from the unique key. Example: with "email", a
        ' row's Email cell is searched; "IC" searches the NRIC column; "" or "Name" falls to the
        ' name lookup. A non-empty result marks the row as an existing contact below.
        If uniqueText = "mobile no" Then
            custuuid = contact_dll.getCustuuid_viaPhone(extmobile)
        ElseIf uniqueText = "email" Then
            custuuid = contact_dll.getCustuuid_viaEmail(extemail)
        ElseIf uniqueText = "Customer Member No" Then
            custuuid = contact_dll.getCustuuid_viaCustomMemNo(extcustmemno)
        ElseIf uniqueText = "Ledger Account" Then
            custuuid = contact_dll.getCustuuid_viaLedger_Account(accountcode)
        ElseIf uniqueText = "IC" Then
            custuuid = contact_dll.getCustuuid_viaNRIC(extpassport)
        Else
            custuuid = contact_dll.getCustuuid_viaName(extname)
        End If

        Dim custuuid_return As String = custuuid

        ' Category uuid found by the category name; it stays "" when no category matches, which
        ' later triggers creating one.
        Dim memcatuuid = contact_dll.getMemCatuuidViaMemcat(extmemcat)
        Dim new_struct_contact As New struct_contact
        Dim new_struct_mem As New struct_membership
        new_struct_contact.customeruuid = custuuid_return
        new_struct_contact.name = extname
        Dim glaccuuid = ""

        ' Ledger Account has three cases: "<<new>>" creates an account with the next generated
        ' sales-ledger code; any other non-empty code is looked up and created under that code if
        ' missing; a blank cell leaves glaccuuid "". New accounts take the contact name as
        ' description and the SL type and parent from config.
        If accountcode = "<<new>>" Then
            'insert to account module
            'find server sl_parent uuid
            Dim sl_typeuuid = WELSALIX3x.getConfigPara("SL_TYPE")
            Dim slparentuuid = WELSALIX3x.getConfigPara("SL_PARENT")
            Dim newSLcode = acc_cls.getSalesLedgerAccoutNo()
            Dim new_accCode As New clsAccounting.accCode
            new_accCode.GLacc = newSLcode
            new_accCode.accdesc = new_struct_contact.name
            new_accCode.acctypeid = sl_typeuuid
            new_accCode.parent_code_uuid = slparentuuid
            new_accCode.remark = ""
            new_accCode.ledgerfor = "SL"
            new_accCode.status = "ACTIVE"
            glaccuuid = acc_cls.insertGLAcc(new_accCode)
            ' Advances the ledger code counter only after the insert, so the next <<new>> row
            ' receives the following code.
            acc_cls.setSalesLedgerAccoutNo()
        ElseIf accountcode <> "" Then
            ' An unknown code is created as given, and the generated-code counter is not advanced
            ' for it.
            glaccuuid = acc_cls.getGLAccuuid(accountcode)
            If glaccuuid = "" Then
                Dim sl_typeuuid = WELSALIX3x.getConfigPara("SL_TYPE")
                Dim slparentuuid = WELSALIX3x.getConfigPara("SL_PARENT")
                Dim newSLcode = accountcode
                Dim new_accCode As New clsAccounting.accCode
                new_accCode.GLacc = newSLcode
                new_accCode.accdesc = new_struct_contact.name
                new_accCode.acctypeid = sl_typeuuid
                new_accCode.parent_code_uuid = slparentuuid
                new_accCode.remark = ""
                new_accCode.ledgerfor = "SL"
                new_accCode.status = "ACTIVE"
                glaccuuid = acc_cls.insertGLAcc(new_accCode)
            End If

        End If
        new_struct_contact.address = extaddr1
        new_struct_contact.email = extemail
        new_struct_contact.city = extcity
        new_struct_contact.dob = extdob
        new_struct_contact.remark = extremark
        ' Only "F" and "M" are mapped; any other value leaves sex unassigned.
        If extsex <> "" Then
            If extsex = "F" Then
                new_struct_contact.sex = "Female"
            End If
            If extsex = "M" Then
                new_struct_contact.sex = "Male"
            End If
        End If
        new_struct_contact.state = extstate
        new_struct_contact.fax = extfax
        new_struct_contact.membership_category = extmemcat

        new_struct_contact.membership_category_uuid = memcatuuid 'stay with original, if found in new category check, then update 
        new_struct_mem.membership_category = extmemcat
        new_struct_mem.membership_category_uuid = memcatuuid

        new_struct_contact.memberjoindate = extmemjoindate
        new_struct_contact.membership_status = extmemstatus

        new_struct_contact.phone1 = extmobile
        new_struct_contact.phone2 = extphone
        new_struct_contact.phone3 = exthome
        new_struct_contact.passport = extpassport
        new_struct_contact.postcode = extpostcode
        new_struct_contact.custom_member_no = extcustmemno
        new_struct_contact.customerbrn = ""
        new_struct_contact.contactSource = ""
        ' Shared default for the date fields the import file does not carry.
        Dim defvalue As Date = CDate("1900-01-01")
        new_struct_contact.gst_verified_on = defvalue
        new_struct_contact.gstno = ""
        new_struct_contact.credit_limit = -1
        new_struct_contact.salutation = extsalutation
        new_struct_contact.contact_person = extcontname
        new_struct_contact.outstanding_amt = 0
        new_struct_contact.promise_pay_date = defvalue
        new_struct_contact.next_call_date = CDate(defvalue)
        new_struct_contact.jobCompany = extjobCompany
        new_struct_contact.jobField = extjobField
        new_struct_contact.jobPosition = extjobPosition
        new_struct_contact.glaccuuid = glaccuuid

        new_struct_contact.nationality = zextnationality
        new_struct_contact.race = zextrace
        new_struct_contact.credit_balance_reset_frequency = zextcreditbalanceresetfrequency
        ' Val takes the leading numeric part, e.g. "12abc" gives 12 and a blank or non-numeric
        ' cell gives 0.
        new_struct_contact.credit_balance_reset_value = Val(zextcreditbalanceresetvalue)

        new_struct_contact.status = extstatus


        ' The Login ID cell is turned into an admin id through the employee lookup, with Val
        ' converting the result to a number.
        new_struct_contact.admin_id = Val(employee3x_cls.getAdminIDViaUsercode(extloginId))
        new_struct_contact.uplineuuid = uplineuuid
        new_struct_contact.referreruuid = referreruuid
        ' Replaces the blank gstno set above with the file's GST/SST/VAT value.
        new_struct_contact.gstno = zgstno

        new_struct_contact.branchuuid = branchuuid
        new_struct_contact.recommenderuuid = recommenderuuid
        new_struct_contact.sponsoruuid = sponsoruuid
        new_struct_contact.ibo = ibo

        ' A non-empty Tag on the row's Mem.Cat cell takes precedence over the uuid looked up by
        ' category name, for the membership struct only.
        If Me.dgwImportContact.Item("Mem.Cat", i).Tag IsNot Nothing Then
            If Me.dgwImportContact.Item("Mem.Cat", i).Tag.ToString <> "" Then
                new_struct_mem.membership_category_uuid = Me.dgwImportContact.Item("Mem.Cat", i).Tag.ToString
            Else
                new_struct_mem.membership_category_uuid = memcatuuid
            End If
        Else
            new_struct_mem.membership_category_uuid = memcatuuid
        End If
        new_struct_mem.membership_expiry_date = extmemexpdate
        Dim new_ContactHist_struct As New clsContactHist.contacthistory


        If custuuid <> "" Then

            ' Returns before the contact update; the ledger account work above has already run for
            ' this row.
            If skipifexist = True Then
                Return
            End If

            ' Overwrite only decides whether a missing category is created; updateContact below
            ' runs for each matched contact that is not skipped.
            If overwriteifexists = True Then

                If new_struct_contact.membership_category_uuid = "" And extmemcat <> "" Then
                    Dim new_struct As New clsMembership.membership_category
                    new_struct = populateCategoryStruct(extmemcat, extmemstatus)
                    Dim membership_cls As New clsMembership
                    memcatuuid = membership_cls.setInsertNewCategory(new_struct)
                    'populate membership category uuid 
                    new_struct_contact.membership_category_uuid = memcatuuid
                End If

            End If
            contact_dll.updateContact(new_struct_contact)


            ' Finds the contact group by name, creates it if absent, then links the contact to it.
            If extcontactgroup <> "" Then
                'insert into contact groups 
                Dim contactgroupuuid = contact_dll.getContactGroupUUID(extcontactgroup)
                If contactgroupuuid = "" Then
                    contactgroupuuid = contact_dll.newContactGroup(extcontactgroup)
                End If
                contact_dll.insertContactGroupMatrix(contactgroupuuid, new_struct_contact.customeruuid)
            End If


            new_ContactHist_struct.customeruuid = new_struct_contact.customeruuid
            ' Adds an expiry entry only when the file's expiry is in the future and later than the
            ' current activation end. Example: file expiry 30 days ahead and current end 10 days
            ' ahead give diff 30 and diff_new 20, so an entry is added; a start date whose year is
            ' before 2010 is replaced by the current time.
            If Me.chkUpdateMemExpDate.Checked = True Then

                Dim newexpdate As DateTime = CDate(extmemexpdate)
                Dim diff As Long = DateDiff(DateInterval.Day, DateTime.Now, newexpdate)

                If diff > 0 Then
                    Dim oldexpdate As DateTime = CDate(parseDateTime(contact_dll.getMemberActivateTo(new_struct_contact.customeruuid), "1949-01-01 00:00:01"))
                    Dim diff_new As Long = DateDiff(DateInterval.Day, oldexpdate, newexpdate)
                    If diff_new > 0 Then
                        Dim startdate As DateTime = CDate(extmemstartdate)
                        If startdate.Year < 2010 Then
                            startdate = DateTime.Now
                        End If
                        contact_dll.addMembershipExpiry(new_struct_contact.customeruuid, startdate, newexpdate)
                    End If

                End If

            End If

        Else
            ' When adding is not allowed, a row with no match writes nothing.
            If addifnotexists = True Then

                'let check if got membership category or not, if not insert 
                If new_struct_contact.membership_category_uuid = "" And extmemcat <> "" Then
                    Dim new_struct As New clsMembership.membership_category
                    new_struct = populateCategoryStruct(extmemcat, extmemstatus)
                    Dim membership_cls As New clsMembership
                    memcatuuid = membership_cls.setInsertNewCategory(new_struct)
                    'populate membership category uuid 
                    new_struct_contact.membership_category_uuid = memcatuuid
                End If
                ' The uuid returned for the new contact is used for the group link and the expiry
                ' entry that follow.
                Dim newcustuuid As String = contact_dll.NewContact(new_struct_contact, WELSALIXAdmin3x.varOfflineMode, WELSALIXAdmin3x.varOfflineModeAllowDuplicateContact)

                If extcontactgroup <> "" Then
                    'insert into contact groups 
                    Dim contactgroupuuid = contact_dll.getContactGroupUUID(extcontactgroup)
                    If contactgroupuuid = "" Then
                        contactgroupuuid = contact_dll.newContactGroup(extcontactgroup)
                    End If
                    contact_dll.insertContactGroupMatrix(contactgroupuuid, newcustuuid)
                End If

                new_ContactHist_struct.customeruuid = newcustuuid
                ' A new contact has no earlier activation end, so only the check that the expiry
                ' lies in the future applies.
                If Me.chkUpdateMemExpDate.Checked = True Then
                    Dim newexpdate As DateTime = CDate(extmemexpdate)
                    Dim diff As Long = DateDiff(DateInterval.Day, DateTime.Now, newexpdate)

                    If diff > 0 Then
                        Dim startdate As DateTime = CDate(extmemstartdate)
                        If startdate.Year < 2010 Then
                            startdate = DateTime.Now
                        End If
                        contact_dll.addMembershipExpiry(newcustuuid, (startdate), newexpdate)
                    End If

                End If


            End If
        End If


    End Sub

    ''' <summary>
    ''' Attaches string1 to string5 to an existing contact found by the unique key; rows that match
    ''' no contact write nothing.
    ''' </summary>
    Private Sub processContact_custom(ByVal i As Integer, ByVal addifnotexists As Boolean, ByVal skipifexist As Boolean, ByVal overwriteifexists As Boolean)
        Dim accountcode = Me.dgwImportContact.Item("Ledger Account", i).Value.ToString
        Dim extname As String = Me.dgwImportContact.Item("Name", i).Value.ToString
        Dim extpic As String = Me.dgwImportContact.Item("PIC", i).Value.ToString


        Dim extcustmemno As String = Me.dgwImportContact.Item("Customer Member No", i).Value.ToString

        Dim extdob As String = parseDateTime(Me.dgwImportContact.Item("DOB", i).Value, "1949-01-01 00:00:01")


        Dim extemail As String = Me.dgwImportContact.Item("Email", i).Value.ToString

        Dim extmobile As String = Me.dgwImportContact.Item("Mobile", i).Value.ToString

        Dim extstring1 As String = Me.dgwImportContact.Item("string1", i).Value.ToString
        Dim extstring2 As String = Me.dgwImportContact.Item("string2", i).Value.ToString
        Dim extstring3 As String = Me.dgwImportContact.Item("string3", i).Value.ToString
        Dim extstring4 As String = Me.dgwImportContact.Item("string4", i).Value.ToString
        Dim extstring5 As String = Me.dgwImportContact.Item("string5", i).Value.ToString


        ' This name-based uuid is overwritten by the unique-key match further down.
        Dim custuuid_return As String = contact_dll.selectContactbyname_returnuuid(extname)

        Dim new_struct_contact As New struct_contact
        Dim new_struct_contact_custom As New struct_contact_custom
        Dim new_struct_mem As New struct_membership

        new_struct_contact.customeruuid = custuuid_return
        new_struct_contact.name = extname
        new_struct_contact.email = extemail
        new_struct_contact.dob = extdob
        new_struct_contact.phone1 = extmobile
        new_struct_contact.custom_member_no = extcustmemno


        'do check on unique text
        Dim custuuid As String = ""
        ' Same key dispatch as processContact with two differences: "IC" falls through to the name
        ' lookup, and the member number is searched with getCustuuid_viaMemNo.
        If uniqueText = "mobile no" Then
            custuuid = contact_dll.getCustuuid_viaPhone(extmobile)
        ElseIf uniqueText = "email" Then
            custuuid = contact_dll.getCustuuid_viaEmail(extemail)
        ElseIf uniqueText = "Customer Member No" Then
            custuuid = contact_dll.getCustuuid_viaMemNo(extcustmemno)
        ElseIf uniqueText = "Ledger Account" Then
            custuuid = contact_dll.getCustuuid_viaLedger_Account(accountcode)
        ElseIf uniqueText = "Name" Then
            custuuid = contact_dll.getCustuuid_viaName(extname)
        Else
            custuuid = contact_dll.getCustuuid_viaName(extname)
        End If
        new_struct_contact.customeruuid = custuuid
        If custuuid <> "" Then
            'do custom insert
            Dim new_custom_struct As struct_contact_custom
            ' Each insert carries a blank cus_custom_uuid and the current companyid.
            new_custom_struct.companyid = WELSALIX3x.companyid
            new_custom_struct.cus_custom_uuid = ""
            new_custom_struct.customeruuid = new_struct_contact.customeruuid
            new_custom_struct.string1 = extstring1
            new_custom_struct.string2 = extstring2
            new_custom_struct.string3 = extstring3
            new_custom_struct.string4 = extstring4
            new_custom_struct.string5 = extstring5

            contact_dll.contact_custom_insert(new_custom_struct)
        End If

    End Sub
    ''' <summary>
    ''' Runs on the worker thread: it reads the option checkboxes once, processes every grid row in
    ''' order with a progress line such as "Importing contact custom 3 of 10", then clears
    ''' importingContact so the timer can close the wait form.
    ''' </summary>
    Private Sub write_contact_custom()
        Dim skipifexist, overwriteifexist, updatefieldsonly, addifnotexists As Boolean
        skipifexist = chkSkipifExists.Checked
        overwriteifexist = chkOverwriteifExists.Checked
        updatefieldsonly = chkUpdateFieldsOnly.Checked
        addifnotexists = chkAddifNotExists.Checked
        Dim cats As String = "Ledger Account,Name,PIC,Customer Member No,DOB,Email,Mobile,string1,string2,string3,string4,string5"
        Dim contactcount As Integer = Me.dgwImportContact.Rows.Count
        For i As Integer = 0 To contactcount - 1
            DevExpress.XtraSplashScreen.SplashScreenManager.Default.SetWaitFormDescription("Importing contact custom " & i + 1 & " of " & contactcount)
            processContact_custom(i, addifnotexists, skipifexist, overwriteifexist)
        Next
        'thread ends
        importingContact = False

    End Sub
    ''' <summary>
    ''' Full-mode worker: it reads the option checkboxes once, feeds each grid row to processContact
    ''' in order while updating the wait form text, and clears importingContact when the loop ends.
    ''' </summary>
    Private Sub write_admin()
        Dim skipifexist, overwriteifexist, updatefieldsonly, addifnotexists As Boolean
        skipifexist = chkSkipifExists.Checked
        overwriteifexist = chkOverwriteifExists.Checked
        updatefieldsonly = chkUpdateFieldsOnly.Checked
        addifnotexists = chkAddifNotExists.Checked

        Dim contactcount As Integer = Me.dgwImportContact.Rows.Count

        For i As Integer = 0 To contactcount - 1
            DevExpress.XtraSplashScreen.SplashScreenManager.Default.SetWaitFormDescription("Importing contact " & i + 1 & " of " & contactcount)
            processContact(i, addifnotexists, skipifexist, overwriteifexist)
        Next
        'thread ends
        importingContact = False

    End Sub

    ''' <summary>
    ''' Polls on the UI thread; once the worker has cleared the flag it stops itself and closes the
    ''' wait form.
    ''' </summary>
    Private Sub Timer1_Tick(sender As System.Object, e As System.EventArgs) Handles Timer1.Tick
        If importingContact = False Then
            Timer1.Stop()
            DevExpress.XtraSplashScreen.SplashScreenManager.CloseForm(False)
        End If
    End Sub
End Class
