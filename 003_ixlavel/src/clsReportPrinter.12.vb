' Builds a text export of a contact list: the caller passes a DataTable of contacts and one
' Boolean per possible column, and gets back a single string. It first writes a pipe-separated
' header of the chosen column labels. It then walks every row of the table and writes one
' pipe-separated line per contact, with the same columns in the same fixed order, so header and
' data line up only while the two sections keep matching blocks. Free-text fields go through
' qualifyCSV, and three membership columns are fetched per row from contacts_cls by the row's
' customeruuid. A DevExpress wait form is opened before the row loop, updated on each row and
' closed after it, and the finished text is framed by marker lines such as ~~header start~~ and
' ~~dashline~~.
Imports System.Drawing.Printing
Imports ixlavel.Utils

Partial Public Class clsReportPrinter

    ''' <summary>
    ''' Column order in the output is set by the order of the If blocks below, not by the order of
    ''' these parameters; for example, LedgerAcc sits near the end of the list but is the first
    ''' column whenever it is set. Each True flag reads its own column name from contactDT, so the
    ''' table needs the columns of the selected flags. It also needs comname, which the wait-form
    ''' message reads for every row, and customeruuid when MembershipFrom, MembershipTo or
    ''' MemberStatus is set. Asking a DataRow for a column name the table lacks raises an
    ''' ArgumentException.
    ''' </summary>
    Function prepareContactListReport(ByVal rpt_type As rptType_selection, ByVal contactDT As DataTable, ByVal name As Boolean, ByVal IC As Boolean, _
                                ByVal address As Boolean, ByVal postcode As Boolean, ByVal city As Boolean, ByVal state As Boolean, _
                                ByVal email As Boolean, ByVal mobile As Boolean, ByVal phone2 As Boolean, ByVal phone3 As Boolean, _
                                ByVal fax As Boolean, ByVal remark As Boolean, ByVal jobposition As Boolean, ByVal jobfield As Boolean, _
                                ByVal jobcompany As Boolean, ByVal custommemberno As Boolean, ByVal dob As Boolean, ByVal age As Boolean, _
                                ByVal gender As Boolean, ByVal insertedon As Boolean, ByVal alternateEmail As Boolean, _
                                ByVal PIC As Boolean, ByVal LedgerAcc As Boolean, ByVal Salutation As Boolean, ByVal Country As Boolean, _
                                ByVal WebAdd As Boolean, ByVal Pos As Boolean, ByVal Term As Boolean, ByVal Status As Boolean, _
                                ByVal ContactGroup As Boolean, ByVal MemberCat As Boolean, ByVal MemberNo As Boolean, _
                                ByVal MemberJoinDate As Boolean, ByVal MemberStatus As Boolean, ByVal EmpUserCode As Boolean, _
                                ByVal CustType As Boolean, ByVal Prepaid As Boolean, ByVal Redeem As Boolean, ByVal Nationality As Boolean, ByVal Race As Boolean, _
                                ByVal CreditBalResetFre As Boolean, ByVal CreditBalResetVal As Boolean, _
                                ByVal MembershipFrom As Boolean, ByVal MembershipTo As Boolean, ByVal GST As Boolean, ByVal Branch As Boolean, _
                                ByVal Upline As Boolean, ByVal Referrer As Boolean, ByVal Recommender As Boolean, _
                                ByVal Sponsor As Boolean, ByVal Ibo As Boolean) As String

        ' Collects the header labels joined by pipes; it stays empty until the first selected
        ' label is added, and each block checks that to decide whether a leading pipe is needed.
        Dim headerString As String = ""

        ' Every header block follows the same pattern: the first label added goes in bare, and
        ' every later one gets a leading pipe. With LedgerAcc, name and email set, the header
        ' becomes Ledger Account|Name|Email. A new column needs a block here and a matching block
        ' at the same position in the row loop.
        If LedgerAcc = True Then
            If headerString = "" Then
                headerString = headerString + "Ledger Account"
            Else
                headerString = headerString + "|Ledger Account"
            End If
        End If
        If name = True Then
            If headerString = "" Then
                headerString = headerString + "Name"
            Else
                headerString = headerString + "|Name"
            End If
        End If
        If Salutation = True Then
            If headerString = "" Then
                headerString = headerString + "Salutation"
            Else
                headerString = headerString + "|Salutation"
            End If
        End If
        If PIC = True Then
            If headerString = "" Then
                headerString = headerString + "Contact Person"
            Else
                headerString = headerString + "|Contact Person"
            End If
        End If
        If custommemberno = True Then
            If headerString = "" Then
                headerString = headerString + "Custom Member No"
            Else
                headerString = headerString + "|Custom Member No"
            End If
        End If
        ' The D/M/Y in the label describes the dd/MM/yyyy format the row loop uses for this
        ' column.
        If dob = True Then
            If headerString = "" Then
                headerString = headerString + "DOB(D/M/Y)"
            Else
                headerString = headerString + "|DOB(D/M/Y)"
            End If
        End If
        If IC = True Then
            If headerString = "" Then
                headerString = headerString + "IC/Passport"
            Else
                headerString = headerString + "|IC/Passport"
            End If
        End If
        If gender = True Then
            If headerString = "" Then
                headerString = headerString + "Gender"
            Else
                headerString = headerString + "|Gender"
            End If
        End If
        If email = True Then
            If headerString = "" Then
                headerString = headerString + "Email"
            Else
                headerString = headerString + "|Email"
            End If
        End If
        ' One flag adds three header columns here; the row loop fills them from add1, add2 and
        ' add3 joined with pipes, so the column count stays equal to the header's.
        If address = True Then
            If headerString = "" Then
                headerString = headerString + "Address 1|Address 2|Address 3"
            Else
                headerString = headerString + "|Address 1|Address 2|Address 3"
            End If
        End If
        If city = True Then
            If headerString = "" Then
                headerString = headerString + "City"
            Else
                headerString = headerString + "|City"
            End If
        End If
        If state = True Then
            If headerString = "" Then
                headerString = headerString + "State"
            Else
                headerString = headerString + "|State"
            End If
        End If
        If postcode = True Then
            If headerString = "" Then
                headerString = headerString + "Postcode"
            Else
                headerString = headerString + "|Postcode"
            End If
        End If
        If Country = True Then
            If headerString = "" Then
                headerString = headerString + "Country"
            Else
                headerString = headerString + "|Country"
            End If
        End If
        ' Mobile is filled from mobileno, while Phone and Home below come from office_no2 and
        ' office_no3 in the row loop.
        If mobile = True Then
            If headerString = "" Then
                headerString = headerString + "Mobile"
            Else
                headerString = headerString + "|Mobile"
            End If
        End If
        If phone2 = True Then
            If headerString = "" Then
                headerString = headerString + "Phone"
            Else
                headerString = headerString + "|Phone"
            End If
        End If
        If phone3 = True Then
            If headerString = "" Then
                headerString = headerString + "Home"
            Else
                headerString = headerString + "|Home"
            End If
        End If
        If fax = True Then
            If headerString = "" Then
                headerString = headerString + "Fax"
            Else
                headerString = headerString + "|Fax"
            End If
        End If
        If WebAdd = True Then
            If headerString = "" Then
                headerString = headerString + "Web Add"
            Else
                headerString = headerString + "|Web Add"
            End If
        End If
        ' Pos, Term, Mem.No, employeeusercode and custtype are labelled Unused, and the row loop
        ' writes a single space for each of them, so selecting one adds a column that is blank in
        ' every line.
        If Pos = True Then
            If headerString = "" Then
                headerString = headerString + "Pos(Unused)"
            Else
                headerString = headerString + "|Pos(Unused)"
            End If
        End If
        If Term = True Then
            If headerString = "" Then
                headerString = headerString + "Term(Unused)"
            Else
                headerString = headerString + "|Term(Unused)"
            End If
        End If
        ' The label names Active/Inactive, but the row loop writes the status column as it is
        ' stored, without mapping the value.
        If Status = True Then
            If headerString = "" Then
                headerString = headerString + "Status(Active/Inactive)"
            Else
                headerString = headerString + "|Status(Active/Inactive)"
            End If
        End If
        ' Mem.Cat is filled from category_desc in the row loop.
        If MemberCat = True Then
            If headerString = "" Then
                headerString = headerString + "Mem.Cat"
            Else
                headerString = headerString + "|Mem.Cat"
            End If
        End If
        If MemberNo = True Then
            If headerString = "" Then
                headerString = headerString + "Mem.No(Unused)"
            Else
                headerString = headerString + "|Mem.No(Unused)"
            End If
        End If
        If MemberJoinDate = True Then
            If headerString = "" Then
                headerString = headerString + "Mem.Join Date(D/M/Y)"
            Else
                headerString = headerString + "|Mem.Join Date(D/M/Y)"
            End If
        End If
        ' Start Date and Expire Date are looked up per row through contacts_cls rather than read
        ' from contactDT.
        If MembershipFrom = True Then
            If headerString = "" Then
                headerString = headerString + "Start Date(D/M/Y)"
            Else
                headerString = headerString + "|Start Date(D/M/Y)"
            End If
        End If
        If MembershipTo = True Then
            If headerString = "" Then
                headerString = headerString + "Expire Date(D/M/Y)"
            Else
                headerString = headerString + "|Expire Date(D/M/Y)"
            End If
        End If
        ' Unlike the Status column, this one is mapped in the row loop to exactly Active or
        ' Inactive.
        If MemberStatus = True Then
            If headerString = "" Then
                headerString = headerString + "Mem.Status(Active/Inactive)"
            Else
                headerString = headerString + "|Mem.Status(Active/Inactive)"
            End If
        End If
        If remark = True Then
            If headerString = "" Then
                headerString = headerString + "Remark"
            Else
                headerString = headerString + "|Remark"
            End If
        End If
        If EmpUserCode = True Then
            If headerString = "" Then
                headerString = headerString + "employeeusercode(loginID)(Unused)"
            Else
                headerString = headerString + "|employeeusercode(loginID)(Unused)"
            End If
        End If
        If CustType = True Then
            If headerString = "" Then
                headerString = headerString + "custtype(personal/enterprise)(Unused)"
            Else
                headerString = headerString + "|custtype(personal/enterprise)(Unused)"
            End If
        End If
        ' Contact Group has a header label here, while the row loop writes a single space in its
        ' place rather than reading a column.
        If ContactGroup = True Then
            If headerString = "" Then
                headerString = headerString + "Contact Group"
            Else
                headerString = headerString + "|Contact Group"
            End If
        End If
        If jobcompany = True Then
            If headerString = "" Then
                headerString = headerString + "Job Company"
            Else
                headerString = headerString + "|Job Company"
            End If
        End If
        If jobfield = True Then
            If headerString = "" Then
                headerString = headerString + "Job Field"
            Else
                headerString = headerString + "|Job Field"
            End If
        End If
        If jobposition = True Then
            If headerString = "" Then
                headerString = headerString + "Job Position"
            Else
                headerString = headerString + "|Job Position"
            End If
        End If
        If age = True Then
            If headerString = "" Then
                headerString = headerString + "Age"
            Else
                headerString = headerString + "|Age"
            End If
        End If
        ' Insert On is written from datecreation with the default ToString of its value, not with
        ' the dd/MM/yyyy format used for the date of birth and membership dates.
        If insertedon = True Then
            If headerString = "" Then
                headerString = headerString + "Insert On"
            Else
                headerString = headerString + "|Insert On"
            End If
        End If
        If alternateEmail = True Then
            If headerString = "" Then
                headerString = headerString + "Alternate Email"
            Else
                headerString = headerString + "|Alternate Email"
            End If
        End If
        If Prepaid = True Then
            If headerString = "" Then
                headerString = headerString + "Prepaid"
            Else
                headerString = headerString + "|Prepaid"
            End If
        End If
        If Redeem = True Then
            If headerString = "" Then
                headerString = headerString + "Redeem"
            Else
                headerString = headerString + "|Redeem"
            End If
        End If
        If Nationality = True Then
            If headerString = "" Then
                headerString = headerString + "Nationality"
            Else
                headerString = headerString + "|Nationality"
            End If
        End If
        If Race = True Then
            If headerString = "" Then
                headerString = headerString + "Race"
            Else
                headerString = headerString + "|Race"
            End If
        End If
        If CreditBalResetFre = True Then
            If headerString = "" Then
                headerString = headerString + "Credit Balance Reset Frequency"
            Else
                headerString = headerString + "|Credit Balance Reset Frequency"
            End If
        End If
        If CreditBalResetVal = True Then
            If headerString = "" Then
                headerString = headerString + "Credit Balance Reset Value"
            Else
                headerString = headerString + "|Credit Balance Reset Value"
            End If
        End If
        ' GST/SST/VAT is filled from the gstno column.
        If GST = True Then
            If headerString = "" Then
                headerString = headerString + "GST/SST/VAT"
            Else
                headerString = headerString + "|GST/SST/VAT"
            End If
        End If

        If Branch = True Then
            If headerString = "" Then
                headerString = headerString + "Branch"
            Else
                headerString = headerString + "|Branch"
            End If
        End If
        If Upline = True Then
            If headerString = "" Then
                headerString = headerString + "Upline"
            Else
                headerString = headerString + "|Upline"
            End If
        End If
        If Referrer = True Then
            If headerString = "" Then
                headerString = headerString + "Referrer"
            Else
                headerString = headerString + "|Referrer"
            End If
        End If
        If Recommender = True Then
            If headerString = "" Then
                headerString = headerString + "Recommender"
            Else
                headerString = headerString + "|Recommender"
            End If
        End If
        If Sponsor = True Then
            If headerString = "" Then
                headerString = headerString + "Sponsor"
            Else
                headerString = headerString + "|Sponsor"
            End If
        End If
        ' IBO is the last header label, and its value is the last field of each line, so columns
        ' appended after this block leave existing column positions unchanged.
        If Ibo = True Then
            If headerString = "" Then
                headerString = headerString + "IBO"
            Else
                headerString = headerString + "|IBO"
            End If
        End If

        ' The result is built line by line: a header start marker, the header, a header end marker
        ' and a ~~line~~ marker, then each contact line followed by ~~dashline~~, and a final
        ' ~~Double line~~. With two contacts that makes nine lines in all.
        Dim returnString As String = ""
        returnString = returnString + "~~header start~~" + vbNewLine
        returnString = returnString + headerString + vbNewLine
        returnString = returnString + "~~header end~~" + vbNewLine
        returnString = returnString + "~~line~~" + vbNewLine

        ' Holds the fields of the current contact; it is reset to an empty string at the start of
        ' every row, so the first-field check in each block works per row.
        Dim line As String = ""
        Dim lineCount As Integer = 1

        ' The wait form is shown here and closed after the loop, and SetWaitFormDescription inside
        ' the loop relies on it being open, so these calls need to stay in this order around the
        ' row loop.
        DevExpress.XtraSplashScreen.SplashScreenManager.ShowForm(GetType(WaitForm), True, True)
        ' Counts rows for the progress text only; it shows as one-based because it is incremented
        ' before the message is set.
        Dim counter As Integer = 0

        For Each rowitem As DataRow In contactDT.Rows
            counter = counter + 1
            ' For the 3rd of 50 rows with comname Acme, the message reads Exporting Acme(3/50);
            ' comname is read here whether or not the Name column is selected.
            DevExpress.XtraSplashScreen.SplashScreenManager.Default.SetWaitFormDescription("Exporting " + rowitem.Item("comname").ToString + "(" + counter.ToString + "/" + contactDT.Rows.Count.ToString + ")")
            'normal contact report

            line = ""
            ' The ledger value is written with a leading space in both branches, so after this
            ' block line is never empty, and every later column gets its pipe even when glacc is
            ' blank.
            If LedgerAcc = True Then
                If line = "" Then
                    line = line + " " + rowitem.Item("glacc").ToString
                Else
                    line = line + "| " + rowitem.Item("glacc").ToString
                End If
            End If

            ' Line breaks in the name are replaced with the ~~newline~~ marker before qualifyCSV,
            ' so a multi-line name cannot split one contact across several output lines.
            ' Contact_person, the address parts and remark get the same treatment, while other
            ' text columns are written as they are.
            If name = True Then
                If line = "" Then
                    line = line + qualifyCSV(rowitem.Item("comname").ToString.Replace(vbNewLine, "~~newline~~"))
                Else
                    line = line + "|" + qualifyCSV(rowitem.Item("comname").ToString.Replace(vbNewLine, "~~newline~~"))
                End If
            End If
            If Salutation = True Then
                If line = "" Then
                    line = line + rowitem.Item("salutation").ToString
                Else
                    line = line + "|" + rowitem.Item("salutation").ToString
                End If
            End If
            If PIC = True Then
                If line = "" Then
                    line = line + qualifyCSV(rowitem.Item("contact_person").ToString.Replace(vbNewLine, "~~newline~~"))
                Else
                    line = line + "|" + qualifyCSV(rowitem.Item("contact_person").ToString.Replace(vbNewLine, "~~newline~~"))
                End If
            End If
            If custommemberno = True Then
                If line = "" Then
                    line = line + rowitem.Item("custom_member_no").ToString
                Else
                    line = line + "|" + rowitem.Item("custom_member_no").ToString
                End If
            End If
            ' The date starts at 1 January 1900, and that value serves as a marker. If dob is
            ' empty or cannot be converted, the exception is swallowed, the date stays in 1900 and
            ' the column is written blank.
            If dob = True Then
                Dim dobDate As Date = "1900-01-01"
                Try
                    ' CType of a string to Date parses with the current culture, so how a stored
                    ' text is read as day and month depends on the machine's regional settings.
                    dobDate = CType(rowitem.Item("dob").ToString, Date)
                Catch ex As Exception

                End Try

                Dim dobString As String = dobDate.ToString("dd/MM/yyyy")
                ' The check looks only at the year, so a dob of 5 March 1990 is written as
                ' 05/03/1990, while any date falling in 1900 is written as an empty field.
                If dobDate.Year = 1900 Then
                    dobString = ""
                End If

                If line = "" Then
                    line = line + dobString
                Else
                    line = line + "|" + dobString
                End If
            End If
            If IC = True Then
                If line = "" Then
                    line = line + rowitem.Item("ic").ToString
                Else
                    line = line + "|" + rowitem.Item("ic").ToString
                End If
            End If
            If gender = True Then
                If line = "" Then
                    line = line + rowitem.Item("sex").ToString
                Else
                    line = line + "|" + rowitem.Item("sex").ToString
                End If
            End If
            If email = True Then
                If line = "" Then
                    line = line + rowitem.Item("email").ToString
                Else
                    line = line + "|" + rowitem.Item("email").ToString
                End If
            End If
            ' The three address parts are joined with pipes and passed to qualifyCSV as one
            ' string, matching the three labels the header added for this flag. For add1 Main St,
            ' an empty add2 and add3 Town, the text passed in is Main St||Town.
            If address = True Then
                If line = "" Then
                    line = line + qualifyCSV(rowitem.Item("add1").ToString.Replace(vbNewLine, "~~newline~~") + "|" + rowitem.Item("add2").ToString.Replace(vbNewLine, "~~newline~~") + "|" + rowitem.Item("add3").ToString.Replace(vbNewLine, "~~newline~~"))
                Else
                    line = line + "|" + qualifyCSV(rowitem.Item("add1").ToString.Replace(vbNewLine, "~~newline~~") + "|" + rowitem.Item("add2").ToString.Replace(vbNewLine, "~~newline~~") + "|" + rowitem.Item("add3").ToString.Replace(vbNewLine, "~~newline~~"))
                End If
            End If
            If city = True Then
                If line = "" Then
                    line = line + rowitem.Item("city").ToString
                Else
                    line = line + "|" + rowitem.Item("city").ToString
                End If
            End If
            If state = True Then
                If line = "" Then
                    line = line + rowitem.Item("state").ToString
                Else
                    line = line + "|" + rowitem.Item("state").ToString
                End If
            End If
            If postcode = True Then
                If line = "" Then
                    line = line + rowitem.Item("postcode").ToString
                Else
                    line = line + "|" + rowitem.Item("postcode").ToString
                End If
            End If
            If Country = True Then
                If line = "" Then
                    line = line + rowitem.Item("country").ToString
                Else
                    line = line + "|" + rowitem.Item("country").ToString
                End If
            End If
            If mobile = True Then
                If line = "" Then
                    line = line + rowitem.Item("mobileno").ToString
                Else
                    line = line + "|" + rowitem.Item("mobileno").ToString
                End If
            End If
            If phone2 = True Then
                If line = "" Then
                    line = line + rowitem.Item("office_no2").ToString
                Else
                    line = line + "|" + rowitem.Item("office_no2").ToString
                End If
            End If
            If phone3 = True Then
                If line = "" Then
                    line = line + rowitem.Item("office_no3").ToString
                Else
                    line = line + "|" + rowitem.Item("office_no3").ToString
                End If
            End If
            If fax = True Then
                If line = "" Then
                    line = line + rowitem.Item("fax_no").ToString
                Else
                    line = line + "|" + rowitem.Item("fax_no").ToString
                End If
            End If
            If WebAdd = True Then
                If line = "" Then
                    line = line + rowitem.Item("webadd").ToString
                Else
                    line = line + "|" + rowitem.Item("webadd").ToString
                End If
            End If
            ' Pos has no data column; a single space holds its place so later fields stay under
            ' their header labels. Term, MemberNo, EmpUserCode, CustType and ContactGroup below do
            ' the same.
            If Pos = True Then
                If line = "" Then
                    line = line + " "
                Else
                    line = line + "| "
                End If
            End If
            If Term = True Then
                If line = "" Then
                    line = line + " "
                Else
                    line = line + "| "
                End If
            End If
            ' The stored status value is written unchanged, unlike MemberStatus further down,
            ' which is mapped to Active or Inactive.
            If Status = True Then
                If line = "" Then
                    line = line + rowitem.Item("status").ToString
                Else
                    line = line + "|" + rowitem.Item("status").ToString
                End If
            End If
            If MemberCat = True Then
                If line = "" Then
                    line = line + rowitem.Item("category_desc").ToString
                Else
                    line = line + "|" + rowitem.Item("category_desc").ToString
                End If
            End If
            If MemberNo = True Then
                If line = "" Then
                    line = line + " "
                Else
                    line = line + "| "
                End If
            End If
            If MemberJoinDate = True Then
                ' Same 1900 marker as the date of birth: a missing or unreadable
                ' member_date_elected becomes an empty field.
                Dim memberDate As Date = "1900-01-01"
                Try
                    memberDate = CType(rowitem.Item("member_date_elected").ToString, Date)
                Catch ex As Exception

                End Try

                Dim memberDateString As String = memberDate.ToString("dd/MM/yyyy")
                If memberDate.Year = 1900 Then
                    memberDateString = ""
                End If

                If line = "" Then
                    line = line + memberDateString
                Else
                    line = line + "|" + memberDateString
                End If
            End If
            If MembershipFrom = True Then
                Dim memberDate As Date = "1900-01-01"
                Try
                    ' The start date comes from contacts_cls.getMemberActivateFrom for this
                    ' customeruuid, with one call per row while this column is selected. Only the
                    ' first ten characters of the returned string are converted, and a string
                    ' shorter than ten characters makes Substring throw, which the Catch absorbs.
                    memberDate = CType(contacts_cls.getMemberActivateFrom(rowitem.Item("customeruuid").ToString).Substring(0, 10), Date)
                Catch ex As Exception

                End Try

                ' There is no 1900 check here, unlike the date of birth and join date, so when the
                ' lookup or conversion fails the column shows 01/01/1900 rather than a blank.
                Dim memberDateString As String = memberDate.ToString("dd/MM/yyyy")

                If line = "" Then
                    line = line + memberDateString
                Else
                    line = line + "|" + memberDateString
                End If
            End If
            If MembershipTo = True Then
                Dim memberDate As Date = "1900-01-01"
                Try
                    ' Same per-row lookup and ten-character conversion as the start date, using
                    ' getMemberActivateTo; a failure likewise leaves 01/01/1900 in the column.
                    memberDate = CType(contacts_cls.getMemberActivateTo(rowitem.Item("customeruuid").ToString).Substring(0, 10), Date)
                Catch ex As Exception

                End Try

                Dim memberDateString As String = memberDate.ToString("dd/MM/yyyy")

                If line = "" Then
                    line = line + memberDateString
                Else
                    line = line + "|" + memberDateString
                End If
            End If
            If MemberStatus = True Then
                Dim memberStatusValue As String = contacts_cls.getMemberStatus(rowitem.Item("customeruuid").ToString)
                Dim statusString As String = "Inactive"
                ' The comparison goes through ToUpper, so active, Active and ACTIVE all print
                ' Active, and any other value, including an empty string, prints Inactive.
                If memberStatusValue.ToString.ToUpper = "ACTIVE" Then
                    statusString = "Active"
                End If
                If line = "" Then
                    line = line + statusString
                Else
                    line = line + "|" + statusString
                End If
            End If
            If remark = True Then
                If line = "" Then
                    line = line + qualifyCSV(rowitem.Item("remark").ToString.Replace(vbNewLine, "~~newline~~"))
                Else
                    line = line + "|" + qualifyCSV(rowitem.Item("remark").ToString.Replace(vbNewLine, "~~newline~~"))
                End If
            End If
            ' The employee user code column is a single-space placeholder and keeps the column
            ' count equal to the header's.
            If EmpUserCode = True Then
                If line = "" Then
                    line = line + " "
                Else
                    line = line + "| "
                End If
            End If
            If CustType = True Then
                If line = "" Then
                    line = line + " "
                Else
                    line = line + "| "
                End If
            End If
            ' Contact Group writes a space rather than reading a column, so the field is blank for
            ' every contact.
            If ContactGroup = True Then
                If line = "" Then
                    line = line + " "
                Else
                    line = line + "| "
                End If
            End If
            If jobcompany = True Then
                If line = "" Then
                    line = line + rowitem.Item("job_company").ToString
                Else
                    line = line + "|" + rowitem.Item("job_company").ToString
                End If
            End If
            If jobfield = True Then
                If line = "" Then
                    line = line + rowitem.Item("job_field").ToString
                Else
                    line = line + "|" + rowitem.Item("job_field").ToString
                End If
            End If
            If jobposition = True Then
                If line = "" Then
                    line = line + rowitem.Item("job_position").ToString
                Else
                    line = line + "|" + rowitem.Item("job_position").ToString
                End If
            End If
            ' Age is written straight from the age column of the table; it is not computed here
            ' from dob.
            If age = True Then
                If line = "" Then
                    line = line + rowitem.Item("age").ToString
                Else
                    line = line + "|" + rowitem.Item("age").ToString
                End If
            End If
            ' datecreation is written with its default ToString, so its format follows the stored
            ' type and the current culture rather than dd/MM/yyyy.
            If insertedon = True Then
                If line = "" Then
                    line = line + rowitem.Item("datecreation").ToString
                Else
                    line = line + "|" + rowitem.Item("datecreation").ToString
                End If
            End If
            If alternateEmail = True Then
                If line = "" Then
                    line = line + rowitem.Item("alternate_email").ToString
                Else
                    line = line + "|" + rowitem.Item("alternate_email").ToString
                End If
            End If
            ' Prepaid is filled from credit_balance_decimal with its default ToString, so the
            ' number of decimals shown follows the stored value.
            If Prepaid = True Then
                If line = "" Then
                    line = line + rowitem.Item("credit_balance_decimal").ToString
                Else
                    line = line + "|" + rowitem.Item("credit_balance_decimal").ToString
                End If
            End If
            If Redeem = True Then
                If line = "" Then
                    line = line + rowitem.Item("redeem").ToString
                Else
                    line = line + "|" + rowitem.Item("redeem").ToString
                End If
            End If
            If Nationality = True Then
                If line = "" Then
                    line = line + rowitem.Item("nationality").ToString
                Else
                    line = line + "|" + rowitem.Item("nationality").ToString
                End If
            End If
            If Race = True Then
                If line = "" Then
                    line = line + rowitem.Item("race").ToString
                Else
                    line = line + "|" + rowitem.Item("race").ToString
                End If
            End If
            ' Both credit balance reset columns are copied as stored, with no conversion or
            ' defaulting.
            If CreditBalResetFre = True Then
                If line = "" Then
                    line = line + rowitem.Item("credit_balance_reset_frequency").ToString
                Else
                    line = line + "|" + rowitem.Item("credit_balance_reset_frequency").ToString
                End If
            End If
            If CreditBalResetVal = True Then
                If line = "" Then
                    line = line + rowitem.Item("credit_balance_reset_value").ToString
                Else
                    line = line + "|" + rowitem.Item("credit_balance_reset_value").ToString
                End If
            End If
            If GST = True Then
                If line = "" Then
                    line = line + rowitem.Item("gstno").ToString
                Else
                    line = line + "|" + rowitem.Item("gstno").ToString
                End If
            End If

            ' Branch is filled from branch_name rather than a column named branch.
            If Branch = True Then
                If line = "" Then
                    line = line + rowitem.Item("branch_name").ToString
                Else
                    line = line + "|" + rowitem.Item("branch_name").ToString
                End If
            End If
            If Upline = True Then
                If line = "" Then
                    line = line + rowitem.Item("upline").ToString
                Else
                    line = line + "|" + rowitem.Item("upline").ToString
                End If
            End If
            If Referrer = True Then
                If line = "" Then
                    line = line + rowitem.Item("referrer").ToString
                Else
                    line = line + "|" + rowitem.Item("referrer").ToString
                End If
            End If
            If Recommender = True Then
                If line = "" Then
                    line = line + rowitem.Item("recommender").ToString
                Else
                    line = line + "|" + rowitem.Item("recommender").ToString
                End If
            End If
            If Sponsor = True Then
                If line = "" Then
                    line = line + rowitem.Item("sponsor").ToString
                Else
                    line = line + "|" + rowitem.Item("sponsor").ToString
                End If
            End If
            ' Ibo goes through qualifyCSV without the ~~newline~~ replacement applied to the other
            ' qualified fields.
            If Ibo = True Then
                If line = "" Then
                    line = line + qualifyCSV(rowitem.Item("ibo").ToString)
                Else
                    line = line + "|" + qualifyCSV(rowitem.Item("ibo").ToString)
                End If
            End If

            lineCount = lineCount + 1

            ' Each contact adds its line and a ~~dashline~~ marker line. An empty table leaves
            ' only the header block and the closing ~~Double line~~.
            returnString = returnString + line + vbNewLine + "~~dashline~~" + vbNewLine
        Next
        ' The closing marker is added once, after the last contact.
        returnString = returnString + "~~Double line~~" + vbNewLine
        ' Closes the wait form opened before the loop before the text is handed back.
        DevExpress.XtraSplashScreen.SplashScreenManager.CloseForm(False)

        ' The caller receives the whole report as one string; this method neither prints it nor
        ' writes it to a file.
        Return returnString

    End Function

End Class
