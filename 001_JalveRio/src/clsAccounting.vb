Imports System.Data.SqlClient

''' <summary>
''' The chart of accounts (glacc) and the general ledger (generalledger, generalledger_taxdtl) of
''' the main catalog. The server settings passed in are kept; every query goes through getCmd and
''' getAdp like the rest of the program.
''' </summary>
Public Class clsAccounting

    Public Class generalledger
        Public gluuid As String
        Public refuuid As String
        Public refno As String
        Public refno2 As String
        Public refdate As Date
        Public dr As Double
        Public cr As Double
        Public balance As Double
        Public glaccuuid As String
        Public description As String
        Public custom_type As String
        Public qty As Double
        Public uprice As Double
        Public journaltype As String
        Public ispaid As Boolean
        Public paidamount As Object
        Public customeruuid As String
        Public vendoruuid As String
        Public itemuuid As String
        Public cashbook As String
        Public reconuuid As String
        Public reconcile As Integer
        Public reconcileby As String
        Public reconcileon As Date
        Public close_status As String
        Public parent_glid As String
        Public parent_gluuid As String
        Public specialID As Integer
        Public insertby As String
        Public updateby As String
        Public updateon As Date
        ' Tax line: written to generalledger_taxdtl when gltaxcodeuuid is set.
        Public gltaxcodeuuid As String
        Public gltaxtype As String
        Public gltaxamount As Double
        Public gltaxvalue As Double
    End Class

    Public Class accCode
        Public glaccuuid As String
        Public GLacc As String
        Public accdesc As String
        Public acctypeid As String
        Public parent_code_uuid As String
        Public remark As String
        Public status As String
        Public ledgerfor As String
        Public accspecialuuid As Object
        Public accspecial_type As String
        Public taxcodeuuid As Object
        Public taxratepcs As String
        Public industrial_code As String
        Public industrial_code_desc As String
        Public gl_opening_balance As Double
        Public gl_refdate As Date
        Public totaldr As Double
        Public totalcr As Double
    End Class

    Private settingLoc, serverIP, serverPort, serverUser, serverPwd, serverDBName As String

    Public Sub New(ByVal _settingLoc As String, ByVal _serverIP As String, ByVal _serverPort As String, ByVal _serverUser As String, ByVal _serverPwd As String, ByVal _serverDBName As String)
        settingLoc = _settingLoc
        serverIP = _serverIP
        serverPort = _serverPort
        serverUser = _serverUser
        serverPwd = _serverPwd
        serverDBName = _serverDBName
    End Sub

#Region "General ledger"

    ''' <summary>
    ''' Inserts one ledger line (a new gluuid when none is set) and, when it carries a tax code,
    ''' its generalledger_taxdtl line. Returns the gluuid.
    ''' </summary>
    Public Shared Function setGeneralLedger(ByVal gl As generalledger) As String
        If gl.gluuid Is Nothing OrElse gl.gluuid = "" Then gl.gluuid = Guid.NewGuid.ToString
        Dim cmd As SqlCommand = getCmd()
        Try
            cmd.Connection.Open()
            cmd.CommandText = "INSERT INTO generalledger (companyid, gluuid, refuuid, refno, refno2, refdate, dr, cr, balance, glaccuuid, description, custom_type, qty, uprice, journaltype, ispaid, paidamount," &
                " customeruuid, vendoruuid, itemuuid, cashbook, reconuuid, reconcile, reconcileby, reconcileon, close_status, parent_glid, parent_gluuid, specialid, insertby, inserton, updateby, updateon, offline) VALUES (" &
                "@companyid, @gluuid, @refuuid, @refno, @refno2, @refdate, @dr, @cr, @balance, @glaccuuid, @description, @custom_type, @qty, @uprice, @journaltype, @ispaid, @paidamount," &
                " @customeruuid, @vendoruuid, @itemuuid, @cashbook, @reconuuid, @reconcile, @reconcileby, @reconcileon, @close_status, @parent_glid, @parent_gluuid, @specialid, @insertby, @inserton, @insertby, @inserton, 1)"
            addLedgerParams(cmd, gl)
            cmd.Parameters.AddWithValue("@inserton", Now.ToString("yyyy-MM-dd HH:mm:ss"))
            cmd.ExecuteNonQuery()

            If gl.gltaxcodeuuid IsNot Nothing AndAlso gl.gltaxcodeuuid <> "" Then
                cmd.CommandText = "INSERT INTO generalledger_taxdtl (companyid, gltaxuuid, gldocuuid, glrefuuid, gltaxglaccuuid, gltaxcodeuuid, gltaxamount, gltaxtype, gltaxvalue, gltaxadjust, insertby, inserton, updateby, updateon, offline) VALUES (" &
                    "@companyid, @gltaxuuid, @refuuid, @gluuid, @glaccuuid, @gltaxcodeuuid, @gltaxamount, @gltaxtype, @gltaxvalue, 0, @insertby, @inserton, @insertby, @inserton, 1)"
                cmd.Parameters.AddWithValue("@gltaxuuid", Guid.NewGuid.ToString)
                cmd.Parameters.AddWithValue("@gltaxcodeuuid", gl.gltaxcodeuuid)
                cmd.Parameters.AddWithValue("@gltaxamount", gl.gltaxamount.ToString)
                cmd.Parameters.AddWithValue("@gltaxtype", If(gl.gltaxtype, ""))
                cmd.Parameters.AddWithValue("@gltaxvalue", gl.gltaxvalue)
                cmd.ExecuteNonQuery()
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        cmd.Connection.Close()
        Return gl.gluuid
    End Function

    ''' <summary>
    ''' Writes every field of the line back to the row with its gluuid.
    ''' </summary>
    Public Shared Sub updateGeneralLedger(ByVal gl As generalledger)
        Dim cmd As SqlCommand = getCmd()
        Try
            cmd.Connection.Open()
            cmd.CommandText = "UPDATE generalledger SET refuuid = @refuuid, refno = @refno, refno2 = @refno2, refdate = @refdate, dr = @dr, cr = @cr, balance = @balance, glaccuuid = @glaccuuid," &
                " description = @description, custom_type = @custom_type, qty = @qty, uprice = @uprice, journaltype = @journaltype, ispaid = @ispaid, paidamount = @paidamount, customeruuid = @customeruuid," &
                " vendoruuid = @vendoruuid, itemuuid = @itemuuid, cashbook = @cashbook, reconuuid = @reconuuid, reconcile = @reconcile, reconcileby = @reconcileby, reconcileon = @reconcileon, close_status = @close_status, parent_glid = @parent_glid," &
                " parent_gluuid = @parent_gluuid, specialid = @specialid, updateby = @updateby, updateon = @updateon, offline = '2' WHERE gluuid = @gluuid"
            addLedgerParams(cmd, gl)
            cmd.Parameters.AddWithValue("@updateby", If(gl.updateby, WELSALIX3x.currentAdminID.ToString))
            cmd.Parameters.AddWithValue("@updateon", If(gl.updateon = Nothing, Now, gl.updateon).ToString("yyyy-MM-dd HH:mm:ss"))
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        cmd.Connection.Close()
    End Sub

    Private Shared Sub addLedgerParams(ByVal cmd As SqlCommand, ByVal gl As generalledger)
        cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        cmd.Parameters.AddWithValue("@gluuid", gl.gluuid)
        cmd.Parameters.AddWithValue("@refuuid", If(gl.refuuid, ""))
        cmd.Parameters.AddWithValue("@refno", If(gl.refno, ""))
        cmd.Parameters.AddWithValue("@refno2", If(gl.refno2, ""))
        cmd.Parameters.AddWithValue("@refdate", If(gl.refdate = Nothing, Now, gl.refdate).ToString("yyyy-MM-dd HH:mm:ss"))
        cmd.Parameters.AddWithValue("@dr", gl.dr)
        cmd.Parameters.AddWithValue("@cr", gl.cr)
        cmd.Parameters.AddWithValue("@balance", gl.balance)
        cmd.Parameters.AddWithValue("@glaccuuid", If(gl.glaccuuid, ""))
        cmd.Parameters.AddWithValue("@description", If(gl.description, ""))
        cmd.Parameters.AddWithValue("@custom_type", If(gl.custom_type, ""))
        cmd.Parameters.AddWithValue("@qty", gl.qty)
        cmd.Parameters.AddWithValue("@uprice", gl.uprice)
        cmd.Parameters.AddWithValue("@journaltype", If(gl.journaltype, ""))
        cmd.Parameters.AddWithValue("@ispaid", If(gl.ispaid, "YES", "NO"))
        cmd.Parameters.AddWithValue("@paidamount", Val("" & gl.paidamount))
        cmd.Parameters.AddWithValue("@customeruuid", If(gl.customeruuid, ""))
        cmd.Parameters.AddWithValue("@vendoruuid", If(gl.vendoruuid, ""))
        cmd.Parameters.AddWithValue("@itemuuid", If(gl.itemuuid, ""))
        cmd.Parameters.AddWithValue("@cashbook", If(gl.cashbook, ""))
        cmd.Parameters.AddWithValue("@reconuuid", If(gl.reconuuid, ""))
        cmd.Parameters.AddWithValue("@reconcile", gl.reconcile)
        cmd.Parameters.AddWithValue("@reconcileby", Val("" & gl.reconcileby))
        cmd.Parameters.AddWithValue("@reconcileon", If(gl.reconcileon = Nothing, CObj(DBNull.Value), gl.reconcileon.ToString("yyyy-MM-dd HH:mm:ss")))
        cmd.Parameters.AddWithValue("@close_status", If(gl.close_status, "0"))
        cmd.Parameters.AddWithValue("@parent_glid", If(gl.parent_glid, ""))
        cmd.Parameters.AddWithValue("@parent_gluuid", If(gl.parent_gluuid, ""))
        cmd.Parameters.AddWithValue("@specialid", gl.specialID)
        cmd.Parameters.AddWithValue("@insertby", If(gl.insertby, WELSALIX3x.currentAdminID.ToString))
    End Sub

    ''' <summary>
    ''' Returns the line with this gluuid; when there is none the returned gluuid is Nothing.
    ''' </summary>
    Public Function getGeneralLedger(ByVal gluuid As String) As generalledger
        Dim gl As New generalledger
        Dim dt As New DataTable
        Dim adp As SqlDataAdapter = getAdp("SELECT * FROM generalledger WHERE gluuid = @gluuid AND (offline IS NULL OR offline != '3')")
        adp.SelectCommand.Parameters.AddWithValue("@gluuid", If(gluuid, ""))
        Try
            adp.Fill(dt)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        If dt.Rows.Count > 0 Then
            Dim rw As DataRow = dt.Rows(0)
            gl.gluuid = rw("gluuid").ToString
            gl.refuuid = rw("refuuid").ToString
            gl.refno = rw("refno").ToString
            gl.refno2 = rw("refno2").ToString
            If Not IsDBNull(rw("refdate")) Then gl.refdate = rw("refdate")
            gl.dr = Val(rw("dr").ToString)
            gl.cr = Val(rw("cr").ToString)
            gl.balance = Val(rw("balance").ToString)
            gl.glaccuuid = rw("glaccuuid").ToString
            gl.description = rw("description").ToString
            gl.custom_type = rw("custom_type").ToString
            gl.qty = Val(rw("qty").ToString)
            gl.uprice = Val(rw("uprice").ToString)
            gl.journaltype = rw("journaltype").ToString
            gl.ispaid = (rw("ispaid").ToString <> "NO")
            gl.reconcileby = rw("reconcileby").ToString
            If Not IsDBNull(rw("reconcileon")) Then gl.reconcileon = rw("reconcileon")
            gl.paidamount = Val(rw("paidamount").ToString)
            gl.customeruuid = rw("customeruuid").ToString
            gl.vendoruuid = rw("vendoruuid").ToString
            gl.itemuuid = rw("itemuuid").ToString
            gl.cashbook = rw("cashbook").ToString
            gl.reconuuid = rw("reconuuid").ToString
            gl.reconcile = Val(rw("reconcile").ToString)
            gl.close_status = rw("close_status").ToString
            gl.parent_glid = rw("parent_glid").ToString
            gl.parent_gluuid = rw("parent_gluuid").ToString
            gl.specialID = Val(rw("specialid").ToString)
            gl.insertby = rw("insertby").ToString
        End If
        Return gl
    End Function

    ''' <summary>
    ''' The gluuid of the account's line of this journal type (for example its OPENING line), or "".
    ''' </summary>
    Public Function getGeneralLedger_gluuid(ByVal glaccuuid As String, ByVal journaltype As String) As String
        Dim cmd As SqlCommand = getCmd()
        Dim ret As String = ""
        cmd.CommandText = "SELECT TOP(1) gluuid FROM generalledger WHERE glaccuuid = @glaccuuid AND journaltype = @journaltype AND (offline IS NULL OR offline != '3')"
        cmd.Parameters.AddWithValue("@glaccuuid", If(glaccuuid, ""))
        cmd.Parameters.AddWithValue("@journaltype", If(journaltype, ""))
        cmd.Connection.Open()
        ret = "" & cmd.ExecuteScalar
        cmd.Connection.Close()
        Return ret
    End Function

    ''' <summary>
    ''' Marks one line deleted (offline '3') with its tax line. Returns the number of lines marked.
    ''' </summary>
    Public Function delGeneralLedger(ByVal gluuid As String) As Integer
        Dim cmd As SqlCommand = getCmd()
        Dim ret As Integer = 0
        Try
            cmd.Connection.Open()
            cmd.CommandText = "UPDATE generalledger SET offline = '3' WHERE gluuid = @gluuid"
            cmd.Parameters.AddWithValue("@gluuid", If(gluuid, ""))
            ret = cmd.ExecuteNonQuery()
            cmd.CommandText = "UPDATE generalledger_taxdtl SET offline = '3' WHERE glrefuuid = @gluuid"
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        cmd.Connection.Close()
        Return ret
    End Function

    ''' <summary>
    ''' Marks every line of a document deleted, with its tax lines, before the document is posted again.
    ''' </summary>
    Public Sub delGeneralLedger_via_refuuid(ByVal refuuid As String)
        If refuuid Is Nothing OrElse refuuid = "" Then Exit Sub
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "UPDATE generalledger SET offline = '3' WHERE refuuid = @refuuid"
        cmd.Parameters.AddWithValue("@refuuid", refuuid)
        cmd.ExecuteNonQuery()
        cmd.CommandText = "UPDATE generalledger_taxdtl SET offline = '3' WHERE gldocuuid = @refuuid"
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()
    End Sub

