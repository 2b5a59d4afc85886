' Imports vendor records from a delimited text file into the vendor tables. A sample file can be
' written and opened, using whichever delimiter radio button is chosen. Selecting a file parses it
' with that same delimiter into the grid, one fixed column per field plus a running number. Saving
' asks for confirmation, shows the backup dialog, then runs the import on a worker thread that
' reads each grid row and adds, updates or skips the vendor, keyed by company name, according to
' the option checkboxes. The importingVendor flag is shared between that thread and a form timer,
' which closes the wait form once the flag is cleared.
Imports System.IO
Imports Microsoft.VisualBasic.FileIO
Imports DevExpress.XtraSplashScreen
Imports ixlavel

Public Class frmImportVendor
    ''' <summary>
    ''' Set True before the worker thread starts and set False by write_admin after its loop over
    ''' the rows; Timer1_Tick polls it to know when to close the wait form.
    ''' </summary>
    Dim importingVendor As Boolean = False

    Private Sub frmImportVendor_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        Me.Text = Me.Text & setVersionName(Me.Text)

        ' The grid starts with no rows or columns; btnSelectFile_Click builds the columns again
        ' each time a file is loaded.
        dgwImportVendor.Rows.Clear()
        dgwImportVendor.Columns.Clear()

    End Sub

    ''' <summary>
    ''' Writes a template with the header line and one example row, then opens it with the program
    ''' associated with .csv files.
    ''' </summary>
    Private Sub btnDownloadCSV_Click(sender As Object, e As EventArgs) Handles btnDownloadCSV.Click

        Dim sWFilename As String
        Dim line As String = "GL Account,Company Name,Vendor Name,Salutation(Mr/Ms),FName,Payment Type,Bank Acc No,Approved(Y/N),Reason Approved,Term(7 Days/14 Days/30 Days/60 Days/90 Days/C.O.D/Cash/F.O.C),Phone No,Mobile No,Fax,Email,Web Add,Add 1,Add 2,Add 3,City,State,Postcode,Country,Order From Phone,Order From Fax,Order From Email,Order From Web Add,Order From Add1,Order From Add2,Order From Add3,Order From City,Order From State,Order From Postcode,Order From Country,Order From Company Name,Order From Contact Name,Parent Acc Company Name,No Return Accepted(Y/N),Lead Time,Order From Mobile" & vbCrLf & _
            "<<NewGL>>,import_vendor3,import_vendorname,Mr,Sample test 2,Payable,12345,Y,Pass,7 Days,010-1234567,019-123456,604-1234567,www.abc@mail.com.my,www.test.com.my,12 Jalan Besar,Lorong 12,Taman Perkaka,Nibong Tebal,Pulau Pinang,14100,Malaysia,010-9876543,604-9876543,www.efg@mail.com.my,www.test@google.com.my,213 Jalan ABC,Plot 42B,Kawasan Perindustrian 1,Juru,Pulau Pinang,16201,Malaysia,import_vendor3 comp,import_vendor3,V1 test,N,10,019-9876543"

        ' The same delimiter choice drives parsing in btnSelectFile_Click, so a template written
        ' with one choice reads back correctly only with the same choice. Every comma in both
        ' lines is replaced, e.g. with the pipe option the header starts GL Account|Company Name|.
        If rdoComma.Checked = True Then
            line = line.Replace(",", ",")
        ElseIf rdoPaip.Checked = True Then
            line = line.Replace(",", "|")
        ElseIf rdoSemiColon.Checked = True Then
            line = line.Replace(",", ";")
        End If

        Try
            'download sample file
            sWFilename = SettingLoc & "sample_vendorlist.csv"
            ' False means any earlier sample at this path is overwritten rather than appended to.
            ' Failures in writing or opening are swallowed by the empty Catch, so the user sees
            ' nothing happen.
            Dim objWriter As New System.IO.StreamWriter(sWFilename, False)
            objWriter.WriteLine(line)
            objWriter.Close()
            System.Diagnostics.Process.Start(sWFilename)

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Loads the chosen file into the grid for review only; nothing is written to the database
    ''' here.
    ''' </summary>
    Private Sub btnSelectFile_Click(sender As Object, e As EventArgs) Handles btnSelectFile.Click

        OpenFileDlg.ShowDialog()

        Dim allData As String

        Dim delimArr() As String

        Dim rdNewFile As System.IO.StreamReader
        Dim strDelimiter As String

        Try
            ' An empty file name means no file is chosen, and the grid is left as it was.
            If OpenFileDlg.FileName <> "" Then
                'open the file for reading
                rdNewFile = New System.IO.StreamReader(OpenFileDlg.FileName)

                strDelimiter = ","
                If rdoComma.Checked = True Then
                    strDelimiter = ","
                ElseIf rdoPaip.Checked = True Then
                    strDelimiter = "|"
                ElseIf rdoSemiColon.Checked = True Then
                    strDelimiter = ";"
                End If

                Dim headercount As Integer
                headercount = 1
                ' The column list is fixed, not read from the file: a leading No column for the
                ' running row number, then the 39 fields in the same order as the sample header. A
                ' field's position in the file, not its header text, decides which column it
                ' fills.
                allData = "No,GL Account,Company Name,Vendor Name,Salutation(Mr/Ms),FName,Payment Type,Bank Acc No,Approved(Y/N),Reason Approved,Term(7 Days/14 Days/30 Days/60 Days/90 Days/C.O.D/Cash/F.O.C),Phone No,Mobile No,Fax,Email,Web Add,Add 1,Add 2,Add 3,City,State,Postcode,Country,Order From Phone,Order From Fax,Order From Email,Order From Web Add,Order From Add1,Order From Add2,Order From Add3,Order From City,Order From State,Order From Postcode,Order From Country,Order From Company Name,Order From Contact Name,Parent Acc Company Name,No Return Accepted(Y/N),Lead Time,Order From Mobile"

                ' Split on commas whatever delimiter the file uses, because this is the internal
                ' list; it yields 40 names, with No at index 0.
                delimArr = allData.Split(",")

                Dim i As Integer
                dgwImportVendor.Rows.Clear()
                dgwImportVendor.Columns.Clear()

                For i = 0 To delimArr.GetUpperBound(0)
                    ' Each column's name equals its header text, which processvendor relies on
                    ' when it looks cells up by name, so a change here must be matched there.
                    dgwImportVendor.Columns.Add(delimArr(i), delimArr(i))
                Next

                'go through each row of file to display datas
                Dim delimiter() As Char = {CChar(Chr(34))}

                Using MyReader As New TextFieldParser(OpenFileDlg.FileName)
                    Dim currentRow As String()
                    MyReader.TextFieldType = FieldType.Delimited

                    MyReader.SetDelimiters(strDelimiter)
                    ' Quoted-field handling is switched on when the text delimiter setting is
                    ' non-empty; otherwise the parser keeps its own default.
                    If WELSALIXAdmin3x.varTextDelimiter <> "" Then
                        MyReader.HasFieldsEnclosedInQuotes = True
                    End If


                    Dim rowcount As Integer
                    rowcount = 1
                    ' Loop through all fields in the file. 
                    ' If any lines are corrupt, skip them and continue parsing. 
                    While Not MyReader.EndOfData
                        ' A MalformedLineException from ReadFields drops only that line and
                        ' parsing goes on; any other exception reaches the outer empty Catch and
                        ' stops loading, keeping the rows added so far.
                        Try
                            Dim objRowAr(delimArr.Count) As Object
                            currentRow = MyReader.ReadFields()

                            ' A line whose first two fields equal the first two header texts is
                            ' taken as a header and skipped wherever it appears; a header in other
                            ' wording would load as a data row.
                            If currentRow(0) = "GL Account" And currentRow(1) = "Company Name" Then
                                Continue While
                            End If

                            ' Field c goes to grid column c + 1 because column 0 holds the row
                            ' number. Fields missing from a short line become empty strings, e.g.
                            ' a line of 5 fields fills GL Account through FName and leaves the
                            ' rest blank, so every cell later has a value for ToString. Fields
                            ' past the known columns are not read.
                            For c = 0 To delimArr.Count - 1
                                If c <= currentRow.Count - 1 Then
                                    objRowAr(c + 1) = currentRow(c)
                                Else
                                    objRowAr(c + 1) = ""
                                End If
                            Next
                            ' Only kept rows are numbered, so skipped header and malformed lines
                            ' leave no gaps.
                            objRowAr(0) = rowcount
                            rowcount = rowcount + 1
                            dgwImportVendor.Rows.Add(objRowAr)
                        Catch ex As MalformedLineException
                        End Try
                    End While
                End Using

            End If
        Catch ex As Exception
        End Try

    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        ' Nothing happens when the grid has no rows.
        If dgwImportVendor.RowCount <= 0 Then

        Else
            Dim setopt As MsgBoxResult

            setopt = MsgBox("Please confirm if you want to do the data import now, system will backup your data, please restore from backup should any problems occur.", MsgBoxStyle.YesNo)
            If setopt = MsgBoxResult.Yes Then
                ' The backup dialog is modal and finishes before the wait form appears and any
                ' data is written.
                frmBackingUp.ShowDialog()

                SplashScreenManager.ShowForm(Me, GetType(WaitForm), True, True, False, ParentFormState.Locked)

                ' The flag must be True before the timer starts; otherwise the first tick would
                ' see False and close the wait form while the import is still running.
                importingVendor = True
                Timer1.Enabled = True
                Timer1.Start()

                ' The import runs off the UI thread so the wait form keeps updating; the timer,
                ' not this thread, closes it.
                Dim thread1 As New Threading.Thread(AddressOf write_admin)
                thread1.Start()

            End If
        End If


    End Sub
    ''' <summary>
    ''' Runs on the worker thread. The option checkboxes are read once before the loop, so every row
    ''' is processed with the same choices.
    ''' </summary>
    Private Sub write_admin()
        Dim chkbox_addifnotexists, chkbox_skipifexists, chkbox_overwriteifexists, chkbox_updatefieldsonly As Boolean
        chkbox_skipifexists = chkSkipifExists.Checked
        chkbox_overwriteifexists = chkOverwriteifExists.Checked
        chkbox_updatefieldsonly = chkUpdateFieldsOnly.Checked
        chkbox_addifnotexists = chkAddifNotExists.Checked

        'get the vendor info
        Dim rowc As Integer
        rowc = dgwImportVendor.Rows.Count

        For i As Integer = 0 To rowc - 1
            ' Shows progress such as Importing Vendors 3 of 10 before that row is processed.
            DevExpress.XtraSplashScreen.SplashScreenManager.Default.SetWaitFormDescription("Importing Vendors " & (i + 1) & " of " & rowc)
            processvendor(i, chkbox_addifnotexists, chkbox_skipifexists, chkbox_overwriteifexists)

        Next

        ' Reached only when no exception has escaped processvendor for any row; Timer1_Tick then
        ' stops and closes the wait form.
        importingVendor = False

    End Sub

    ''' <summary>
    ''' Turns grid row i into the vendor, contact and order-contact structures and writes them
    ''' according to the options. Company name is the key: it finds the existing vendor uuid,
    ''' decides whether the vendor exists, and is stored as the vendor code.
    ''' </summary>
    Private Sub processvendor(i As Integer, addifnotexists As Boolean, skipifexist As Boolean, overwriteifexists As Boolean)
        Dim gl_account, company_name, vendor_name, salutation, fname, payment_type, bank_acc_no, approved, reason_approved, term, phone_no, mobile_no, fax, email, web_add As String
        Dim add1, add2, add3, city, state, postcode, country As String
        Dim order_from_phone, order_from_fax, order_from_email, order_from_web_add As String
        Dim order_add1, order_add2, order_add3, order_city, order_state, order_postcode, order_country As String
        Dim order_from_company_name, parent_acc_company_name As String
        Dim no_return_accepted, lead_time, order_from_mobile As String

        ' Cells are read by column name, so these texts must match the headers created in
        ' btnSelectFile_Click exactly; the empty-string padding there gives every cell a value.
        gl_account = dgwImportVendor.Item("GL Account", i).Value.ToString
        company_name = dgwImportVendor.Item("Company Name", i).Value.ToString
        vendor_name = dgwImportVendor.Item("Vendor Name", i).Value.ToString
        salutation = dgwImportVendor.Item("Salutation(Mr/Ms)", i).Value.ToString
        fname = dgwImportVendor.Item("FName", i).Value.ToString
        payment_type = dgwImportVendor.Item("Payment Type", i).Value.ToString
        bank_acc_no = dgwImportVendor.Item("Bank Acc No", i).Value.ToString
        approved = dgwImportVendor.Item("Approved(Y/N)", i).Value.ToString
        reason_approved = dgwImportVendor.Item("Reason Approved", i).Value.ToString
        term = dgwImportVendor.Item("Term(7 Days/14 Days/30 Days/60 Days/90 Days/C.O.D/Cash/F.O.C)", i).Value.ToString
        phone_no = dgwImportVendor.Item("Phone No", i).Value.ToString
        mobile_no = dgwImportVendor.Item("Mobile No", i).Value.ToString
        fax = dgwImportVendor.Item("Fax", i).Value.ToString
        email = dgwImportVendor.Item("Email", i).Value.ToString
        web_add = dgwImportVendor.Item("Web Add", i).Value.ToString

        add1 = dgwImportVendor.Item("Add 1", i).Value.ToString
        add2 = dgwImportVendor.Item("Add 2", i).Value.ToString
        add3 = dgwImportVendor.Item("Add 3", i).Value.ToString
        city = dgwImportVendor.Item("City", i).Value.ToString
        state = dgwImportVendor.Item("State", i).Value.ToString
        postcode = dgwImportVendor.Item("Postcode", i).Value.ToString
        country = dgwImportVendor.Item("Country", i).Value.ToString

        order_from_phone = dgwImportVendor.Item("Order From Phone", i).Value.ToString
        order_from_fax = dgwImportVendor.Item("Order From Fax", i).Value.ToString
        order_from_email = dgwImportVendor.Item("Order From Email", i).Value.ToString
        order_from_web_add = dgwImportVendor.Item("Order From Web Add", i).Value.ToString

        order_add1 = dgwImportVendor.Item("Order From Add1", i).Value.ToString
        order_add2 = dgwImportVendor.Item("Order From Add2", i).Value.ToString
        order_add3 = dgwImportVendor.Item("Order From Add3", i).Value.ToString
        order_city = dgwImportVendor.Item("Order From City", i).Value.ToString
        order_state = dgwImportVendor.Item("Order From State", i).Value.ToString
        order_postcode = dgwImportVendor.Item("Order From Postcode", i).Value.ToString
        order_country = dgwImportVendor.Item("Order From Country", i).Value.ToString

        order_from_company_name = dgwImportVendor.Item("Order From Company Name", i).Value.ToString
        parent_acc_company_name = dgwImportVendor.Item("Parent Acc Company Name", i).Value.ToString
        no_return_accepted = dgwImportVendor.Item("No Return Accepted(Y/N)", i).Value.ToString
        lead_time = dgwImportVendor.Item("Lead Time", i).Value.ToString
        order_from_mobile = dgwImportVendor.Item("Order From Mobile", i).Value.ToString

        'write data here
        Dim varVendorColumn As New clsVendor(WELSALIX3x, db_conn)
        Dim vuuid As String
        ' Looked up before the existence test; for an existing vendor this is the uuid that update
        ' uses.
        vuuid = varVendorColumn.getVendoruuidByname(company_name)
        'get terms_uuid
        Dim uuid_term As String
        ' The save branches below treat an empty result for a non-empty term as a term that must
        ' be created.
        uuid_term = varVendorColumn.getTermUUID(term)

        'define vendor structure
        Dim varVendor As clsVendor.vendor
        Dim varVendorContact As clsVendor.vendorContact
        Dim varVendorOrderContact As clsVendor.vendorOrderContact

        'try populate the data into the respective field
        varVendorContact.vendoruuid = vuuid
        varVendorOrderContact.vendoruuid = vuuid
        varVendorContact.vendoruuid = vuuid

        varVendor.vendorCode = company_name
        varVendor.salutation = salutation
        varVendor.personInCharge = fname

        ' Only Y or y counts as yes; any other text, including blank, gives False. No Return
        ' Accepted follows the same rule.
        If approved = "Y" Or approved = "y" Then
            varVendor.approved = True
        Else
            varVendor.approved = False
        End If

        varVendor.terms = uuid_term

        ' Left empty here and filled only in the add or overwrite branches, once the GL account is
        ' resolved.
        varVendor.glaccuuid = ""

        If no_return_accepted = "Y" Or no_return_accepted = "y" Then
            varVendor.noreturnaccepted = True
        Else
            varVendor.noreturnaccepted = False
        End If

        varVendor.lead = lead_time
        varVendor.ApproveReason = reason_approved
        varVendor.remark = ""
        varVendor.taxID = ""

        varVendor.terminated = False
        varVendor.terminateReason = ""
        varVendor.parentAccCode = ""
        varVendor.brn = ""

        Dim ndate As Date
        ' A fixed date of 1900-01-01 is stored for the GST status verification date on every row.
        ndate = CDate("1900-01-01")
        varVendor.dategststatusverified = ndate

        varVendorContact.address1 = add1
        varVendorContact.address2 = add2
        varVendorContact.address3 = add3
        varVendorContact.city = city
        varVendorContact.state = state
        varVendorContact.postcode = postcode
        varVendorContact.country = country
        varVendorContact.email = email
        varVendorContact.fax = fax
        varVendorContact.phone = phone_no
        varVendorContact.mobile = mobile_no
        varVendorContact.web = web_add
        varVendorContact.salutation = salutation
        varVendorContact.vendorCode = company_name
        varVendorContact.personInCharge = fname

        varVendorOrderContact.orderPhone = order_from_phone
        varVendorOrderContact.orderFax = order_from_fax
        varVendorOrderContact.orderEmail = order_from_email
        varVendorOrderContact.orderWeb = order_from_web_add

        varVendorOrderContact.orderAddress1 = order_add1
        varVendorOrderContact.orderAddress2 = order_add2
        varVendorOrderContact.orderAddress3 = order_add3
        varVendorOrderContact.orderCity = order_city
        varVendorOrderContact.orderState = order_state
        varVendorOrderContact.orderPostcode = order_postcode
        varVendorOrderContact.orderCountry = order_country

        varVendorOrderContact.orderCompanyName = order_from_company_name
        varVendorOrderContact.orderMobile = order_from_mobile
        varVendorOrderContact.orderName = ""


        'first check if vendor exists, if exists based on settings

        If varVendorColumn.getVendorExist(company_name) = True Then

            'skip if exists
            If skipifexist = True Then
                'do nothing
            ElseIf overwriteifexists = True Then
                'write/overwrite the entry
                If uuid_term = "" And term <> "" Then
                    ' Skip wins when both skip and overwrite are ticked, and with neither ticked
                    ' an existing vendor is left alone. A term text with no match is saved as a
                    ' new term and its uuid used; e.g. an unmatched 7 Days creates a new term,
                    ' while an empty term gives an empty uuid.
                    uuid_term = varVendorColumn.saveVendorTerm(term, "")
                    varVendor.terms = uuid_term
                ElseIf uuid_term <> "" Then
                    varVendor.terms = uuid_term
                Else
                    varVendor.terms = ""
                End If

                ' <<NewGL>> is matched case-insensitively and creates a new GL account named after
                ' the company; any other text is looked up as an existing account and its result
                ' stored as returned.
                If gl_account.ToLower = "<<newgl>>" Then
                    'first need to write a new gl acc entry
                    Dim new_gl_uuid As String
                    new_gl_uuid = varVendorColumn.saveGlAcc(company_name, "")
                    varVendor.glaccuuid = new_gl_uuid
                Else
                    'for existing one
                    Dim varVendorAcc As New clsAccounting(SettingLoc, WELSALIXAdmin3x.varServerIP, WELSALIXAdmin3x.varServerPort, WELSALIXAdmin3x.varServerUser, WELSALIXAdmin3x.varServerPwd, WELSALIXAdmin3x.varServerDBName)
                    Dim getgluuid As String
                    ' A separate accounting object, built from the server settings, does this
                    ' lookup.
                    getgluuid = varVendorAcc.getGLAccuuid(gl_account)
                    varVendor.glaccuuid = getgluuid
                End If

                ' Replaces the stored vendor identified by the uuid found before the existence
                ' test.
                varVendorColumn.update(vuuid, varVendor, varVendorContact, varVendorOrderContact)

            End If
        Else
            'add if does not exist
            If addifnotexists = True Then
                'save a vendor here
                If uuid_term = "" And term <> "" Then
                    ' Same term and GL handling as the overwrite branch; a change to one should be
                    ' copied to the other so both paths stay in step.
                    uuid_term = varVendorColumn.saveVendorTerm(term, "")
                    varVendor.terms = uuid_term
                ElseIf uuid_term <> "" Then
                    varVendor.terms = uuid_term
                Else
                    varVendor.terms = ""
                End If

                If gl_account.ToLower = "<<newgl>>" Then
                    'first need to write a new gl acc entry
                    Dim new_gl_uuid As String
                    new_gl_uuid = varVendorColumn.saveGlAcc(company_name, "")
                    varVendor.glaccuuid = new_gl_uuid
                Else
                    'for existing one
                    Dim varVendorAcc As New clsAccounting(SettingLoc, WELSALIXAdmin3x.varServerIP, WELSALIXAdmin3x.varServerPort, WELSALIXAdmin3x.varServerUser, WELSALIXAdmin3x.varServerPwd, WELSALIXAdmin3x.varServerDBName)
                    Dim getgluuid As String
                    getgluuid = varVendorAcc.getGLAccuuid(gl_account)
                    varVendor.glaccuuid = getgluuid
                End If

                ' A vendor that is not found is created only when Add if Not Exists is ticked;
                ' otherwise the row is dropped without notice.
                varVendorColumn.save(varVendor, varVendorContact, varVendorOrderContact)

            End If

        End If

    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        ' Runs on the UI thread and polls the flag cleared by write_admin; once it is False the
        ' timer stops and the wait form closes.
        If importingVendor = False Then
            Timer1.Stop()
            SplashScreenManager.CloseForm(False)
        End If
    End Sub
End Class
