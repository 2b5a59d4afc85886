''' <summary>
''' Stores vendor payment vouchers and their detail lines in SQL Server and posts the matching
''' general-ledger rows. savePV and updatePV write the voucher header. They then replace its ledger
''' entries with a BANK credit, an optional bank-charge debit and a vendor CDJ debit. savePVDetail
''' and updatePVDetail write the detail lines. After each write they recompute the linked bill's
''' paidamount from the sum of its detail amounts. The offline column marks inserted rows '1',
''' updated rows '2' and soft-deleted rows '3'. Voucher numbers come from a prefix and a running
''' counter kept in company-level or branch-level config.
''' </summary>
Public Class clsPaymentVoucher
    ''' <summary>
    ''' Supplies the company id and current admin id stamped on ledger rows, the branch-config
    ''' switch, and the VOU_PRE/VOU_SUF config reads and writes.
    ''' </summary>
    Private welsalix3x As WelsalixOnline
    ''' <summary>
    ''' Source of every SqlCommand and data adapter used here. Each method opens the connection on
    ''' the command it receives.
    ''' </summary>
    Private db As dbComm

    ''' <summary>
    ''' Header row of vendorbillvoucher. It is a class, so changes a method makes to it (such as
    ''' savePV filling in voucherno) are visible to the caller.
    ''' </summary>
    Public Class vendorbillvoucher
        Public voucherid As Integer
        Public voucheruuid As String
        Public companyid As Integer
        Public vouchertype As String
        Public branchuuid As String
        Public department_id As Integer
        Public section_id As Integer
        Public voucherno As String
        Public vendoruuid As String
        Public voucherdate As Date
        Public description As String
        Public remark As String
        Public paymentperson As Integer
        Public discountamount As Double
        Public discountdate As Date
        Public payment_type As Integer
        Public paymenttype As String
        Public totalamount As Double
        Public totalpoints As Double
        Public unappliedamount As Double
        Public bankcode As String
        Public chequeno As String
        Public chequedate As Date
        Public billdate As Date
        Public glaccuuid As String
        Public glchargeuuid As String
        Public bank_charge As Double
        Public acknowledged As Integer
        Public datedelete As Date
        Public datecreation As Date
        Public dateupdate As Date
        Public insertby As Integer
        Public updateby As Integer
        Public insertbyuuid As String
        Public updatebyuuid As String
    End Class
    ''' <summary>
    ''' One row of vendorbillvoucher_detail. It is a Structure, so each method gets a copy, and any
    ''' values a method sets on it never reach the caller.
    ''' </summary>
    Public Structure vendorbillvoucher_detail
        Public voucherdtlid As Integer
        Public voucherdtluuid As String
        Public companyid As Integer
        Public voucheruuid As String
        Public billuuid As String
        Public invoiceno As String
        Public amount As Double
        Public points As Double
        Public type As String
        Public remark As String
        Public datecreation As Date
        Public insertby As Integer
        Public itemuuid As String
        Public itemqty As Integer
        Public pay As Double
    End Structure

    ''' <summary>
    ''' Binds every named parameter as a string and turns Nothing into "", so AddWithValue is never
    ''' handed Nothing. Integer arguments passed here are converted to text first.
    ''' </summary>
    Private Sub addParam(cmd As SqlClient.SqlCommand, name As String, value As String)
        cmd.Parameters.AddWithValue(name, If(value, ""))
    End Sub

    ''' <summary>
    ''' Updates an existing detail line and recomputes the paid amount of its bill. If the line has
    ''' no key yet, it hands off to savePVDetail for an insert instead. It returns the caller's
    ''' voucherdtluuid.
    ''' </summary>
    Public Function updatePVDetail(vbvdtl As vendorbillvoucher_detail) As String
        Dim cmd As SqlClient.SqlCommand
        cmd = db.getCmd()
        cmd.Connection.Open()
        ' A non-empty detail key means the row already exists, so the update path is taken.
        If vbvdtl.voucherdtluuid <> "" Then
            Dim newpaidamt As Double
            Dim dateupdate As String
            Dim qry As String

            cmd.Parameters.Clear()
            ' The WHERE clause matches both the detail key and voucheruuid. If voucheruuid differs
            ' from the stored value, no row is updated, so this cannot move a line to another
            ' voucher.
            cmd.CommandText = "UPDATE vendorbillvoucher_detail set companyid='" & vbvdtl.companyid & "', voucheruuid=@voucheruuid, billuuid=@billuuid" &
                ", invoiceno=@invoiceno, amount = '" & vbvdtl.amount & "', points = '" & vbvdtl.points & "', type=@type" &
                ", remark=@remark, insertby='" & vbvdtl.insertby & "', itemuuid=@itemuuid, itemqty='" & vbvdtl.itemqty &
                "', offline='2' where voucherdtluuid=@voucherdtluuid and voucheruuid = @voucheruuid;"
            addParam(cmd, "@voucheruuid", vbvdtl.voucheruuid)
            addParam(cmd, "@billuuid", vbvdtl.billuuid)
            addParam(cmd, "@invoiceno", vbvdtl.invoiceno)
            addParam(cmd, "@type", vbvdtl.type)
            addParam(cmd, "@remark", vbvdtl.remark)
            addParam(cmd, "@itemuuid", vbvdtl.itemuuid)
            addParam(cmd, "@voucherdtluuid", vbvdtl.voucherdtluuid)

            cmd.ExecuteNonQuery()

            ' The bill's paid total is the sum of amount over every detail row that has this
            ' billuuid. For example, rows of 100 and 50 give a paidamount of 150.
            qry = "select sum(amount) as paidamt from vendorbillvoucher_detail where billuuid=@billuuid"

            cmd.Parameters.Clear()
            addParam(cmd, "@billuuid", vbvdtl.billuuid)
            cmd.CommandText = qry
            newpaidamt = Val(cmd.ExecuteScalar().ToString())

            dateupdate = Date.Now.ToString("yyyy-MM-dd")

            ' The @billuuid parameter added for the sum query is still bound here. It must not be
            ' cleared between the two statements.
            cmd.CommandText = "update vendorbill set paidamount = '" & newpaidamt & "', dateupdate='" & dateupdate & "' where billuuid = @billuuid;"

            cmd.ExecuteNonQuery()

            Return vbvdtl.voucherdtluuid
        Else
            ' The insert generates its own key, and because the structure is a copy, that key is
            ' not written back. The value returned below is the one the caller passed in.
            Call savePVDetail(vbvdtl)

            Return vbvdtl.voucherdtluuid
        End If

    End Function

    ''' <summary>
    ''' Saves each element of the list through the single-line overload. Every element must be a
    ''' vendorbillvoucher_detail, or the loop's cast fails. VBVoucher is not read, and each line
    ''' opens its own command.
    ''' </summary>
    Public Sub savePVDetail(VBVoucher As vendorbillvoucher, vbvdtl As ArrayList)
        For Each v As vendorbillvoucher_detail In vbvdtl
            savePVDetail(v)
        Next
    End Sub

    ''' <summary>
    ''' Inserts a new detail line when it has no key, or delegates to updatePVDetail when it has
    ''' one. In both cases the bill's paidamount ends up as the sum of all its detail amounts.
    ''' </summary>
    Public Sub savePVDetail(vbvdtl As vendorbillvoucher_detail)
        Dim cmd As SqlClient.SqlCommand
        cmd = db.getCmd()
        cmd.Connection.Open()

        If vbvdtl.voucherdtluuid = "" Then
            Dim newpaidamt As Double
            Dim dateupdate As String
            Dim qry As String
            Dim uuid As String

            ' A fresh GUID becomes the detail key. It exists only inside this method.
            uuid = Guid.NewGuid.ToString()

            cmd.Parameters.Clear()
            ' New detail rows are written with offline '1', marking them as inserted.
            cmd.CommandText = "INSERT INTO vendorbillvoucher_detail (voucherdtluuid, companyid, voucheruuid, billuuid, invoiceno, amount, points, type, remark," &
                "insertby, itemuuid, itemqty, offline) values (@voucherdtluuid,'" & vbvdtl.companyid & "',@voucheruuid,@billuuid" &
                ",@invoiceno,'" & vbvdtl.amount.ToString & "','" & vbvdtl.points & "',@type,@remark" &
                ",'" & vbvdtl.insertby & "',@itemuuid,'" & vbvdtl.itemqty.ToString & "','1')"
            addParam(cmd, "@voucherdtluuid", uuid)
            addParam(cmd, "@voucheruuid", vbvdtl.voucheruuid)
            addParam(cmd, "@billuuid", vbvdtl.billuuid)
            addParam(cmd, "@invoiceno", vbvdtl.invoiceno)
            addParam(cmd, "@type", vbvdtl.type)
            addParam(cmd, "@remark", vbvdtl.remark)
            addParam(cmd, "@itemuuid", vbvdtl.itemuuid)

            cmd.ExecuteNonQuery()

            ' The recompute is done the same way as in updatePVDetail: the new row's amount is now
            ' included in the SUM, which is then stored on vendorbill along with today's date.
            qry = "select sum(amount) as paidamt from vendorbillvoucher_detail where billuuid=@billuuid"

            cmd.Parameters.Clear()
            addParam(cmd, "@billuuid", vbvdtl.billuuid)
            cmd.CommandText = qry
            newpaidamt = Val(cmd.ExecuteScalar().ToString())

            dateupdate = Date.Now.ToString("yyyy-MM-dd")
            cmd.CommandText = "update vendorbill set paidamount = '" & newpaidamt.ToString & "', dateupdate='" & dateupdate & "' where billuuid = @billuuid;"

            cmd.ExecuteNonQuery()
        Else
            ' updatePVDetail opens its own command, so the command opened above goes unused on
            ' this path apart from being closed.
            updatePVDetail(vbvdtl)
        End If
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Loads one voucher header by its key into a new vendorbillvoucher. If no row matches, the
    ''' object keeps all default field values.
    ''' </summary>
    Public Function getPV(voucheruuid As String) As vendorbillvoucher
        Dim cmd As SqlClient.SqlCommand
        cmd = db.getCmd()
        cmd.Connection.Open()

        cmd.Parameters.Clear()
        cmd.CommandText = "select voucherid, voucheruuid, companyid, vouchertype,branchuuid, department_id, section_id, voucherno, vendoruuid, " &
        "voucherdate, description, remark, paymentperson, discountamount, discountdate, payment_type, paymenttype," &
        "totalamount, totalpoints, unappliedamount, bankcode, chequeno, chequedate, billdate, glaccuuid, glchargeuuid," &
        "bank_charge, acknowledged, datedelete, datecreation, dateupdate," &
        "insertby, insertbyuuid, updateby, updatebyuuid from vendorbillvoucher " &
        "where voucheruuid=@voucheruuid"
        addParam(cmd, "@voucheruuid", voucheruuid)

        Dim dr As SqlClient.SqlDataReader
        dr = cmd.ExecuteReader()

        Dim vbv As New vendorbillvoucher
        ' If several rows matched, each pass overwrites the fields, so the last row wins.
        ' voucherid, billdate, insertby and updateby are selected but not copied, so they keep
        ' their defaults.
        While dr.Read()
            vbv.voucheruuid = dr("voucheruuid")
            vbv.companyid = dr("companyid")
            vbv.vouchertype = dr("vouchertype")
            vbv.branchuuid = dr("branchuuid")
            vbv.department_id = dr("department_id")
            vbv.section_id = dr("section_id")
            vbv.voucherno = dr("voucherno")
            vbv.vendoruuid = dr("vendoruuid")
            vbv.voucherdate = dr("voucherdate")
            vbv.description = dr("description")
            vbv.remark = dr("remark")
            vbv.paymentperson = dr("paymentperson")
            vbv.discountamount = dr("discountamount")
            vbv.discountdate = dr("discountdate")
            vbv.payment_type = dr("payment_type")
            vbv.paymenttype = dr("paymenttype")
            vbv.totalamount = dr("totalamount")
            vbv.totalpoints = dr("totalpoints")
            vbv.unappliedamount = dr("unappliedamount")
            vbv.bankcode = dr("bankcode")
            vbv.chequeno = dr("chequeno")
            vbv.chequedate = dr("chequedate")
            vbv.glaccuuid = dr("glaccuuid")
            vbv.glchargeuuid = dr("glchargeuuid")
            vbv.bank_charge = dr("bank_charge")
            vbv.acknowledged = dr("acknowledged")
            vbv.datedelete = dr("datedelete")
            vbv.datecreation = dr("datecreation")
            vbv.dateupdate = dr("dateupdate")
            vbv.insertbyuuid = dr("insertbyuuid")
            vbv.updatebyuuid = dr("updatebyuuid")
        End While
        cmd.Connection.Close()

        Return vbv
    End Function

    ''' <summary>
    ''' Soft-deletes a voucher by setting offline '3' on the header and on every detail row with the
    ''' same voucheruuid. Nothing is physically removed.
    ''' </summary>
    Public Sub deletePV(VBVoucher As vendorbillvoucher)
        Dim cmd As SqlClient.SqlCommand
        cmd = db.getCmd
        cmd.Connection.Open()

        cmd.Parameters.Clear()
        addParam(cmd, "@voucheruuid", VBVoucher.voucheruuid)
        cmd.CommandText = "UPDATE vendorbillvoucher SET offline = '3' where voucheruuid=@voucheruuid;"

        cmd.ExecuteNonQuery()

        ' The @voucheruuid parameter bound for the header update is reused for the detail update.
        cmd.CommandText = "UPDATE vendorbillvoucher_detail SET offline = '3' where voucheruuid=@voucheruuid;"

        cmd.ExecuteNonQuery()
        cmd.Connection.Close()

    End Sub

    ''' <summary>
    ''' Rewrites an existing voucher header and rebuilds its ledger postings. It returns the
    ''' voucher's own key. The ledger rows use the same amounts and accounts as savePV.
    ''' </summary>
    Public Function updatePV(VBVoucher As vendorbillvoucher) As String
        Dim cmd As SqlClient.SqlCommand
        Dim uuid As String

        cmd = db.getCmd()
        cmd.Connection.Open()

        cmd.Parameters.Clear()
        ' Every update forces acknowledged to 1 and offline to '2', whatever values the caller
        ' set.
        cmd.CommandText = "UPDATE vendorbillvoucher SET vouchertype=@vouchertype, " &
        "voucherno=@voucherno, vendoruuid=@vendoruuid, " &
        "voucherdate='" & VBVoucher.voucherdate.ToString("yyyy-MM-dd HH:mm:ss") & "', description=@description,remark=@remark, paymentperson='" & VBVoucher.paymentperson & "', " &
        "discountamount='" & VBVoucher.discountamount & "', discountdate='" & VBVoucher.discountdate.ToString("yyyy-MM-dd HH:mm:ss") & "', payment_type='" & VBVoucher.payment_type & "', paymenttype=@paymenttype, " &
        "totalamount='" & VBVoucher.totalamount & "', totalpoints='" & VBVoucher.totalpoints & "', unappliedamount='" & VBVoucher.unappliedamount & "', " &
        "bankcode=@bankcode, chequeno=@chequeno, chequedate='" & VBVoucher.chequedate.ToString("yyyy-MM-dd HH:mm:ss") & "', " &
        "billdate='" & VBVoucher.billdate & "', glaccuuid=@glaccuuid, glchargeuuid=@glchargeuuid, " &
        "bank_charge='" & VBVoucher.bank_charge & "', acknowledged=1, datedelete='" & VBVoucher.datedelete.ToString("yyyy-MM-dd HH:mm:ss") & "', " &
        "dateupdate='" & Date.Now().ToString("yyyy-MM-dd HH:mm:ss") & "', updateby='" & VBVoucher.updateby & "', " &
        "updatebyuuid=@updatebyuuid, offline = '2' where voucheruuid=@voucheruuid"
        addParam(cmd, "@vouchertype", VBVoucher.vouchertype)
        addParam(cmd, "@voucherno", VBVoucher.voucherno)
        addParam(cmd, "@vendoruuid", VBVoucher.vendoruuid)
        addParam(cmd, "@description", VBVoucher.description)
        addParam(cmd, "@remark", VBVoucher.remark)
        addParam(cmd, "@paymenttype", VBVoucher.paymenttype)
        addParam(cmd, "@bankcode", VBVoucher.bankcode)
        addParam(cmd, "@chequeno", VBVoucher.chequeno)
        addParam(cmd, "@glaccuuid", VBVoucher.glaccuuid)
        addParam(cmd, "@glchargeuuid", VBVoucher.glchargeuuid)
        addParam(cmd, "@updatebyuuid", VBVoucher.updatebyuuid)
        addParam(cmd, "@voucheruuid", VBVoucher.voucheruuid)

        cmd.ExecuteNonQuery()


        'insert generalledger for paymentvoucher
        cmd.Parameters.Clear()
        ' Ledger rows already posted for this voucher are soft-deleted with offline '3' before new
        ' ones are inserted, so repeated saves do not pile up live duplicates.
        addParam(cmd, "@refuuid", VBVoucher.voucheruuid)
        cmd.CommandText = "update generalledger set offline = '3' where refuuid = @refuuid;"
        cmd.ExecuteNonQuery()

        uuid = Guid.NewGuid.ToString()
        cmd.Parameters.Clear()
        ' The bank account is credited with totalamount plus bank_charge. For example, 1000 plus
        ' 10 gives a credit of 1010 against glaccuuid, with journal type BANK.
        cmd.CommandText = "INSERT INTO generalledger(gluuid, companyid, refuuid, refno, refno2, refdate, dr, cr, glaccuuid, description, journaltype, insertby, inserton, vendoruuid, offline) " & "" &
            "values(@gluuid, @companyid, @refuuid, @refno, @refno2,'" & VBVoucher.voucherdate.ToString("yyyy-MM-dd HH:mm:ss") & "', " &
            "'0', '" & (VBVoucher.totalamount + VBVoucher.bank_charge).ToString & "', @glaccuuid, @description, 'BANK', @insertby, " &
            "'" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', @vendoruuid, '1');"
        addParam(cmd, "@gluuid", uuid)
        addParam(cmd, "@companyid", welsalix3x.companyid)
        addParam(cmd, "@refuuid", VBVoucher.voucheruuid)
        addParam(cmd, "@refno", VBVoucher.voucherno)
        addParam(cmd, "@refno2", VBVoucher.chequeno)
        addParam(cmd, "@glaccuuid", VBVoucher.glaccuuid)
        addParam(cmd, "@description", VBVoucher.description)
        addParam(cmd, "@insertby", welsalix3x.currentAdminID)
        addParam(cmd, "@vendoruuid", VBVoucher.vendoruuid)
        cmd.ExecuteNonQuery()

        ' The bank charge is debited to glchargeuuid only when a charge account is set. In the
        ' example, this posts a debit of 10.
        If VBVoucher.glchargeuuid <> "" Then
            uuid = Guid.NewGuid.ToString()
            cmd.Parameters.Clear()
            cmd.CommandText = "INSERT INTO generalledger(gluuid, companyid, refuuid, refno, refno2, refdate, dr, cr, glaccuuid, description, journaltype, insertby, inserton, vendoruuid, offline) " &
                "values(@gluuid, @companyid, @refuuid, @refno, @refno2, '" & VBVoucher.voucherdate.ToString("yyyy-MM-dd HH:mm:ss") & "', " &
                "'" & VBVoucher.bank_charge.ToString & "', '0', @glaccuuid, @description, 'BANK', @insertby, " &
                "'" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', @vendoruuid, '1');"
            addParam(cmd, "@gluuid", uuid)
            addParam(cmd, "@companyid", welsalix3x.companyid)
            addParam(cmd, "@refuuid", VBVoucher.voucheruuid)
            addParam(cmd, "@refno", VBVoucher.voucherno)
            addParam(cmd, "@refno2", VBVoucher.chequeno)
            addParam(cmd, "@glaccuuid", VBVoucher.glchargeuuid)
            addParam(cmd, "@description", VBVoucher.description)
            addParam(cmd, "@insertby", welsalix3x.currentAdminID)
            addParam(cmd, "@vendoruuid", VBVoucher.vendoruuid)
            cmd.ExecuteNonQuery()
        End If

        ' The vendor row debits totalamount (1000 in the example) to the vendor's own glaccuuid,
        ' read through clsVendor. Together with the charge row, this balances the 1010 credit. It
        ' is skipped when no vendor is set.
        Dim cvendor As New clsVendor(welsalix3x, db)
        Dim vd As clsVendor.vendor = Nothing
        If VBVoucher.vendoruuid <> "" Then
            vd = cvendor.getVendor(VBVoucher.vendoruuid)
            uuid = Guid.NewGuid.ToString()
            cmd.Parameters.Clear()
            cmd.CommandText = "INSERT INTO generalledger(gluuid, companyid, refuuid, refno, refno2, refdate, dr, cr, glaccuuid, description, journaltype, insertby, inserton, vendoruuid, offline) " &
                "values(@gluuid, @companyid, @refuuid, @refno, @refno2, '" & VBVoucher.voucherdate.ToString("yyyy-MM-dd HH:mm:ss") & "', " &
                "'" & VBVoucher.totalamount.ToString & "', '0', @glaccuuid, @description, 'CDJ', @insertby, " &
                "'" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', @vendoruuid, '1');"
            addParam(cmd, "@gluuid", uuid)
            addParam(cmd, "@companyid", welsalix3x.companyid)
            addParam(cmd, "@refuuid", VBVoucher.voucheruuid)
            addParam(cmd, "@refno", VBVoucher.voucherno)
            addParam(cmd, "@refno2", VBVoucher.chequeno)
            addParam(cmd, "@glaccuuid", vd.glaccuuid)
            addParam(cmd, "@description", VBVoucher.description)
            addParam(cmd, "@insertby", welsalix3x.currentAdminID)
            addParam(cmd, "@vendoruuid", VBVoucher.vendoruuid)
            cmd.ExecuteNonQuery()
        End If

        cmd.Connection.Close()

        Return VBVoucher.voucheruuid
    End Function

    ''' <summary>
    ''' Inserts a new voucher when voucheruuid is empty, or defers to updatePV otherwise. The insert
    ''' path writes the header and then the BANK, optional charge, and CDJ ledger rows, each tagged
    ''' with the given cashbook. It returns the voucher key.
    ''' </summary>
    Public Function savePV(VBVoucher As vendorbillvoucher, cashbook As String) As String
        If VBVoucher.voucheruuid = "" Then
            Dim cmd As SqlClient.SqlCommand
            Dim generalledgeruuid As String
            Dim uuid As String

            cmd = db.getCmd()
            cmd.Connection.Open()

            uuid = Guid.NewGuid.ToString()

            'If voucher no is empty , then there is none key in string , then auto generate new number
            If VBVoucher.voucherno <> "" And VBVoucher.voucherno = "<<New>>" Or VBVoucher.voucherno = "" Then
                VBVoucher.voucherno = getNewPVNumber(True)
            End If

            cmd.Parameters.Clear()
            ' The header is inserted with offline '1'. Its key is the GUID generated above, not
            ' the caller's voucheruuid field.
            cmd.CommandText = "INSERT INTO vendorbillvoucher (voucheruuid, companyid, vouchertype, branchuuid, department_id, section_id, voucherno, vendoruuid, voucherdate, description,remark, " &
                "paymentperson, discountamount, discountdate, payment_type, paymenttype, totalamount, totalpoints, unappliedamount, bankcode,chequeno, chequedate, billdate, " &
                "glaccuuid, glchargeuuid, bank_charge, acknowledged, datedelete, datecreation, dateupdate, insertbyuuid,updatebyuuid, insertby, updateby, offline) " &
                "values (@voucheruuid,'" & VBVoucher.companyid & "',@vouchertype,@branchuuid" &
                ",'" & VBVoucher.department_id & "','" & VBVoucher.section_id & "',@voucherno,@vendoruuid" &
                ",'" & VBVoucher.voucherdate.ToString("yyyy-MM-dd HH:mm:ss") & "',@description,@remark" &
                ",'" & VBVoucher.paymentperson & "','" & VBVoucher.discountamount &
                "','" & VBVoucher.discountdate.ToString("yyyy-MM-dd HH:mm:ss") & "','" & VBVoucher.payment_type & "',@paymenttype" &
                ",'" & VBVoucher.totalamount & "','" & VBVoucher.totalpoints & "','" & VBVoucher.unappliedamount & "',@bankcode" &
                ",@chequeno,'" & VBVoucher.chequedate.ToString("yyyy-MM-dd HH:mm:ss") & "','" & VBVoucher.billdate &
                "',@glaccuuid,@glchargeuuid,'" & VBVoucher.bank_charge &
                "','" & VBVoucher.acknowledged & "','" & VBVoucher.datedelete.ToString("yyyy-MM-dd HH:mm:ss") &
                "','" & VBVoucher.datecreation.ToString("yyyy-MM-dd HH:mm:ss") & "','" & VBVoucher.dateupdate.ToString("yyyy-MM-dd HH:mm:ss") &
                "',@insertbyuuid,@updatebyuuid,'" & VBVoucher.insertby & "','" & VBVoucher.updateby &
                "','1')"
            addParam(cmd, "@voucheruuid", uuid)
            addParam(cmd, "@vouchertype", VBVoucher.vouchertype)
            addParam(cmd, "@branchuuid", VBVoucher.branchuuid)
            addParam(cmd, "@voucherno", VBVoucher.voucherno)
            addParam(cmd, "@vendoruuid", VBVoucher.vendoruuid)
            addParam(cmd, "@description", VBVoucher.description)
            addParam(cmd, "@remark", VBVoucher.remark)
            addParam(cmd, "@paymenttype", VBVoucher.paymenttype)
            addParam(cmd, "@bankcode", VBVoucher.bankcode)
            addParam(cmd, "@chequeno", VBVoucher.chequeno)
            addParam(cmd, "@glaccuuid", VBVoucher.glaccuuid)
            addParam(cmd, "@glchargeuuid", VBVoucher.glchargeuuid)
            addParam(cmd, "@insertbyuuid", VBVoucher.insertbyuuid)
            addParam(cmd, "@updatebyuuid", VBVoucher.updatebyuuid)
            cmd.ExecuteNonQuery()

            generalledgeruuid = Guid.NewGuid.ToString()

            cmd.Parameters.Clear()
            ' Ledger rows point back to the new voucher through refuuid = uuid. This is the value
            ' updatePV later uses to soft-delete them.
            cmd.CommandText = "INSERT INTO generalledger(gluuid, companyid, refuuid, refno, refno2, refdate, dr, cr, glaccuuid, description, journaltype, insertby, inserton, vendoruuid, cashbook, offline) " & "" &
            "values(@gluuid, @companyid, @refuuid, @refno, @refno2,'" & VBVoucher.voucherdate.ToString("yyyy-MM-dd HH:mm:ss") & "', " &
            "'0', '" & (VBVoucher.totalamount + VBVoucher.bank_charge).ToString & "', @glaccuuid, @description, 'BANK', @insertby, " &
            "'" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', @vendoruuid,@cashbook, '1');"
            addParam(cmd, "@gluuid", generalledgeruuid)
            addParam(cmd, "@companyid", welsalix3x.companyid)
            addParam(cmd, "@refuuid", uuid)
            addParam(cmd, "@refno", VBVoucher.voucherno)
            addParam(cmd, "@refno2", VBVoucher.chequeno)
            addParam(cmd, "@glaccuuid", VBVoucher.glaccuuid)
            addParam(cmd, "@description", VBVoucher.description)
            addParam(cmd, "@insertby", welsalix3x.currentAdminID)
            addParam(cmd, "@vendoruuid", VBVoucher.vendoruuid)
            addParam(cmd, "@cashbook", cashbook)
            cmd.ExecuteNonQuery()

            If VBVoucher.glchargeuuid <> "" Then
                generalledgeruuid = Guid.NewGuid.ToString()
                cmd.Parameters.Clear()
                cmd.CommandText = "INSERT INTO generalledger(gluuid, companyid, refuuid, refno, refno2, refdate, dr, cr, glaccuuid, description, journaltype, insertby, inserton, vendoruuid, cashbook, offline) " &
                    "values(@gluuid, @companyid, @refuuid, @refno, @refno2, '" & VBVoucher.voucherdate.ToString("yyyy-MM-dd HH:mm:ss") & "', " &
                    "'" & VBVoucher.bank_charge.ToString & "', '0', @glaccuuid, @description, 'BANK', @insertby, " &
                    "'" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', @vendoruuid,@cashbook, '1');"
                addParam(cmd, "@gluuid", generalledgeruuid)
                addParam(cmd, "@companyid", welsalix3x.companyid)
                addParam(cmd, "@refuuid", uuid)
                addParam(cmd, "@refno", VBVoucher.voucherno)
                addParam(cmd, "@refno2", VBVoucher.chequeno)
                addParam(cmd, "@glaccuuid", VBVoucher.glchargeuuid)
                addParam(cmd, "@description", VBVoucher.description)
                addParam(cmd, "@insertby", welsalix3x.currentAdminID)
                addParam(cmd, "@vendoruuid", VBVoucher.vendoruuid)
                addParam(cmd, "@cashbook", cashbook)
                cmd.ExecuteNonQuery()
            End If

            Dim cvendor As New clsVendor(welsalix3x, db)
            Dim vd As clsVendor.vendor = Nothing
            ' The vendor debit is posted only when a vendor is set. The account comes from the
            ' vendor record, not from the voucher.
            If VBVoucher.vendoruuid <> "" Then
                generalledgeruuid = Guid.NewGuid.ToString()
                vd = cvendor.getVendor(VBVoucher.vendoruuid)
                cmd.Parameters.Clear()
                cmd.CommandText = "INSERT INTO generalledger(gluuid, companyid, refuuid, refno, refno2, refdate, dr, cr, glaccuuid, description, journaltype, insertby, inserton, vendoruuid, cashbook, offline) " &
                    "values(@gluuid, @companyid, @refuuid, @refno, @refno2, '" & VBVoucher.voucherdate.ToString("yyyy-MM-dd HH:mm:ss") & "', " &
                    "'" & VBVoucher.totalamount.ToString & "', '0', @glaccuuid, @description, 'CDJ', @insertby, " &
                    "'" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', @vendoruuid,@cashbook, '1');"
                addParam(cmd, "@gluuid", generalledgeruuid)
                addParam(cmd, "@companyid", welsalix3x.companyid)
                addParam(cmd, "@refuuid", uuid)
                addParam(cmd, "@refno", VBVoucher.voucherno)
                addParam(cmd, "@refno2", VBVoucher.chequeno)
                addParam(cmd, "@glaccuuid", vd.glaccuuid)
                addParam(cmd, "@description", VBVoucher.description)
                addParam(cmd, "@insertby", welsalix3x.currentAdminID)
                addParam(cmd, "@vendoruuid", VBVoucher.vendoruuid)
                addParam(cmd, "@cashbook", cashbook)
                cmd.ExecuteNonQuery()
            End If


            cmd.Connection.Close()

            ' The new key is returned only. VBVoucher.voucheruuid stays empty, so the caller must
            ' store this value to update the voucher later.
            Return uuid
        Else
            Dim uuid As String = updatePV(VBVoucher)

            Return uuid
        End If
    End Function

    ''' <summary>
    ''' Stores the voucher-number prefix in branch config when getBranchConfig is true, and in
    ''' company config otherwise.
    ''' </summary>
    Public Sub savePVPrefix(PVPrefix As String)
        If welsalix3x.getBranchConfig() = False Then
            welsalix3x.setConfigPara("VOU_PRE", PVPrefix)
        Else
            welsalix3x.setConfigPara_branch("VOU_PRE", PVPrefix)
        End If
    End Sub

    ''' <summary>
    ''' Reads the prefix from the same level that savePVPrefix writes to.
    ''' </summary>
    Public Function getPVPrefix() As String
        Dim prefix As String = ""

        If welsalix3x.getBranchConfig() = False Then
            prefix = welsalix3x.getConfigPara("VOU_PRE")
        Else
            prefix = welsalix3x.getConfigPara_branch("VOU_PRE")
        End If
        Return prefix
    End Function

    ''' <summary>
    ''' VOU_SUF holds the running counter that getNewPVNumber pads and appends after the prefix.
    ''' </summary>
    Public Function getPVSuffix() As String
        Dim suffix As String = ""

        If welsalix3x.getBranchConfig() = False Then
            suffix = welsalix3x.getConfigPara("VOU_SUF")
        Else
            suffix = welsalix3x.getConfigPara_branch("VOU_SUF")
        End If
        Return suffix
    End Function

    ''' <summary>
    ''' Setting this value resets the counter, and its length sets how wide future numbers are
    ''' padded.
    ''' </summary>
    Public Sub savePVSuffix(PVSuffix As String)
        If welsalix3x.getBranchConfig() = False Then
            welsalix3x.setConfigPara("VOU_SUF", PVSuffix)
        Else
            welsalix3x.setConfigPara_branch("VOU_SUF", PVSuffix)
        End If
    End Sub

    ''' <summary>
    ''' Builds a voucher number from the current prefix and counter, and advances the stored counter
    ''' when save is true. For example, prefix "PV" and counter "0042" return "PV0042" and store
    ''' "0043". With save False it only previews the number.
    ''' </summary>
    Public Function getNewPVNumber(save As Boolean)
        Dim h As Boolean = welsalix3x.getBranchConfig
        Dim newStr As String
        Dim ID As Integer
        Dim pre As String = ""
        Dim suf As String = ""
        Dim vstring As String = ""

        If h = False Then
            pre = welsalix3x.getConfigPara("VOU_PRE")
            suf = welsalix3x.getConfigPara("VOU_SUF")
        Else
            pre = welsalix3x.getConfigPara_branch("VOU_PRE")
            suf = welsalix3x.getConfigPara_branch("VOU_SUF")
        End If

        ' The counter's numeric value comes from Val, so leading zeros are dropped: "0042" becomes
        ' 42.
        ID = Val(suf)
        ' The format mask has one "0" per character of the stored counter. This keeps numbers
        ' zero-padded to the same width: "0042" gives the mask "0000".
        For i As Integer = 0 To suf.Length - 1
            vstring += "0"
        Next

        ' The stored value is ID plus one, so the config always holds the next number to issue. If
        ' the counter outgrows its width, for example "99" becomes "100", the mask widens on the
        ' next call.
        If save Then
            Dim newV As Integer = ID + 1
            newStr = newV.ToString(vstring)
            If h = True Then
                welsalix3x.setConfigPara_branch("VOU_SUF", newStr)
            Else
                welsalix3x.setConfigPara("VOU_SUF", newStr)
            End If
        End If

        ' Returns the pre-increment number. Two callers reading before either saves would get the
        ' same value.
        Return pre & ID.ToString(vstring)
    End Function

    ''' <summary>
    ''' Lists the vendor's bills that are still not fully paid, each joined to its live detail line
    ''' for the given voucher if one exists. The "no" column is returned blank.
    ''' </summary>
    Public Function getVendorBillVoucher_detail(voucheruuid As String, vendoruuid As String) As DataTable
        Dim dt As New DataTable
        Dim qry As String = ""
        ' Detail rows with offline '3' are excluded inside the join, so soft-deleted lines count
        ' as absent. A bill whose only live detail rows belong to another voucher produces no row.
        ' A bill with paidamount equal to or above totalamount drops out even if it is on this
        ' voucher.
        qry = "select '' as no, vbv.voucherdtluuid, vb.billuuid, vb.invoicedate, vb.totalamount, vb.paidamount from vendorbill vb left join vendorbillvoucher_detail vbv on vb.billuuid = vbv.billuuid and (vbv.offline != '3' or vbv.offline is null) where vb.vendoruuid = @vendoruuid and vb.paidamount < vb.totalamount and (vbv.voucheruuid = @voucheruuid or vbv.voucheruuid is null) and (vb.offline is null or vb.offline != '3');"
        Dim adp As SqlClient.SqlDataAdapter
        adp = db.getAdp(qry)
        addParam(adp.SelectCommand, "@vendoruuid", vendoruuid)
        addParam(adp.SelectCommand, "@voucheruuid", voucheruuid)
        adp.Fill(dt)

        Return dt
    End Function
    ''' <summary>
    ''' Every method depends on both references set here. Nothing else assigns them.
    ''' </summary>
    Public Sub New(welsalix3x_ As WelsalixOnline, db_ As dbComm)
        welsalix3x = welsalix3x_
        db = db_
    End Sub

End Class