#End Region

#Region "Chart of accounts"

    Private Const accCodeSQL As String = "SELECT g.glaccuuid, g.GLacc, g.accdesc, g.acctypeid, g.parent_code, g.remark, g.status, g.ledgerfor, g.accspecialuuid, s.acctype_desc AS accspecial_type," &
        " g.taxcodeuuid, g.taxratepcs, g.industrial_code, g.industrial_code_desc," &
        " (SELECT SUM(l.balance) FROM generalledger l WHERE l.glaccuuid = g.glaccuuid AND l.journaltype = 'OPENING' AND (l.offline IS NULL OR l.offline != '3')) AS gl_opening_balance," &
        " (SELECT MAX(l.refdate) FROM generalledger l WHERE l.glaccuuid = g.glaccuuid AND l.journaltype = 'OPENING' AND (l.offline IS NULL OR l.offline != '3')) AS gl_refdate," &
        " (SELECT SUM(l.dr) FROM generalledger l WHERE l.glaccuuid = g.glaccuuid AND (l.offline IS NULL OR l.offline != '3')) AS totaldr," &
        " (SELECT SUM(l.cr) FROM generalledger l WHERE l.glaccuuid = g.glaccuuid AND (l.offline IS NULL OR l.offline != '3')) AS totalcr" &
        " FROM glacc g LEFT JOIN acctype_special s ON s.accspecialuuid = g.accspecialuuid WHERE (g.offline IS NULL OR g.offline != '3')"

    Private Function readAccCodes(ByVal where As String, ByVal paramName As String, ByVal paramValue As String) As ArrayList
        Dim arr As New ArrayList
        Dim dt As New DataTable
        Dim adp As SqlDataAdapter = getAdp(accCodeSQL & where & " ORDER BY g.GLacc")
        If paramName <> "" Then adp.SelectCommand.Parameters.AddWithValue(paramName, If(paramValue, ""))
        Try
            adp.Fill(dt)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        For Each rw As DataRow In dt.Rows
            Dim acc As New accCode
            acc.glaccuuid = rw("glaccuuid").ToString
            acc.GLacc = rw("GLacc").ToString
            acc.accdesc = rw("accdesc").ToString
            acc.acctypeid = rw("acctypeid").ToString
            acc.parent_code_uuid = rw("parent_code").ToString
            acc.remark = rw("remark").ToString
            acc.status = rw("status").ToString
            acc.ledgerfor = rw("ledgerfor").ToString
            acc.accspecialuuid = rw("accspecialuuid").ToString
            acc.accspecial_type = rw("accspecial_type").ToString
            acc.taxcodeuuid = rw("taxcodeuuid").ToString
            acc.taxratepcs = rw("taxratepcs").ToString
            acc.industrial_code = rw("industrial_code").ToString
            acc.industrial_code_desc = rw("industrial_code_desc").ToString
            acc.gl_opening_balance = Val(rw("gl_opening_balance").ToString)
            If Not IsDBNull(rw("gl_refdate")) Then acc.gl_refdate = rw("gl_refdate")
            acc.totaldr = Val(rw("totaldr").ToString)
            acc.totalcr = Val(rw("totalcr").ToString)
            arr.Add(acc)
        Next
        Return arr
    End Function

    ''' <summary>
    ''' Every account code of the chart, with its opening balance and debit and credit totals.
    ''' </summary>
    Public Function populateAccCodeArr() As ArrayList
        Return readAccCodes("", "", "")
    End Function

    ''' <summary>
    ''' The account with this glaccuuid; when there is none, an accCode whose GLacc is Nothing.
    ''' </summary>
    Public Function getGLAcc_via_glaccuuid(ByVal glaccuuid As String) As accCode
        Dim arr As ArrayList = readAccCodes(" AND g.glaccuuid = @glaccuuid", "@glaccuuid", glaccuuid)
        If arr.Count > 0 Then Return arr(0)
        Return New accCode
    End Function

    ''' <summary>
    ''' The account with this account code; when there is none, an accCode whose GLacc is Nothing.
    ''' </summary>
    Public Function getGLAcc(ByVal GLacc As String) As accCode
        Dim arr As ArrayList = readAccCodes(" AND g.GLacc = @GLacc", "@GLacc", GLacc)
        If arr.Count > 0 Then Return arr(0)
        Return New accCode
    End Function

    Private Function scalarText(ByVal sql As String, ByVal paramName As String, ByVal paramValue As String) As String
        Dim cmd As SqlCommand = getCmd()
        Dim ret As String = ""
        Try
            cmd.CommandText = sql
            cmd.Parameters.AddWithValue(paramName, If(paramValue, ""))
            cmd.Connection.Open()
            ret = "" & cmd.ExecuteScalar
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        cmd.Connection.Close()
        Return ret
    End Function

    ''' <summary>
    ''' The glaccuuid of an account code, or "" when the code does not exist.
    ''' </summary>
    Public Function getGLAccuuid(ByVal GLacc As String) As String
        Return scalarText("SELECT TOP(1) glaccuuid FROM glacc WHERE GLacc = @GLacc AND (offline IS NULL OR offline != '3')", "@GLacc", GLacc)
    End Function

    ''' <summary>
    ''' The account code of a glaccuuid, or "".
    ''' </summary>
    Public Function getGLAccViaUUID(ByVal glaccuuid As String) As String
        Return scalarText("SELECT TOP(1) GLacc FROM glacc WHERE glaccuuid = @glaccuuid", "@glaccuuid", glaccuuid)
    End Function

    ''' <summary>
    ''' "code - description" of a glaccuuid, or "" when there is none.
    ''' </summary>
    Public Function getGLAccText(ByVal glaccuuid As String) As String
        Return scalarText("SELECT TOP(1) GLacc + ' - ' + COALESCE(accdesc, '') FROM glacc WHERE glaccuuid = @glaccuuid", "@glaccuuid", glaccuuid)
    End Function

    ''' <summary>
    ''' The acctypeid of an account type given by its name or its code, or "".
    ''' </summary>
    Public Function getAccTypeID(ByVal acc_type As String) As String
        Return scalarText("SELECT TOP(1) acctypeid FROM acctype WHERE acctypename = @acctype OR acctypecode = @acctype", "@acctype", acc_type)
    End Function

    ''' <summary>
    ''' The ledger account of a customer.
    ''' </summary>
    Public Function getglaccuuid_via_customeruuid(ByVal customeruuid As String) As String
        Return scalarText("SELECT TOP(1) glaccuuid FROM customer WHERE customeruuid = @customeruuid", "@customeruuid", customeruuid)
    End Function

    ''' <summary>
    ''' True when a live ledger line is posted to the account or an account has it as parent.
    ''' </summary>
    Public Function isAccCode_used(ByVal glaccuuid As String) As Boolean
        Dim used As String = scalarText("SELECT (SELECT COUNT(*) FROM generalledger WHERE glaccuuid = @glaccuuid AND (offline IS NULL OR offline != '3'))" &
                                        " + (SELECT COUNT(*) FROM glacc WHERE parent_code = @glaccuuid AND (offline IS NULL OR offline != '3'))", "@glaccuuid", glaccuuid)
        Return Val(used) > 0
    End Function

    ''' <summary>
    ''' Adds an account code and returns its new glaccuuid.
    ''' </summary>
    Public Function insertGLAcc(ByVal acc As accCode) As String
        Dim glaccuuid As String = Guid.NewGuid.ToString
        Dim cmd As SqlCommand = getCmd()
        Try
            cmd.Connection.Open()
            cmd.CommandText = "INSERT INTO glacc (glaccuuid, companyid, GLacc, accdesc, acctypeid, parent_code, remark, status, ledgerfor, accspecialuuid, taxcodeuuid, taxratepcs," &
                " industrial_code, industrial_code_desc, datecreation, insertby, offline) VALUES (@glaccuuid, @companyid, @GLacc, @accdesc, @acctypeid, @parent_code, @remark, @status, @ledgerfor," &
                " @accspecialuuid, @taxcodeuuid, @taxratepcs, @industrial_code, @industrial_code_desc, @now, @adminid, 1)"
            addAccParams(cmd, acc, glaccuuid)
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        cmd.Connection.Close()
        Return glaccuuid
    End Function

    Public Sub updateGLAcc(ByVal acc As accCode)
        Dim cmd As SqlCommand = getCmd()
        Try
            cmd.Connection.Open()
            cmd.CommandText = "UPDATE glacc SET GLacc = @GLacc, accdesc = @accdesc, acctypeid = @acctypeid, parent_code = @parent_code, remark = @remark, status = @status, ledgerfor = @ledgerfor," &
                " accspecialuuid = @accspecialuuid, taxcodeuuid = @taxcodeuuid, taxratepcs = @taxratepcs, industrial_code = @industrial_code, industrial_code_desc = @industrial_code_desc," &
                " dateupdate = @now, updateby = @adminid, offline = '2' WHERE glaccuuid = @glaccuuid AND companyid = @companyid"
            addAccParams(cmd, acc, acc.glaccuuid)
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        cmd.Connection.Close()
    End Sub

    Private Sub addAccParams(ByVal cmd As SqlCommand, ByVal acc As accCode, ByVal glaccuuid As String)
        cmd.Parameters.AddWithValue("@glaccuuid", If(glaccuuid, ""))
        cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        cmd.Parameters.AddWithValue("@GLacc", If(acc.GLacc, ""))
        cmd.Parameters.AddWithValue("@accdesc", If(acc.accdesc, ""))
        cmd.Parameters.AddWithValue("@acctypeid", Val("" & acc.acctypeid))
        cmd.Parameters.AddWithValue("@parent_code", If(acc.parent_code_uuid, ""))
        cmd.Parameters.AddWithValue("@remark", If(acc.remark, ""))
        cmd.Parameters.AddWithValue("@status", If(acc.status, "ACTIVE"))
        cmd.Parameters.AddWithValue("@ledgerfor", If(acc.ledgerfor, ""))
        cmd.Parameters.AddWithValue("@accspecialuuid", "" & acc.accspecialuuid)
        cmd.Parameters.AddWithValue("@taxcodeuuid", "" & acc.taxcodeuuid)
        cmd.Parameters.AddWithValue("@taxratepcs", Val("" & acc.taxratepcs))
        cmd.Parameters.AddWithValue("@industrial_code", If(acc.industrial_code, ""))
        cmd.Parameters.AddWithValue("@industrial_code_desc", If(acc.industrial_code_desc, ""))
        cmd.Parameters.AddWithValue("@now", Now.ToString("yyyy-MM-dd HH:mm:ss"))
        cmd.Parameters.AddWithValue("@adminid", WELSALIX3x.currentAdminID)
    End Sub

    ''' <summary>
    ''' Marks the account deleted; its ledger lines stay.
    ''' </summary>
    Public Sub deleteGLAcc(ByVal glaccuuid As String)
        If glaccuuid Is Nothing OrElse glaccuuid = "" Then Exit Sub
        Dim cmd As SqlCommand = getCmd()
        Try
            cmd.Connection.Open()
            cmd.CommandText = "UPDATE glacc SET deleted = 1, datedelete = @now, deleteby = @adminid, offline = '3' WHERE glaccuuid = @glaccuuid"
            cmd.Parameters.AddWithValue("@now", Now.ToString("yyyy-MM-dd HH:mm:ss"))
            cmd.Parameters.AddWithValue("@adminid", WELSALIX3x.currentAdminID)
            cmd.Parameters.AddWithValue("@glaccuuid", glaccuuid)
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' The next sales-ledger account code: the SL_PRE prefix and the SL_CODE running number.
    ''' </summary>
    Public Function getSalesLedgerAccoutNo() As String
        Return WELSALIX3x.getConfigPara("SL_PRE") & WELSALIX3x.getConfigPara("SL_CODE")
    End Function

    ''' <summary>
    ''' Moves SL_CODE to the next number, keeping its width, unless SL_FREEZE is "on".
    ''' </summary>
    Public Sub setSalesLedgerAccoutNo()
        nextRunningCode("SL")
    End Sub

    Private Sub nextRunningCode(ByVal key As String)
        If WELSALIX3x.getConfigPara(key & "_FREEZE") = "on" Then Exit Sub
        Dim code As String = WELSALIX3x.getConfigPara(key & "_CODE")
        Dim newCode As Integer = Val(code) + 1
        WELSALIX3x.setConfigPara(key & "_CODE", newCode.ToString.PadLeft(code.Length, "0"))
    End Sub

    ''' <summary>
    ''' Creates an item's account from the prefix, running number, type and parent set for key
    ''' (SLITEM, PLITEM or COG) in the ledger setup, then moves the running number on.
    ''' </summary>
    Private Function newItemGLCode(ByVal key As String, ByVal ledgerfor As String, ByVal itemName As String) As accCode
        Dim acc As New accCode
        acc.GLacc = WELSALIX3x.getConfigPara(key & "_PRE") & WELSALIX3x.getConfigPara(key & "_CODE")
        acc.accdesc = itemName
        acc.acctypeid = WELSALIX3x.getConfigPara(key & "_TYPE")
        acc.parent_code_uuid = WELSALIX3x.getConfigPara(key & "_PARENT")
        acc.remark = ""
        acc.ledgerfor = ledgerfor
        acc.status = "ACTIVE"
        If getGLAccuuid(acc.GLacc) <> "" Then
            ixlavel.WelsalixOnline.clsTopMostMessageBox.Show("", "Account code " & acc.GLacc & " existed, please update next account code number manually.", MessageBoxButtons.OK, MessageBoxIcon.Error)
            acc.glaccuuid = getGLAccuuid(acc.GLacc)
            Return acc
        End If
        acc.glaccuuid = insertGLAcc(acc)
        nextRunningCode(key)
        Return acc
    End Function

    Public Function newSalesGLCode(ByVal itemName As String) As accCode
        Return newItemGLCode("SLITEM", "SL", itemName)
    End Function

    Public Function newPurchaseGLCode(ByVal itemName As String) As accCode
        Return newItemGLCode("PLITEM", "PL", itemName)
    End Function

    Public Function newCOGGLCode(ByVal itemName As String) As accCode
        Return newItemGLCode("COG", "COG", itemName)
    End Function

#End Region

#Region "Lists"

    Private Function fillTable(ByVal sql As String, Optional ByVal paramName As String = "", Optional ByVal paramValue As Object = Nothing) As DataTable
        Dim dt As New DataTable
        Dim adp As SqlDataAdapter = getAdp(sql)
        If paramName <> "" Then adp.SelectCommand.Parameters.AddWithValue(paramName, If(paramValue, ""))
        Try
            adp.Fill(dt)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Return dt
    End Function

    Private Sub bindLookUp(ByVal le As DevExpress.XtraEditors.GridLookUpEdit, ByVal dt As DataTable, ByVal display As String, ByVal value As String, ByVal selected As String)
        With le
            .Properties.DataSource = Nothing
            .Properties.DataSource = dt
            .Properties.DisplayMember = display
            .Properties.ValueMember = value
            .Properties.PopupFilterMode = DevExpress.XtraEditors.PopupFilterMode.Contains
            .Properties.ImmediatePopup = True
            .Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.Standard
            .Properties.PopulateViewColumns()
            .Properties.NullText = ""
        End With
        le.Properties.View.OptionsView.ShowAutoFilterRow = True
        If selected <> "" Then le.EditValue = selected
    End Sub

    ''' <summary>
    ''' Lists the account codes (code, description, account type) in a lookup whose value is the glaccuuid.
    ''' </summary>
    Public Sub populateGLAccLE(ByVal le As DevExpress.XtraEditors.GridLookUpEdit, ByVal selected As String)
        Dim dt As DataTable = fillTable("SELECT g.glaccuuid, g.GLacc, g.accdesc, coalesce(t.acctypename, '') AS acctypename FROM glacc g LEFT JOIN acctype t ON t.acctypeid = g.acctypeid WHERE (g.offline IS NULL OR g.offline != '3') ORDER BY g.GLacc")
        bindLookUp(le, dt, "GLacc", "glaccuuid", selected)
    End Sub

    ''' <summary>
    ''' Lists the account types in a combo box whose value is the acctypeid.
    ''' </summary>
    Public Sub populateAccountType(ByVal cbo As ComboBox)
        Dim dt As DataTable = fillTable("SELECT acctypeid, acctypename FROM acctype ORDER BY acctypeid")
        cbo.DataSource = dt
        cbo.DisplayMember = "acctypename"
        cbo.ValueMember = "acctypeid"
    End Sub

    ''' <summary>
    ''' Lists the accounts of one account type, with a blank first entry, as parents to choose from.
    ''' </summary>
    Public Sub populateParentAccountCode(ByVal cbo As ComboBox, ByVal acctypeid As Object)
        Dim dt As DataTable = fillTable("SELECT glaccuuid, GLacc + ' - ' + COALESCE(accdesc, '') AS accname FROM glacc WHERE acctypeid = @acctypeid AND (offline IS NULL OR offline != '3') ORDER BY GLacc",
                                        "@acctypeid", Val("" & acctypeid))
        Dim blank As DataRow = dt.NewRow
        blank("glaccuuid") = ""
        blank("accname") = ""
        dt.Rows.InsertAt(blank, 0)
        cbo.DataSource = dt
        cbo.DisplayMember = "accname"
        cbo.ValueMember = "glaccuuid"
    End Sub

    ''' <summary>
    ''' Lists the vendors in a lookup (or a grid's lookup column) whose value is the vendor uuid.
    ''' </summary>
    Public Sub populateVendor(ByVal le As Object, ByVal selected As String)
        Dim dt As DataTable = fillTable("SELECT vendor_uuid, vendorcode, paycomname, glaccuuid, payfname, vendortermsuuid FROM vendor WHERE (offline IS NULL OR offline != '3') ORDER BY vendorcode")
        If TypeOf le Is DevExpress.XtraEditors.GridLookUpEdit Then
            bindLookUp(le, dt, "vendorcode", "vendor_uuid", selected)
        Else
            le.DataSource = dt
            le.DisplayMember = "vendorcode"
            le.ValueMember = "vendor_uuid"
            le.NullText = ""
        End If
    End Sub

    ''' <summary>
    ''' Lists the staff (user code, name) in a lookup whose value is the adminuuid.
    ''' </summary>
    Public Sub populateAdminuuid(ByVal le As DevExpress.XtraEditors.GridLookUpEdit, ByVal selected As String)
        Dim dt As DataTable = fillTable("SELECT adminuuid, usercode, username FROM admin WHERE (offline IS NULL OR offline != '3') ORDER BY usercode")
        bindLookUp(le, dt, "usercode", "adminuuid", selected)
    End Sub

    ''' <summary>
    ''' Lists the invoices (number, date, customer) in a lookup whose value is the invoiceuuid.
    ''' </summary>
    Public Sub populateInvoice(ByVal le As DevExpress.XtraEditors.GridLookUpEdit, ByVal selected As String)
        Dim dt As DataTable = fillTable("SELECT i.invoiceuuid, i.invoiceno, i.invoicedate, c.comname FROM invoice i LEFT JOIN customer c ON c.customeruuid = i.customeruuid" &
                                        " WHERE (i.offline IS NULL OR i.offline != '3') ORDER BY i.invoicedate DESC")
        bindLookUp(le, dt, "invoiceno", "invoiceuuid", selected)
    End Sub

#End Region

End Class
