' Stores receivable and payable debit notes as header rows in ardebitnote and apdebitnote.
' Receivable lines are kept as generalledger rows linked by refuuid, and the header with its lines
' is then passed to BookKeeping for posting. An empty dnuuid means a new note: it gets a GUID, and
' a receivable note also draws a number from the DN_PRE/DN_SUF counter; any other dnuuid updates
' the row in place. The offline column records row state: 1 after insert, 2 after edit, 3 for soft
' deletion. Loading goes through clsReportDB report data sources.
Imports System.Data.SqlClient

''' <summary>
''' Header of a receivable debit note as stored in ardebitnote; saveDN writes most fields and getDN
''' fills them from the "dn" report table.
''' </summary>
Public Class ardebitnote
    Public dnid As Int32
    Public dnuuid As String
    ''' <summary>
    ''' getDN fills companyid, but saveDN writes WELSALIX3x.companyid instead of this value.
    ''' </summary>
    Public companyid As Int32
    Public branchuuid As String
    Public customeruuid As String
    Public dndate As Datetime
    Public dnno As String
    Public attn As String
    Public add1 As String
    Public add2 As String
    Public add3 As String
    Public salesperson As Int32
    Public totalamount As Double
    Public paidamount As Double
    Public duedate As Datetime
    Public termcon As String
    Public remark As String
    ''' <summary>
    ''' datedelete, dateupdate and billdate are only filled by getDN; neither save path writes them.
    ''' </summary>
    Public datedelete As Datetime
    Public datecreation As Datetime
    Public dateupdate As Datetime
    Public billdate As Datetime
    Public rounding_enable As Int32
    Public rounding_value As Double
    Public insertby As Int32
    Public updateby As Int32
    Public termid As Int32
    Public currency_id As Int32
    Public currency_rate As Double
    Public currencyuuid As String
    Public dntype As String
    ''' <summary>
    ''' Row state as written in this file: 1 when inserted, 2 after an edit, 3 once soft-deleted.
    ''' </summary>
    Public offline As Int32

    'CONTROL FIELD
    Public comname As String
    ''' <summary>
    ''' Both insert and update persist invoiceuuid and getDN reloads it, even though it sits under
    ''' the control-field heading; comname is only read back.
    ''' </summary>
    Public invoiceuuid As String

End Class

Public Class clsDebitNote

    '=========================================================================================
    '                               START OF DEBIT NOTE 
    '=========================================================================================

    Public Function saveDN(dn As ardebitnote, dndtl() As clsAccounting.generalledger) As ardebitnote
        ' An empty dnuuid selects insert; any other value updates the row with that dnuuid. Either
        ' way the lines are saved or updated and the note is posted through BookKeeping. The same
        ' object is returned with dnuuid, each line's gluuid and, on insert, dnno filled in.
        Dim cmd As SqlCommand
        '------------NEW-----------------------------
        If dn.dnuuid = "" Then
            cmd = getCmd()


            cmd.Connection.Open()
            ' The GUID is assigned before the insert so the detail lines can reference it through
            ' refuuid.
            dn.dnuuid = Guid.NewGuid.ToString

            ' Passing True advances the stored DN_SUF counter, so the number is taken before the
            ' row is written.
            dn.dnno = getnewDebitNoteNo(True)

            cmd.CommandText = "Insert into ardebitnote (dnuuid, companyid,branchuuid, customeruuid, dndate, dnno, invoiceuuid, attn, add1, add2, add3, salesperson, totalamount, paidamount, duedate, termcon, remark, rounding_enable, rounding_value,datecreation, insertby, termid, currency_id, currency_rate, currencyuuid,dntype, offline) " & _
                            "Values (@dnuuid, @companyid, @branchuuid, @customeruuid, @dndate, @dnno, @invoiceuuid, @attn, @add1, @add2, @add3, @salesperson, @totalamount, @paidamount, @duedate, @termcon, @remark, @rounding_enable, @rounding_value, GETDATE(), @insertby, @termid, @currency_id, @currency_rate, @currencyuuid, @dntype, 1)"
            cmd.Parameters.AddWithValue("@dnuuid", dn.dnuuid.ToString)
            ' Every string field used below must be set, because ToString on a Nothing string
            ' raises an exception. datecreation comes from GETDATE() on the server and offline
            ' starts at 1.
            cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid.ToString)
            cmd.Parameters.AddWithValue("@branchuuid", dn.branchuuid.ToString)
            cmd.Parameters.AddWithValue("@customeruuid", dn.customeruuid.ToString)
            ' Dates are sent as "yyyy-MM-dd HH:mm:ss" text and numbers as their ToString text, so
            ' the database does the conversion.
            cmd.Parameters.AddWithValue("@dndate", dn.dndate.ToString("yyyy-MM-dd HH:mm:ss"))
            cmd.Parameters.AddWithValue("@dnno", dn.dnno.ToString)
            cmd.Parameters.AddWithValue("@invoiceuuid", dn.invoiceuuid.ToString)
            cmd.Parameters.AddWithValue("@attn", dn.attn.ToString)
            cmd.Parameters.AddWithValue("@add1", dn.add1.ToString)
            cmd.Parameters.AddWithValue("@add2", dn.add2.ToString)
            cmd.Parameters.AddWithValue("@add3", dn.add3.ToString)
            cmd.Parameters.AddWithValue("@salesperson", dn.salesperson.ToString)
            cmd.Parameters.AddWithValue("@totalamount", dn.totalamount.ToString)
            cmd.Parameters.AddWithValue("@paidamount", dn.paidamount.ToString)
            cmd.Parameters.AddWithValue("@duedate", dn.duedate.ToString("yyyy-MM-dd HH:mm:ss"))
            cmd.Parameters.AddWithValue("@termcon", dn.termcon.ToString)
            cmd.Parameters.AddWithValue("@remark", dn.remark.ToString)
            cmd.Parameters.AddWithValue("@rounding_enable", dn.rounding_enable.ToString)
            cmd.Parameters.AddWithValue("@rounding_value", dn.rounding_value.ToString)
            cmd.Parameters.AddWithValue("@insertby", dn.insertby.ToString)
            cmd.Parameters.AddWithValue("@termid", dn.termid.ToString)
            cmd.Parameters.AddWithValue("@currency_id", dn.currency_id.ToString)
            cmd.Parameters.AddWithValue("@currency_rate", dn.currency_rate.ToString)
            cmd.Parameters.AddWithValue("@currencyuuid", dn.currencyuuid.ToString)
            cmd.Parameters.AddWithValue("@dntype", dn.dntype.ToString)


            ' The finished command text is passed through t_my_insert before it runs.
            cmd.CommandText = ixlavel.tsql_mysql.t_my_insert(cmd.CommandText)
            cmd.ExecuteNonQuery()
            ' Each line gets refuuid pointing at this note. Lines without a gluuid are inserted
            ' and receive a new one; the others are updated in place.
            For Each q In dndtl
                q.refuuid = dn.dnuuid.ToString
                If q.gluuid = "" Then
                    q.gluuid = saveDNdtl(dn, q)
                Else
                    q.gluuid = updateDNdtl(dn, q)
                End If

            Next
            ' The connection is closed before BookKeeping, which is built from db_conn and
            ' WELSALIX3x and posts the note with its lines.
            cmd.Connection.Close()
            Dim bookqn As New BookKeeping(db_conn, WELSALIX3x)
            bookqn.bookKeeping_newDebitNote(dn, dndtl)
            '-----------------UPDATE-------------------------------------
        Else
            'EDIT
            cmd = getCmd()


            cmd.Connection.Open()
            ' The edit rewrites every column, including datecreation=GETDATE() and insertby, and
            ' sets offline='2'. dnno is kept as passed in; no new number is drawn.
            cmd.CommandText = "Update ardebitnote set dnuuid=@dnuuid, companyid=@companyid" & _
                            ",branchuuid=@branchuuid" & _
                            ", customeruuid=@customeruuid" & _
                            ", dndate=@dndate" & _
                            ", dnno=@dnno" & _
                            ", invoiceuuid=@invoiceuuid" & _
                            ", attn=@attn" & _
                            ", add1=@add1" & _
                            ", add2=@add2" & _
                            ", add3=@add3" & _
                            ", salesperson=@salesperson" & _
                            ", totalamount=@totalamount" & _
                            ", paidamount=@paidamount" & _
                            ", duedate=@duedate" & _
                            ", termcon=@termcon" & _
                            ", remark=@remark" & _
                            ", rounding_enable=@rounding_enable" & _
                            ", rounding_value=@rounding_value" & _
                            ", datecreation=GETDATE(), insertby=@insertby, termid=@termid" & _
                            ", currency_id=@currency_id" & _
                            ", currency_rate=@currency_rate" & _
                            ", currencyuuid=@currencyuuid" & _
                            ", dntype=@dntype" & _
                            ", offline='2' where dnuuid=@dnuuid"
            cmd.Parameters.AddWithValue("@dnuuid", dn.dnuuid.ToString)
            cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid.ToString)
            cmd.Parameters.AddWithValue("@branchuuid", dn.branchuuid.ToString)
            cmd.Parameters.AddWithValue("@customeruuid", dn.customeruuid.ToString)
            cmd.Parameters.AddWithValue("@dndate", dn.dndate.ToString("yyyy-MM-dd HH:mm:ss"))
            cmd.Parameters.AddWithValue("@dnno", dn.dnno.ToString)
            cmd.Parameters.AddWithValue("@invoiceuuid", dn.invoiceuuid.ToString)
            cmd.Parameters.AddWithValue("@attn", dn.attn.ToString)
            cmd.Parameters.AddWithValue("@add1", dn.add1.ToString)
            cmd.Parameters.AddWithValue("@add2", dn.add2.ToString)
            cmd.Parameters.AddWithValue("@add3", dn.add3.ToString)
            cmd.Parameters.AddWithValue("@salesperson", dn.salesperson.ToString)
            cmd.Parameters.AddWithValue("@totalamount", dn.totalamount.ToString)
            cmd.Parameters.AddWithValue("@paidamount", dn.paidamount.ToString)
            cmd.Parameters.AddWithValue("@duedate", dn.duedate.ToString("yyyy-MM-dd HH:mm:ss"))
            cmd.Parameters.AddWithValue("@termcon", dn.termcon.ToString)
            cmd.Parameters.AddWithValue("@remark", dn.remark.ToString)
            cmd.Parameters.AddWithValue("@rounding_enable", dn.rounding_enable.ToString)
            cmd.Parameters.AddWithValue("@rounding_value", dn.rounding_value.ToString)
            cmd.Parameters.AddWithValue("@insertby", dn.insertby.ToString)
            cmd.Parameters.AddWithValue("@termid", dn.termid.ToString)
            cmd.Parameters.AddWithValue("@currency_id", dn.currency_id.ToString)
            cmd.Parameters.AddWithValue("@currency_rate", dn.currency_rate.ToString)
            cmd.Parameters.AddWithValue("@currencyuuid", dn.currencyuuid.ToString)
            cmd.Parameters.AddWithValue("@dntype", dn.dntype.ToString)


            cmd.CommandText = ixlavel.tsql_mysql.t_my_insert(cmd.CommandText)

            cmd.ExecuteNonQuery()

            Dim str_not_in As String = ""
            ' Nothing entries are skipped. New lines get refuuid before insert; existing lines
            ' keep theirs. str_not_in collects each surviving gluuid as a quoted, comma-separated
            ' list such as 'a','b'.
            For Each q In dndtl
                If q Is Nothing Then Continue For

                If q.gluuid = "" Then
                    q.refuuid = dn.dnuuid.ToString
                    q.gluuid = saveDNdtl(dn, q)
                Else
                    q.gluuid = updateDNdtl(dn, q)
                End If

                If str_not_in = "" Then
                    str_not_in = "'" & q.gluuid & "'"
                Else
                    str_not_in &= ",'" & q.gluuid & "'"
                End If

            Next

            ' Ledger rows still linked to this note but absent from the list are flagged offline
            ' 3. The statement reuses the @dnuuid parameter already on cmd.
            cmd.CommandText = "update generalledger set offline = '3' where refuuid = @dnuuid and gluuid not in (" & str_not_in & ");"
            Dim str_not_in_list() As String = Split(str_not_in, ",")
            Dim qty As Double = 0
            ' Splits the list back into gluuids, strips the quotes, and reads each line's qty over
            ' its own connection. A failed lookup leaves qty at 0.
            For Each f In str_not_in_list
                f = f.Replace("'", "")
                If f <> "" Then
                    Dim glcmd As SqlCommand = getCmd()
                    glcmd.Connection.Open()
                    glcmd.CommandText = "Select qty From generalledger where gluuid=@gluuid"
                    glcmd.Parameters.AddWithValue("@gluuid", f)

                    qty = 0

                    Try
                        qty = Val(glcmd.ExecuteScalar)
                    Catch ex As Exception

                    End Try

                    glcmd.Connection.Close()

                End If
            Next


            ' This runs only when at least one line survived, since an empty list would produce
            ' "not in ()", which SQL Server rejects. If no lines remain, existing ledger rows keep
            ' their state.
            If str_not_in <> "" Then
                cmd.ExecuteNonQuery()
            End If
            cmd.Connection.Close()

            ' Posting runs again after the edit, using the updated header and lines.
            Dim bookqn As New BookKeeping(db_conn, WELSALIX3x)
            bookqn.bookKeeping_newDebitNote(dn, dndtl)


        End If

        Return dn
    End Function
    ''' <summary>
    ''' Inserts one ledger line through clsAccounting.setGeneralLedger and returns the gluuid it
    ''' yields.
    ''' </summary>
    Public Function saveDNdtl(a As ardebitnote, dndtl As clsAccounting.generalledger) As String
        Dim rtnUUID As String = clsAccounting.setGeneralLedger(dndtl)
        Return rtnUUID

    End Function
    ''' <summary>
    ''' Updates an existing ledger line and returns its own gluuid unchanged, so saveDN can store
    ''' the result the same way in both cases.
    ''' </summary>
    Public Function updateDNdtl(a As ardebitnote, dndtl As clsAccounting.generalledger) As String

        clsAccounting.updateGeneralLedger(dndtl)

        Return dndtl.gluuid

    End Function

    ''' <summary>
    ''' Loads through the "Debit Note" report data source, table "dn". When no row is found, a new
    ''' ardebitnote with default fields is returned, so dnuuid is Nothing.
    ''' </summary>
    Public Function getDN(dnuuid As String) As ardebitnote

        Dim dn As New ardebitnote
        Dim qn As DataTable

        Dim rds As New clsReportDB()
        Dim ds As DataSet = rds.getReportDataSource("Debit Note", dnuuid, "", Nothing, "")
        qn = ds.Tables("dn")

        If qn.Rows.Count > 0 Then
            Dim dr As DataRow = qn.Rows(0)
            ' Columns assigned directly must not be DBNull, because the implicit conversion would
            ' fail. Columns wrapped in Val or ToString accept nulls, which become 0 or "".
            dn.dnuuid = dr("dnuuid")
            dn.companyid = dr("companyid")
            dn.branchuuid = dr("branchuuid")
            dn.customeruuid = dr("customeruuid")
            dn.dndate = dr("dndate")
            dn.dnno = dr("dnno")
            dn.attn = dr("attn")
            dn.salesperson = dr("salesperson")
            dn.totalamount = Val(dr("totalamount").ToString)
            dn.paidamount = Val(dr("paidamount").ToString)
            dn.duedate = dr("duedate")
            dn.termcon = dr("termcon").ToString
            dn.remark = dr("remark").ToString
            dn.datedelete = dr("datedelete")
            dn.datecreation = dr("datecreation")
            dn.dateupdate = dr("dateupdate")
            dn.billdate = dr("billdate")
            dn.insertby = dr("insertby")
            dn.updateby = Val(dr("updateby").ToString)
            dn.termid = Val(dr("termid").ToString)
            dn.currency_id = Val(dr("currency_id").ToString)
            dn.currency_rate = Val(dr("currency_rate").ToString)
            dn.currencyuuid = dr("currencyuuid").ToString
            dn.dntype = dr("dntype").ToString

            'CONTROL FIELD
            dn.comname = dr("comname").ToString
            dn.invoiceuuid = dr("invoiceuuid").ToString
            dn.add1 = dr("add1").ToString
            dn.add2 = dr("add2").ToString
            dn.add3 = dr("add3").ToString
        End If

        Return dn

    End Function
    ''' <summary>
    ''' Returns True only when the company's branch_config is 1; any other value, including text
    ''' that Val reads as 0, gives False.
    ''' </summary>
    Public Function getBranchConfig() As Boolean

        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        cmd.CommandText = "Select branch_config from companyinfo where companyid=" & WELSALIX3x.companyid
        ' A companyinfo row must exist: ExecuteScalar returns Nothing when none matches, and
        ' calling ToString on it raises an exception.
        Dim branch_config As Integer = Val(cmd.ExecuteScalar.ToString)
        cmd.Connection.Close()

        If branch_config = 1 Then
            Return True
        End If

        Return False

    End Function
    ''' <summary>
    ''' Builds a number as prefix plus counter. DN_PRE and DN_SUF come from branch settings when
    ''' getBranchConfig is True, otherwise from company settings.
    ''' </summary>
    Public Function getnewDebitNoteNo(save As Boolean) As String

        Dim branch_config As Boolean = getBranchConfig()

        Dim invPre As String = ""
        Dim invSuf As String = ""

        If branch_config = True Then
            invPre = WELSALIX3x.getConfigPara_branch("DN_PRE")
            invSuf = WELSALIX3x.getConfigPara_branch("DN_SUF")

        Else
            invPre = WELSALIX3x.getConfigPara("DN_PRE")
            invSuf = WELSALIX3x.getConfigPara("DN_SUF")
        End If

        ' DN_SUF holds the current counter, and its length sets the zero padding. Example: "0042"
        ' gives tmp 42 and format "0000", so the result is the prefix followed by "0042".
        Dim tmp As Integer = Val(invSuf)

        Dim tmp2 As String = ""
        For i As Integer = 0 To invSuf.Length - 1
            tmp2 &= "0"
        Next
        ' With save, the stored counter becomes tmp + 1 in the same width, "0043", while the
        ' returned number still uses the old value. Padding is only a minimum: "9999" is stored as
        ' "10000".
        If save Then
            Dim tmp4 As Integer = tmp + 1
            Dim tmp3 As String = tmp4.ToString(tmp2)
            If branch_config = True Then
                WELSALIX3x.setConfigPara_branch("DN_SUF", tmp3)
            Else
                WELSALIX3x.setConfigPara("DN_SUF", tmp3)
            End If
        End If

        ' When save is False this only previews the next number and leaves the counter unchanged.
        getnewDebitNoteNo = invPre & (tmp).ToString(tmp2)
    End Function
    ''' <summary>
    ''' Soft-deletes a note. It removes the note's inventory item transactions, then sets offline=3
    ''' on the header and on each ledger line whose refuuid equals dnuuid; no rows are removed. It
    ''' has no declared return type, so it returns Nothing.
    ''' </summary>
    Function deleteDN(dnuuid As String)
        Dim cmd As SqlCommand = getCmd()
        Dim strSQL As String

        cmd.Connection.Open()
        Dim dn As ardebitnote

        ' For an unknown dnuuid, getDN returns defaults, so delItemTransaction receives Nothing.
        dn = getDN(dnuuid)
        inventory3x_cls.delItemTransaction(dn.dnuuid)

        ' One @dnuuid parameter serves both updates because only CommandText changes between them.
        cmd.Parameters.AddWithValue("@dnuuid", If(dnuuid, ""))

        strSQL = "update ardebitnote set offline=3 where dnuuid = @dnuuid;"
        cmd.CommandText = strSQL
        cmd.ExecuteNonQuery()

        strSQL = "update generalledger set offline=3 where refuuid = @dnuuid;"
        cmd.CommandText = strSQL
        cmd.ExecuteNonQuery()

        cmd.Connection.Close()

    End Function

