' Saves, loads and numbers journal entries, with a header row in journal_entry and ledger rows in
' generalledger plus generalledger_taxdtl. saveJE chooses insert or update by whether jeuuid is
' empty. A new entry without a reference number gets one from getNewJVNumber, which also advances
' the stored suffix counter. On update, deleteJEDtl first marks the entry's existing ledger rows
' with offline '3', and the two-argument overload then writes the lines again through insertJEDtl.
' Each method opens and closes its own connection from getCmd or getAdp.
Imports ixlavel.WelsalixOnline

Public Class clsJE
    ''' <summary>
    ''' In-memory form of one journal_entry row. An empty or Nothing jeuuid marks an entry not yet
    ''' stored, and saveJE fills jeuuid and refno on insert.
    ''' </summary>
    Public Class JE
        Public jeuuid As String
        Public companyid As Integer
        Public branchuuid As String
        Public refno As String
        Public refdate As Date
        Public jetype_uuid As String
        Public description As String
        Public totalamount As Double
        Public tax_rate As Double
        Public tax_type As String
        Public insertby As Integer
        Public inserton As Date
        Public updateon As Date
    End Class

    ''' <summary>
    ''' Every value is bound as a string, and a Nothing string becomes "" so the parameter is never
    ''' null; a description of Nothing is therefore stored as an empty string.
    ''' </summary>
    Private Sub addParam(cmd As SqlClient.SqlCommand, name As String, value As String)
        cmd.Parameters.AddWithValue(name, If(value, ""))
    End Sub

    ''' <summary>
    ''' Writes only the header row and returns the same object with jeuuid and refno filled on
    ''' insert; this overload writes no ledger lines.
    ''' </summary>
    Public Function saveJE(je_ As JE) As JE
        Dim cmd As SqlClient.SqlCommand
        cmd = getCmd()
        cmd.Connection.Open()

        ' In Visual Basic a Nothing string compares equal to "", so an entry with no jeuuid set
        ' also takes the insert path.
        If je_.jeuuid = "" Then
            je_.jeuuid = Guid.NewGuid.ToString
            ' Passing True to getNewJVNumber advances the stored suffix, so each generated number
            ' is consumed even if the insert below fails.
            If je_.refno = "" Or je_.refno = "<<New>>" Then
                je_.refno = getNewJVNumber(True)
            End If

            ' New rows get offline '1'; jetype_uuid is written only by the update statement.
            cmd.CommandText = "INSERT INTO journal_entry(" &
                "jeuuid, companyid, branchuuid, refno, refdate, " &
                "description, totalamount, tax_rate, tax_type, insertby, inserton, updateon, offline) " &
                "VALUES (@jeuuid, @companyid, @branchuuid, @refno, @refdate, @description, @totalamount, @tax_rate, @tax_type, @insertby, @inserton, @updateon, '1')"
            addParam(cmd, "@jeuuid", je_.jeuuid)
            ' The company always comes from WELSALIX3x.companyid; je_.companyid is not written.
            addParam(cmd, "@companyid", WELSALIX3x.companyid)
            addParam(cmd, "@branchuuid", je_.branchuuid)
            addParam(cmd, "@refno", je_.refno)
            ' Dates are sent as text in the pattern yyyy-MM-dd HH:mm:ss, and the same pattern is
            ' used for every date column in this class.
            addParam(cmd, "@refdate", je_.refdate.ToString("yyyy-MM-dd HH:mm:ss"))
            addParam(cmd, "@description", je_.description)
            addParam(cmd, "@totalamount", je_.totalamount.ToString)
            addParam(cmd, "@tax_rate", je_.tax_rate.ToString)
            addParam(cmd, "@tax_type", je_.tax_type)
            addParam(cmd, "@insertby", je_.insertby.ToString)
            addParam(cmd, "@inserton", je_.inserton.ToString("yyyy-MM-dd HH:mm:ss"))
            addParam(cmd, "@updateon", je_.updateon.ToString("yyyy-MM-dd HH:mm:ss"))
            cmd.ExecuteNonQuery()
        Else
            ' Updated rows get offline '2', and companyid is rewritten from WELSALIX3x.companyid
            ' as on insert.
            cmd.CommandText = "update journal_entry set companyid=@companyid, " &
                "branchuuid=@branchuuid, refno =@refno, refdate=@refdate, jetype_uuid=@jetype_uuid, " &
                "description = @description, totalamount = @totalamount, tax_rate=@tax_rate, tax_type=@tax_type, insertby =@insertby, " &
                "inserton =@inserton, updateon=@updateon, " &
                "offline = '2' where jeuuid = @jeuuid;"
            addParam(cmd, "@companyid", WELSALIX3x.companyid)
            addParam(cmd, "@branchuuid", je_.branchuuid)
            addParam(cmd, "@refno", je_.refno)
            addParam(cmd, "@refdate", je_.refdate.ToString("yyyy-MM-dd HH:mm:ss"))
            addParam(cmd, "@jetype_uuid", je_.jetype_uuid)
            addParam(cmd, "@description", je_.description)
            addParam(cmd, "@totalamount", je_.totalamount.ToString)
            addParam(cmd, "@tax_rate", CStr(je_.tax_rate))
            addParam(cmd, "@tax_type", je_.tax_type)
            addParam(cmd, "@insertby", je_.insertby.ToString)
            addParam(cmd, "@inserton", je_.inserton.ToString("yyyy-MM-dd HH:mm:ss"))
            ' updateon takes the current time, while inserton keeps whatever value the caller's
            ' object carries.
            addParam(cmd, "@updateon", Now.ToString("yyyy-MM-dd HH:mm:ss"))
            addParam(cmd, "@jeuuid", je_.jeuuid)
            cmd.ExecuteNonQuery()
            ' Marks the existing ledger rows as removed without writing replacements; deleteJEDtl
            ' uses its own connection, separate from cmd.
            Call deleteJEDtl(je_.jeuuid)
        End If

        cmd.Connection.Close()
        Return je_
    End Function

    ''' <summary>
    ''' Saves the header and then its ledger lines, showing a confirmation message after both are
    ''' written; an exception from any step propagates before the message.
    ''' </summary>
    Public Function saveJE(je_ As JE, jedtl() As BookKeeping.GL) As JE
        Dim cmd As SqlClient.SqlCommand
        If je_.jeuuid = "" Then
            cmd = getCmd()
            cmd.Connection.Open()
            je_.jeuuid = Guid.NewGuid.ToString
            If je_.refno = "" Or je_.refno = "<<New>>" Then
                je_.refno = getNewJVNumber(True)
            End If

            cmd.CommandText = "INSERT INTO journal_entry(" &
                "jeuuid, companyid, branchuuid, refno, refdate, " &
                "description, totalamount, tax_rate, tax_type, insertby, inserton, updateon, offline) " &
                "VALUES (@jeuuid, @companyid, @branchuuid, @refno, @refdate, @description, @totalamount, @tax_rate, @tax_type, @insertby, @inserton, @updateon, '1')"
            addParam(cmd, "@jeuuid", je_.jeuuid)
            addParam(cmd, "@companyid", WELSALIX3x.companyid)
            addParam(cmd, "@branchuuid", je_.branchuuid)
            addParam(cmd, "@refno", je_.refno)
            addParam(cmd, "@refdate", je_.refdate.ToString("yyyy-MM-dd HH:mm:ss"))
            addParam(cmd, "@description", je_.description)
            addParam(cmd, "@totalamount", je_.totalamount.ToString)
            addParam(cmd, "@tax_rate", je_.tax_rate.ToString)
            addParam(cmd, "@tax_type", je_.tax_type)
            addParam(cmd, "@insertby", je_.insertby.ToString)
            addParam(cmd, "@inserton", je_.inserton.ToString("yyyy-MM-dd HH:mm:ss"))
            addParam(cmd, "@updateon", je_.updateon.ToString("yyyy-MM-dd HH:mm:ss"))
            cmd.ExecuteNonQuery()
            ' The header connection is closed before insertJEDtl, which opens its own connection
            ' for the lines.
            cmd.Connection.Close()
            Call insertJEDtl(je_, jedtl)

            ' Reached only on the insert path, after the header and every line have been written.
            clsTopMostMessageBox.Show("", "Journal entry saved successfully", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            cmd = getCmd()
            cmd.Connection.Open()
            cmd.CommandText = "update journal_entry set companyid=@companyid, " &
                "branchuuid=@branchuuid, refno =@refno, refdate=@refdate, jetype_uuid=@jetype_uuid, " &
                "description = @description, totalamount = @totalamount, tax_rate=@tax_rate, tax_type=@tax_type, insertby =@insertby, " &
                "inserton =@inserton, updateon=@updateon, " &
                "offline = '2' where jeuuid = @jeuuid;"
            addParam(cmd, "@companyid", WELSALIX3x.companyid)
            addParam(cmd, "@branchuuid", je_.branchuuid)
            addParam(cmd, "@refno", je_.refno)
            addParam(cmd, "@refdate", je_.refdate.ToString("yyyy-MM-dd HH:mm:ss"))
            addParam(cmd, "@jetype_uuid", je_.jetype_uuid)
            addParam(cmd, "@description", je_.description)
            addParam(cmd, "@totalamount", je_.totalamount.ToString)
            addParam(cmd, "@tax_rate", CStr(je_.tax_rate))
            addParam(cmd, "@tax_type", je_.tax_type)
            addParam(cmd, "@insertby", je_.insertby.ToString)
            addParam(cmd, "@inserton", je_.inserton.ToString("yyyy-MM-dd HH:mm:ss"))
            addParam(cmd, "@updateon", Now.ToString("yyyy-MM-dd HH:mm:ss"))
            addParam(cmd, "@jeuuid", je_.jeuuid)
            cmd.ExecuteNonQuery()
            ' Old lines are marked with offline '3' before new ones are inserted; new lines get
            ' fresh gluuids, so the marked rows and the rewritten rows stay separate records.
            Call deleteJEDtl(je_.jeuuid)
            cmd.Connection.Close()
            Call insertJEDtl(je_, jedtl)
            clsTopMostMessageBox.Show("", "You have successfully updated Journal Entries." & vbNewLine & "PLEASE TAKE NOTE THIS ADJUSTMENT MIGHT AFFECTED YOUR BANK RECONCILIATION.", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

        Return je_
    End Function

    ''' <summary>
    ''' Writes one generalledger row per GL line, and for a line with a tax account also a linked
    ''' tax ledger row and a generalledger_taxdtl row, all on one reused command and connection.
    ''' </summary>
    Public Sub insertJEDtl(je_ As JE, jedtl() As BookKeeping.GL)
        Dim cmd As SqlClient.SqlCommand
        Dim gluuid As String
        Dim gltaxuuid As String
        cmd = getCmd()
        cmd.Connection.Open()

        For Each gl As BookKeeping.GL In jedtl
            ' A fresh key per line, reused below as parent_gluuid of the tax row and glrefuuid of
            ' the tax detail row.
            gl.gluuid = Guid.NewGuid.ToString
            ' The command is reused for every statement, so parameters from the previous statement
            ' must be cleared before rebinding.
            cmd.Parameters.Clear()
            ' refno2, cashbook, the reconcile fields and close_status are written as fixed
            ' literals, the unset dates as 1900-01-01, and journalType is always 'GenJ'.
            cmd.CommandText = "INSERT INTO generalledger (" &
                "gluuid, companyid, refuuid, refno, refno2, " &
                "refdate, dr, cr, balance, glaccuuid, " &
                "description, qty, uprice, journalType, ispaid, " &
                "paidamount,customeruuid, vendoruuid, itemuuid, cashbook, " &
                "datedue, reconuuid, reconcile, reconcileby, reconcileon, " &
                "close_status, closedate, insertby, inserton, updateby, updateon, offline) " &
                "VALUES (@gluuid, @companyid, @refuuid, @refno, '', " &
                "@refdate, @dr, @cr, @balance, @glaccuuid, " &
                "@description, @qty, @uprice, 'GenJ', '', '0.00', " &
                "@customeruuid, @vendoruuid, @itemuuid, '', '1900-01-01 00:00:00', " &
                "'', '', '', '1900-01-01 00:00:00', " &
                "'0', '1900-01-01 00:00:00', @insertby, @inserton, @updateby, @updateon, '1');"
            addParam(cmd, "@gluuid", gl.gluuid)
            addParam(cmd, "@companyid", WELSALIX3x.companyid)
            addParam(cmd, "@refuuid", je_.jeuuid)
            addParam(cmd, "@refno", je_.refno)
            addParam(cmd, "@refdate", gl.refdate.ToString("yyyy-MM-dd HH:mm:ss"))
            addParam(cmd, "@dr", gl.dr.ToString)
            addParam(cmd, "@cr", gl.cr.ToString)
            addParam(cmd, "@balance", gl.balance.ToString)
            addParam(cmd, "@glaccuuid", gl.glaccuuid)
            addParam(cmd, "@description", gl.description)
            addParam(cmd, "@qty", CStr(gl.qty))
            addParam(cmd, "@uprice", CStr(gl.uprice))
            addParam(cmd, "@customeruuid", gl.customeruuid)
            addParam(cmd, "@vendoruuid", gl.vendoruuid)
            addParam(cmd, "@itemuuid", gl.itemuuid)
            ' insertby and updateby come from WELSALIX3x.currentAdminID for every line, not from
            ' je_.insertby.
            addParam(cmd, "@insertby", WELSALIX3x.currentAdminID)
            addParam(cmd, "@inserton", Now.ToString("yyyy-MM-dd HH:mm:ss"))
            addParam(cmd, "@updateby", WELSALIX3x.currentAdminID)
            addParam(cmd, "@updateon", Now.ToString("yyyy-MM-dd HH:mm:ss"))
            cmd.ExecuteNonQuery()

            ' Key for the tax ledger row, generated before the check even when the line has no tax
            ' account.
            gluuid = Guid.NewGuid.ToString

            'INSERT GL Tax accuuid
            If gl.gltaxaccuuid <> "" Then
                ' Only lines with a non-empty gltaxaccuuid get the extra tax row and tax detail
                ' row; for other lines the loop moves on after the main row.
                cmd.Parameters.Clear()
                cmd.CommandText = "INSERT INTO generalledger (" &
                    "gluuid, companyid, parent_gluuid, refuuid, refno, refno2, " &
                    "refdate, dr, cr, balance, glaccuuid, " &
                    "description, qty, uprice, journalType, ispaid, " &
                    "paidamount, customeruuid, vendoruuid, itemuuid, cashbook, " &
                    "datedue, reconuuid, reconcile, reconcileby, reconcileon, " &
                    "close_status, closedate, insertby, inserton, updateby, updateon, offline) " &
                    "VALUES (@gluuid, @companyid, @parent_gluuid, @refuuid, @refno, '', " &
                    "@refdate, @dr, @cr, @balance, @glaccuuid, " &
                    "@description, '0', '0', 'GenJ', '', '0.00', " &
                    "@customeruuid, @vendoruuid, @itemuuid, '', '1900-01-01 00:00:00', " &
                    "'', '', '', '1900-01-01 00:00:00', " &
                    "'0', '1900-01-01 00:00:00', @insertby, @inserton, @updateby, @updateon, '1');"
                addParam(cmd, "@gluuid", gluuid)
                addParam(cmd, "@companyid", WELSALIX3x.companyid)
                addParam(cmd, "@parent_gluuid", gl.gluuid)
                addParam(cmd, "@refuuid", je_.jeuuid)
                addParam(cmd, "@refno", je_.refno)
                addParam(cmd, "@refdate", gl.refdate.ToString("yyyy-MM-dd HH:mm:ss"))
                ' The tax row posts drTax and crTax to the tax account but copies balance from the
                ' main line; qty and uprice are fixed at '0'.
                addParam(cmd, "@dr", gl.drTax.ToString)
                addParam(cmd, "@cr", gl.crTax.ToString)
                addParam(cmd, "@balance", gl.balance.ToString)
                addParam(cmd, "@glaccuuid", gl.gltaxaccuuid)
                addParam(cmd, "@description", "Tax on : " & gl.description)
                addParam(cmd, "@customeruuid", gl.customeruuid)
                addParam(cmd, "@vendoruuid", gl.vendoruuid)
                addParam(cmd, "@itemuuid", gl.itemuuid)
                addParam(cmd, "@insertby", WELSALIX3x.currentAdminID)
                addParam(cmd, "@inserton", Now.ToString("yyyy-MM-dd HH:mm:ss"))
                addParam(cmd, "@updateby", WELSALIX3x.currentAdminID)
                addParam(cmd, "@updateon", Now.ToString("yyyy-MM-dd HH:mm:ss"))
                cmd.ExecuteNonQuery()

                'INSERT GL Tax Detail
                gltaxuuid = Guid.NewGuid.ToString
                cmd.Parameters.Clear()
                ' Links the tax detail to the entry through gldocuuid and to the main ledger line
                ' through glrefuuid, which is how deleteJEDtl later finds it by entry key.
                cmd.CommandText = "INSERT INTO generalledger_taxdtl (companyid, gltaxuuid, gldocuuid, glrefuuid, gltaxglaccuuid, gltaxcodeuuid, gltaxamount, gltaxtype, gltaxvalue, gltaxadjust, business_register_number, business_name, bill_number_gst, insertby, inserton, updateby, updateon, offline) " &
                        "VALUES ( @companyid, @gltaxuuid, @gldocuuid, @glrefuuid, @gltaxglaccuuid, @gltaxcodeuuid, @gltaxamount, @gltaxtype, @gltaxvalue, @gltaxadjust, @business_register_number, @business_name, @bill_number_gst, @insertby, @inserton, @updateby, @updateon, '1');"
                addParam(cmd, "@companyid", WELSALIX3x.companyid)
                addParam(cmd, "@gltaxuuid", gltaxuuid)
                addParam(cmd, "@gldocuuid", je_.jeuuid)
                addParam(cmd, "@glrefuuid", gl.gluuid)
                addParam(cmd, "@gltaxglaccuuid", gl.gltaxaccuuid)
                addParam(cmd, "@gltaxcodeuuid", gl.gltaxcodeuuid)
                addParam(cmd, "@gltaxamount", CStr(gl.gltaxamount))
                addParam(cmd, "@gltaxtype", gl.gltaxtype)
                addParam(cmd, "@gltaxvalue", CStr(gl.gltaxvalue))
                addParam(cmd, "@gltaxadjust", gl.gltaxadjust)
                addParam(cmd, "@business_register_number", gl.business_register_number)
                addParam(cmd, "@business_name", gl.business_name)
                addParam(cmd, "@bill_number_gst", gl.bill_number_gst)
                addParam(cmd, "@insertby", WELSALIX3x.currentAdminID)
                addParam(cmd, "@inserton", Now.ToString("yyyy-MM-dd HH:mm:ss"))
                addParam(cmd, "@updateby", WELSALIX3x.currentAdminID)
                addParam(cmd, "@updateon", Now.ToString("yyyy-MM-dd HH:mm:ss"))
                cmd.ExecuteNonQuery()
                'END GL Tax Detail
            End If
            'END INSERT GL Tax accuuid
        Next
        cmd.Connection.Close()
    End Sub

    Public Sub deleteJEDtl(refuuid As String)
        Dim cmd As SqlClient.SqlCommand
        Dim sSQL As String
        cmd = getCmd()
        cmd.Connection.Open()
        addParam(cmd, "@refuuid", refuuid)

        sSQL = ""
        sSQL = "update generalledger set offline = '3' where refuuid = @refuuid;"
        cmd.CommandText = sSQL
        cmd.ExecuteNonQuery()

        sSQL = "update generalledger_taxdtl set offline = '3' where gldocuuid = @refuuid;"
        cmd.CommandText = sSQL
        cmd.ExecuteNonQuery()

        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Binds the combo box to the active tax codes, with a blank first entry and no initial
    ''' selection.
    ''' </summary>
    Public Sub populateTaxCode(ByRef cboTaxCode As ComboBox)
        Dim dt As New DataTable
        Dim clsEmptyRow(1) As String
        Dim emptyRow As DataRow
        Dim adp As SqlClient.SqlDataAdapter

        ' Rows marked offline 3 are left out, the same marker deleteJEDtl sets on ledger rows.
        adp = getAdp("select taxcode + ' - ' + taxcodedesc as taxcode, taxcodeuuid from taxcode where offline <> 3 order by taxcode;")
        adp.Fill(dt)
        clsEmptyRow(0) = ""
        clsEmptyRow(1) = ""
        ' The blank row at index 0 gives the list an empty choice, so a tax code can be cleared
        ' after it is picked.
        emptyRow = dt.NewRow
        emptyRow.ItemArray = clsEmptyRow
        dt.Rows.InsertAt(emptyRow, 0)

        cboTaxCode.DataSource = dt
        cboTaxCode.DisplayMember = "taxcode"
        cboTaxCode.ValueMember = "taxcodeuuid"
        ' Setting -1 after binding leaves the box empty instead of showing the first row.
        cboTaxCode.SelectedIndex = -1
    End Sub


    ''' <summary>
    ''' Looks up one entry by key. When no row matches, it returns a new JE with every field at its
    ''' default, and only refno, jeuuid, refdate and description are ever filled.
    ''' </summary>
    Public Function getJE(je_uuid As String) As JE

        getJE = New JE
        Dim sSQL As String = ""
        Dim dt As DataTable
        sSQL = "select je.* from journal_entry je where jeuuid = @jeuuid;"
        dt = New DataTable
        Dim adp As SqlClient.SqlDataAdapter
        adp = getAdp(sSQL)
        addParam(adp.SelectCommand, "@jeuuid", je_uuid)
        adp.Fill(dt)

        If dt.Rows.Count > 0 Then
            getJE.refno = dt(0)("refno")
            getJE.jeuuid = dt(0)("jeuuid").ToString
            getJE.refdate = dt(0)("refdate")
            getJE.description = dt(0)("description").ToString
        End If


    End Function

    ''' <summary>
    ''' Builds the next reference number from the stored prefix and suffix, and advances the stored
    ''' suffix when save is True. Example: JV_PRE "JV" and JV_SUF "0007" give sufno 7 and the format
    ''' "0000"; the call returns "JV0007" and, if save is True, stores "0008".
    ''' </summary>
    Public Function getNewJVNumber(save As Boolean)
        Dim bbranchconfig As Boolean
        Dim pre As String = ""
        Dim suf As String = ""
        Dim sufno As Integer
        Dim sufval As String
        Dim newsufno As Integer
        Dim sufnewval As String
        Dim prefix As String
        Dim jvno As String
        Dim i As Integer

        ' A True branch config reads and writes the JV_PRE and JV_SUF values at branch level;
        ' otherwise the company-level values are used.
        bbranchconfig = WELSALIX3x.getBranchConfig()

        If bbranchconfig = True Then
            pre = WELSALIX3x.getConfigPara_branch("JV_PRE")
            suf = WELSALIX3x.getConfigPara_branch("JV_SUF")
        Else
            pre = WELSALIX3x.getConfigPara("JV_PRE")
            suf = WELSALIX3x.getConfigPara("JV_SUF")
        End If

        ' Val reads the leading digits, so a suffix of "0042" gives 42 and an empty suffix gives
        ' 0.
        sufno = Val(suf)

        ' The format string keeps the suffix's width, one "0" per character; with an empty suffix
        ' it is "", and the number prints without padding.
        sufval = ""
        For i = 0 To suf.Length - 1
            sufval = sufval + "0"
        Next

        ' The stored value becomes sufno + 1 in the same width; a number wider than the format,
        ' such as 10000 with "0000", is written at full length.
        If save = True Then

            newsufno = sufno + 1
            sufnewval = newsufno.ToString(sufval)

            If bbranchconfig = True Then
                WELSALIX3x.setConfigPara_branch("JV_SUF", sufnewval)
            Else
                WELSALIX3x.setConfigPara("JV_SUF", sufnewval)
            End If

        End If

        prefix = pre
        ' The returned number uses the suffix read before the increment, so the stored value
        ' always points at the next unused number.
        jvno = prefix & sufno.ToString(sufval)
        Return jvno
    End Function

    ''' <summary>
    ''' True when another journal_entry row already uses jvno as its refno.
    ''' </summary>
    Public Function checkDuplicateJV(jvno As String, jeuuid As String) As Boolean
        Dim sSQL As String
        Dim addJeSQL As String = ""
        Dim dt As DataTable
        Dim adp As SqlClient.SqlDataAdapter

        ' An empty number or "<<New>>" is never a duplicate, because saveJE replaces both with a
        ' generated number.
        If jvno = "" Or jvno = "<<New>>" Then
            Return False
        Else
            ' With a known jeuuid, the entry's own row is excluded, so saving an existing entry
            ' under its current number does not count itself.
            If jeuuid <> "" Then
                addJeSQL = " and jeuuid != @jeuuid "
            End If

            sSQL = "select count(*) as jvcount from journal_entry where refno = @refno " & addJeSQL & ";"
            adp = getAdp(sSQL)
            addParam(adp.SelectCommand, "@refno", jvno)
            If jeuuid <> "" Then
                addParam(adp.SelectCommand, "@jeuuid", jeuuid)
            End If
            dt = New DataTable
            adp.Fill(dt)

            If dt.Rows.Count > 0 Then
                ' The count is read through Val on its text, so a count above zero means a
                ' duplicate, and a missing result row also returns False.
                If Val(dt(0)("jvcount").ToString) > 0 Then
                    checkDuplicateJV = True
                Else
                    checkDuplicateJV = False
                End If
            Else
                checkDuplicateJV = False
            End If
        End If
    End Function

End Class