End Class
'========================================================================================================================================================
'                                               END OF DEBIT NOTE 
'========================================================================================================================================================

'======================================================================================================
'                                   START OF DEBIT NOTE AP
'======================================================================================================

Public Class apdebitnote
    ''' <summary>
    ''' Header of a payable debit note in apdebitnote; it has no invoice, address or offline fields.
    ''' </summary>
    Public dnuuid As String
    Public companyid As Int32
    Public branchuuid As String
    Public dndate As Datetime
    Public dnno As String
    Public salesperson As Int32
    Public totalamount As Double
    Public duedate As Datetime
    Public remark As String
    Public datecreation As Datetime
    Public dateupdate As Datetime
    Public insertby As Int32
    Public updateby As Int32
    Public termid As Int32
    Public currency_rate As Double
    Public currencyuuid As String
    Public dntype As String
    Public vendoruuid As String

End Class
''' <summary>
''' Payable counterpart of clsDebitNote. It uses the same insert/update split on dnuuid but writes
''' only the header. No number is generated, so dnno must already be filled.
''' </summary>
Public Class clsDebitNoteAP

    ''' <summary>
    ''' The dndtl lines are not written to generalledger here; they go only to
    ''' bookKeeping_newDebitNoteAP.
    ''' </summary>
    Public Function saveDN(dn As apdebitnote, dndtl() As clsAccounting.generalledger) As apdebitnote
        Dim cmd As SqlCommand
        If dn.dnuuid = "" Then
            cmd = getCmd()


            cmd.Connection.Open()
            dn.dnuuid = Guid.NewGuid.ToString

            cmd.CommandText = "Insert into apdebitnote (dnuuid, companyid, branchuuid, vendoruuid, dndate, dnno, salesperson, totalamount, duedate, remark,datecreation, insertby, termid, currencyuuid, currency_rate,dntype, offline) Values (@dnuuid, @companyid, @branchuuid, " & _
                            "@vendoruuid, @dndate, @dnno, @salesperson, " & _
                            "@totalamount, @duedate, @remark, @datecreation, @insertby, @termid, @currencyuuid, @currency_rate, @dntype, 1)"
            cmd.Parameters.AddWithValue("@dnuuid", dn.dnuuid.ToString)
            cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid.ToString)
            ' branchuuid comes from WELSALIX3x.currentBranchUUID rather than dn.branchuuid, and
            ' prefixing "" turns Nothing into an empty string. datecreation is taken from this
            ' machine's clock.
            cmd.Parameters.AddWithValue("@branchuuid", "" & WELSALIX3x.currentBranchUUID)
            cmd.Parameters.AddWithValue("@vendoruuid", dn.vendoruuid.ToString)
            cmd.Parameters.AddWithValue("@dndate", dn.dndate.ToString("yyyy-MM-dd HH:mm:ss"))
            cmd.Parameters.AddWithValue("@dnno", dn.dnno.ToString)
            cmd.Parameters.AddWithValue("@salesperson", dn.salesperson.ToString)
            cmd.Parameters.AddWithValue("@totalamount", dn.totalamount.ToString)
            cmd.Parameters.AddWithValue("@duedate", dn.duedate.ToString("yyyy-MM-dd HH:mm:ss"))
            cmd.Parameters.AddWithValue("@remark", dn.remark.ToString)
            cmd.Parameters.AddWithValue("@datecreation", DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"))
            cmd.Parameters.AddWithValue("@insertby", dn.insertby.ToString)
            cmd.Parameters.AddWithValue("@termid", dn.termid.ToString)
            cmd.Parameters.AddWithValue("@currencyuuid", dn.currencyuuid.ToString)
            cmd.Parameters.AddWithValue("@currency_rate", dn.currency_rate.ToString)
            cmd.Parameters.AddWithValue("@dntype", dn.dntype.ToString)

            cmd.CommandText = ixlavel.tsql_mysql.t_my_insert(cmd.CommandText)
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()

            Dim bookqn As New BookKeeping(db_conn, WELSALIX3x)
            bookqn.bookKeeping_newDebitNoteAP(dn, dndtl)

        Else
            'EDIT
            cmd = getCmd()


            cmd.Connection.Open()
            ' The edit leaves datecreation and insertby untouched, stamps dateupdate with the
            ' local clock, copies dn.insertby into updateby, and sets offline '2'.
            cmd.CommandText = "Update apdebitnote set companyid=@companyid, branchuuid=@branchuuid, vendoruuid=@vendoruuid, dnno=@dnno, dndate=@dndate, salesperson=@salesperson" & _
                            ", totalamount=@totalamount, duedate=@duedate, remark=@remark, dateupdate=@dateupdate, updateby=@updateby, termid=@termid" & _
                            ", currencyuuid=@currencyuuid, currency_rate=@currency_rate, dntype=@dntype, offline='2' where dnuuid=@dnuuid"
            cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid.ToString)
            cmd.Parameters.AddWithValue("@branchuuid", "" & WELSALIX3x.currentBranchUUID)
            cmd.Parameters.AddWithValue("@vendoruuid", dn.vendoruuid.ToString)
            cmd.Parameters.AddWithValue("@dnno", dn.dnno.ToString)
            cmd.Parameters.AddWithValue("@dndate", dn.dndate.ToString("yyyy-MM-dd HH:mm:ss"))
            cmd.Parameters.AddWithValue("@salesperson", dn.salesperson.ToString)
            cmd.Parameters.AddWithValue("@totalamount", dn.totalamount.ToString)
            cmd.Parameters.AddWithValue("@duedate", dn.duedate.ToString("yyyy-MM-dd HH:mm:ss"))
            cmd.Parameters.AddWithValue("@remark", dn.remark.ToString)
            cmd.Parameters.AddWithValue("@dateupdate", DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"))
            cmd.Parameters.AddWithValue("@updateby", dn.insertby.ToString)
            cmd.Parameters.AddWithValue("@termid", dn.termid.ToString)
            cmd.Parameters.AddWithValue("@currencyuuid", dn.currencyuuid.ToString)
            cmd.Parameters.AddWithValue("@currency_rate", dn.currency_rate.ToString)
            cmd.Parameters.AddWithValue("@dntype", dn.dntype.ToString)
            cmd.Parameters.AddWithValue("@dnuuid", dn.dnuuid.ToString)

            cmd.CommandText = ixlavel.tsql_mysql.t_my_insert(cmd.CommandText)


            cmd.ExecuteNonQuery()
            cmd.Connection.Close()

            Dim bookqn As New BookKeeping(db_conn, WELSALIX3x)
            bookqn.bookKeeping_newDebitNoteAP(dn, dndtl)


        End If

        Return dn
    End Function
    ''' <summary>
    ''' Inserts one ledger line through clsAccounting.setGeneralLedger and returns the gluuid it
    ''' yields.
    ''' </summary>
    Public Function saveDNdtl(a As apdebitnote, dndtl As clsAccounting.generalledger) As String
        Dim rtnUUID As String = clsAccounting.setGeneralLedger(dndtl)
        Return rtnUUID

    End Function
    Public Function updateDNdtl(a As apdebitnote, dndtl As clsAccounting.generalledger) As String

        clsAccounting.updateGeneralLedger(dndtl)

        Return dndtl.gluuid

    End Function
    ''' <summary>
    ''' Loads via the "Debit Note AP" report, passing a where clause built from dnuuid with single
    ''' quotes doubled so the value stays inside the literal. The result is used directly as a
    ''' DataTable.
    ''' </summary>
    Public Function getDN(dnuuid As String) As apdebitnote

        Dim dn As New apdebitnote
        Dim qn As DataTable

        Dim rds As New clsReportDB()
        Dim dt As DataTable

        dt = rds.getReportDataSource("Debit Note AP", " where d.dnuuid = '" & If(dnuuid, "").Replace("'", "''") & "' ", "", Nothing, "")
        qn = dt

        If qn.Rows.Count > 0 Then
            Dim dr As DataRow = qn.Rows(0)
            ' Same null rule as the receivable getDN: directly assigned columns must hold values.
            ' When no row is found, a default apdebitnote is returned.
            dn.dnuuid = dr("dnuuid")
            dn.companyid = dr("companyid")
            dn.branchuuid = dr("branchuuid")
            dn.vendoruuid = dr("vendoruuid")
            dn.dndate = dr("dndate")
            dn.dnno = dr("dnno")
            dn.salesperson = dr("salesperson")
            dn.totalamount = Val(dr("totalamount").ToString)
            dn.duedate = dr("duedate")
            dn.remark = dr("remark").ToString
            dn.datecreation = dr("datecreation")
            dn.dateupdate = dr("dateupdate")
            dn.insertby = dr("insertby")
            dn.updateby = Val(dr("updateby").ToString)
            dn.termid = Val(dr("termid").ToString)
            dn.currency_rate = Val(dr("currency_rate").ToString)
            dn.currencyuuid = dr("currencyuuid").ToString
            dn.dntype = dr("dntype").ToString

        End If

        Return dn

    End Function


End Class
'========================================================================================================================================================
'                                               END OF DEBIT NOTE AP
'========================================================================================================================================================
