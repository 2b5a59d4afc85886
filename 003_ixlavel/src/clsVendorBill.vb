' Writes and reads vendor bills (table vendorbill) and their detail lines (table vendorbilldetail)
' through SqlCommands from the shared dbComm, taking the company id, branch and numbering settings
' from the WelsalixOnline object. The save and update methods hand off to each other on whether
' the key uuid is empty: an empty key inserts a row under a fresh GUID, a non-empty key updates by
' key, and both return the key. Rows carry an offline flag set to 1 on insert, 2 on update and 3
' on delete, so deleting only marks rows. New bill numbers come from a prefix and a counter held
' in company-level or branch-level configuration.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Collections.Generic
Imports System.Web

Public Class clsVendorBill
    ''' <summary>
    ''' Every database method takes a new SqlCommand from getCmd, opens its connection itself and
    ''' closes it again before returning.
    ''' </summary>
    Dim db_ As dbComm
    ''' <summary>
    ''' Supplies the company id and current branch uuid written on inserts, and the PI_PRE and
    ''' PI_SUF configuration values used for numbering.
    ''' </summary>
    Dim welsalix3x_ As WelsalixOnline
    ''' <summary>
    ''' The WelsalixOnline argument is taken ByRef, but only the reference it holds at this moment
    ''' is kept.
    ''' </summary>
    Public Sub New(ByVal db As dbComm, ByRef welsalix3x As WelsalixOnline)
        db_ = db
        welsalix3x_ = welsalix3x
    End Sub

    ''' <summary>
    ''' Inserts a detail line when vbilldtluuid is empty and returns the newly generated key; any
    ''' other value is passed to updateVendorBill_detail, so callers can use this one method for
    ''' both cases. The company id comes from the session object, not from vbdtl.
    ''' </summary>
    Public Function saveVendorBill_detail(ByVal vbdtl As vendorbilldetail) As String
        If vbdtl.vbilldtluuid = "" Then
            Dim cmd As SqlCommand = db_.getCmd()
            cmd.Connection.Open()
            ' The key is made here rather than by the database, so it can be returned without
            ' reading the row back.
            Dim gg As Guid = Guid.NewGuid()
            Dim g As String = gg.ToString()
            ' offline is written as the literal '1', marking the row as newly inserted.
            cmd.CommandText = "INSERT INTO vendorbilldetail " & _
            "(billuuid, companyid, itemuuid, itemqty, itemprice, glacc, itemdesc, remark, datecreation, insertby, vbilldtluuid, unituuid, podtluuid, dateupdate, offline) " & _
            "VALUES (@billuuid, @companyid, @itemuuid, @itemqty, @itemprice, @glacc, @itemdesc, @remark, @datecreation, @insertby, @vbilldtluuid, @unituuid, @podtluuid, @dateupdate, '1')"
            cmd.Parameters.AddWithValue("@billuuid", vbdtl.billuuid & "")
            cmd.Parameters.AddWithValue("@companyid", welsalix3x_.companyid & "")
            cmd.Parameters.AddWithValue("@itemuuid", vbdtl.itemuuid & "")
            ' Quantity and price are sent as strings, and SQL Server converts them to the column
            ' types.
            cmd.Parameters.AddWithValue("@itemqty", vbdtl.itemqty.ToString())
            cmd.Parameters.AddWithValue("@itemprice", vbdtl.itemprice.ToString())
            cmd.Parameters.AddWithValue("@glacc", vbdtl.glacc & "")
            cmd.Parameters.AddWithValue("@itemdesc", vbdtl.itemdesc & "")
            cmd.Parameters.AddWithValue("@remark", vbdtl.remark & "")
            cmd.Parameters.AddWithValue("@datecreation", Now.ToString("yyyy-MM-dd HH:mm:ss"))
            cmd.Parameters.AddWithValue("@insertby", vbdtl.insertby.ToString())
            cmd.Parameters.AddWithValue("@vbilldtluuid", g)
            cmd.Parameters.AddWithValue("@unituuid", vbdtl.unituuid & "")
            cmd.Parameters.AddWithValue("@podtluuid", vbdtl.podtluuid & "")
            cmd.Parameters.AddWithValue("@dateupdate", Now.ToString("yyyy-MM-dd HH:mm:ss"))
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()
            Return g
        Else
            Return updateVendorBill_detail(vbdtl)
        End If
    End Function
    ''' <summary>
    ''' Rewrites every editable column of the line whose vbilldtluuid matches, sets offline to '2'
    ''' and returns the same key; datecreation and insertby keep their inserted values. An empty key
    ''' goes to saveVendorBill_detail instead, and that method only calls back here for non-empty
    ''' keys, so the two never loop into each other.
    ''' </summary>
    Public Function updateVendorBill_detail(ByVal vbdtl As vendorbilldetail) As String
        If vbdtl.vbilldtluuid = "" Then
            Return saveVendorBill_detail(vbdtl)
        Else
            Dim cmd As SqlCommand = db_.getCmd()
            cmd.Connection.Open()
            cmd.CommandText = "UPDATE vendorbilldetail SET billuuid=@billuuid, companyid=@companyid, itemuuid=@itemuuid, " & _
                "itemqty=@itemqty, itemprice=@itemprice, glacc=@glacc, itemdesc=" & _
                "@itemdesc, remark=@remark, unituuid=@unituuid, podtluuid=@podtluuid" & _
                ", dateupdate=@dateupdate, offline = '2' where vbilldtluuid=@vbilldtluuid"
            cmd.Parameters.AddWithValue("@billuuid", vbdtl.billuuid & "")
            ' Unlike the insert, the update takes the company id from vbdtl itself.
            cmd.Parameters.AddWithValue("@companyid", vbdtl.companyid & "")
            cmd.Parameters.AddWithValue("@itemuuid", vbdtl.itemuuid & "")
            cmd.Parameters.AddWithValue("@itemqty", vbdtl.itemqty.ToString())
            cmd.Parameters.AddWithValue("@itemprice", vbdtl.itemprice.ToString())
            cmd.Parameters.AddWithValue("@glacc", vbdtl.glacc & "")
            cmd.Parameters.AddWithValue("@itemdesc", vbdtl.itemdesc & "")
            cmd.Parameters.AddWithValue("@remark", vbdtl.remark & "")
            cmd.Parameters.AddWithValue("@unituuid", vbdtl.unituuid & "")
            cmd.Parameters.AddWithValue("@podtluuid", vbdtl.podtluuid & "")
            cmd.Parameters.AddWithValue("@dateupdate", Now.ToString("yyyy-MM-dd HH:mm:ss"))
            ' If no row has this key, the update changes nothing and the key is still returned.
            cmd.Parameters.AddWithValue("@vbilldtluuid", vbdtl.vbilldtluuid & "")
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()
            Return vbdtl.vbilldtluuid
        End If
    End Function
    ''' <summary>
    ''' Sets offline to '3' on every detail line of bill vbuuid whose key is not in invdtluuidList,
    ''' a comma-separated list whose items may be bare or single-quoted. Pass the keys returned by
    ''' saving the lines to keep, so that freshly inserted lines are not marked.
    ''' </summary>
    Public Sub deleteOtherVendorBill_detail(ByVal vbuuid As String, ByVal invdtluuidList As String)
        Dim cmd As SqlCommand = db_.getCmd()
        cmd.Connection.Open()
        Dim strQuery As String = ""
        Dim dtlParams As New List(Of String)
        If invdtluuidList <> "" Then
            ' Each item becomes its own parameter (@dtl0, @dtl1, ...), so keys are never spliced
            ' into the SQL. Example: the list 'ab', 'c''d', '' yields @dtl0 = ab and @dtl1 = c'd,
            ' and the empty pair is skipped.
            For Each item As String In invdtluuidList.Split(","c)
                Dim v As String = item.Trim()
                ' Strips one pair of surrounding quotes and turns doubled quotes back into single
                ' ones; the length check stops a lone quote from being cut to a negative length.
                If v.Length >= 2 AndAlso v.StartsWith("'") AndAlso v.EndsWith("'") Then
                    v = v.Substring(1, v.Length - 2).Replace("''", "'")
                End If
                ' Blank items add no parameter, so a list made only of blanks or empty quotes
                ' behaves like an empty list.
                If v = "" Then Continue For
                Dim pname As String = "@dtl" & dtlParams.Count.ToString()
                dtlParams.Add(pname)
                cmd.Parameters.AddWithValue(pname, v)
            Next
        End If
        ' With no keys to keep, every detail line of the bill is marked; this branch also avoids
        ' emitting an empty NOT IN () list, which SQL Server rejects.
        If dtlParams.Count = 0 Then
            strQuery = "update vendorbilldetail set offline = '3' where billuuid = @billuuid;"
        Else
            strQuery = "update vendorbilldetail set offline = '3' where billuuid = @billuuid and vbilldtluuid not in (" & String.Join(",", dtlParams) & ");"
        End If
        cmd.CommandText = strQuery
        cmd.Parameters.AddWithValue("@billuuid", vbuuid & "")
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Inserts a bill when billuuid is empty and returns its new GUID; otherwise defers to
    ''' updateVendorBill. With pino left True, the next PI number is drawn and written into
    ''' v_bill.pino before the insert, while False keeps the pino already on v_bill. Branch and
    ''' company come from the session, ap_invoice is set to '1' and offline to 1.
    ''' </summary>
    Public Function saveVendorBill(ByVal v_bill As vendorbill, Optional pino As Boolean = True) As String
        If v_bill.billuuid = "" Then
            Dim cmd As SqlCommand = db_.getCmd()
            cmd.Connection.Open()
            Dim gg As Guid = Guid.NewGuid()
            Dim g As String = gg.ToString()
            If pino = True Then
                ' Drawing with save True advances the stored counter here, so the counter has
                ' already moved on by the time the insert runs.
                v_bill.pino = getNewPINumber(True)
            End If
            Dim Str As String = "INSERT INTO vendorbill(billuuid,companyid,pino,invoiceno,refno2,vendoruuid,invoicedate,duedate,description,insertby,totalamount,glaccuuid,termid,ap_invoice,branchuuid,datecreation,dateupdate,pouuid,offline) " & _
                "VALUES(@billuuid,@companyid,@pino,@invoiceno,@refno2,@vendoruuid,@invoicedate,@duedate,@description,@insertby,@totalamount,@glaccuuid,@termid,'1',@branchuuid,@datecreation,@dateupdate,@pouuid,1)"
            Console.Write(Str)
            cmd.CommandText = Str
            cmd.Parameters.AddWithValue("@billuuid", g)
            cmd.Parameters.AddWithValue("@companyid", welsalix3x_.companyid & "")
            cmd.Parameters.AddWithValue("@pino", v_bill.pino & "")
            cmd.Parameters.AddWithValue("@invoiceno", v_bill.invoiceno & "")
            cmd.Parameters.AddWithValue("@refno2", v_bill.refno2 & "")
            cmd.Parameters.AddWithValue("@vendoruuid", v_bill.vendoruuid & "")
            cmd.Parameters.AddWithValue("@invoicedate", v_bill.invoicedate.ToString("yyyy-MM-dd HH:mm:ss"))
            cmd.Parameters.AddWithValue("@duedate", v_bill.duedate.ToString("yyyy-MM-dd HH:mm:ss"))
            cmd.Parameters.AddWithValue("@description", v_bill.description & "")
            cmd.Parameters.AddWithValue("@insertby", v_bill.insertby.ToString())
            cmd.Parameters.AddWithValue("@totalamount", CStr(v_bill.totalamount))
            cmd.Parameters.AddWithValue("@glaccuuid", v_bill.glaccuuid & "")
            cmd.Parameters.AddWithValue("@termid", v_bill.termid.ToString())
            cmd.Parameters.AddWithValue("@branchuuid", welsalix3x_.currentBranchUUID & "")
            cmd.Parameters.AddWithValue("@datecreation", Now.ToString("yyyy-MM-dd HH:mm:ss"))
            cmd.Parameters.AddWithValue("@dateupdate", Now.ToString("yyyy-MM-dd HH:mm:ss"))
            cmd.Parameters.AddWithValue("@pouuid", v_bill.pouuid & "")
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()
            Return g
        Else
            Return updateVendorBill(v_bill)
        End If
    End Function

    ''' <summary>
    ''' Overwrites the bill row with the given key, including insertby and the session's current
    ''' branch, stamps dateupdate and sets ap_invoice '1' and offline 2; datecreation is kept. An
    ''' empty key goes to saveVendorBill with pino defaulting to True, so a new PI number is drawn.
    ''' </summary>
    Public Function updateVendorBill(ByVal v_bill As vendorbill) As String
        If v_bill.billuuid = "" Then
            Return saveVendorBill(v_bill)
        Else
            Dim cmd As SqlCommand = db_.getCmd()
            cmd.Connection.Open()
            cmd.CommandText = "UPDATE vendorbill SET companyid=@companyid,pino=@pino,invoiceno=@invoiceno,refno2=@refno2,vendoruuid=@vendoruuid,invoicedate=@invoicedate,duedate=@duedate,description=@description,insertby=@insertby,totalamount=@totalamount,glaccuuid=@glaccuuid, termid=@termid,ap_invoice='1',branchuuid=@branchuuid,dateupdate=@dateupdate,pouuid=@pouuid,offline=2 where billuuid = @billuuid;"
            cmd.Parameters.AddWithValue("@companyid", welsalix3x_.companyid & "")
            cmd.Parameters.AddWithValue("@pino", v_bill.pino & "")
            cmd.Parameters.AddWithValue("@invoiceno", v_bill.invoiceno & "")
            cmd.Parameters.AddWithValue("@refno2", v_bill.refno2 & "")
            cmd.Parameters.AddWithValue("@vendoruuid", v_bill.vendoruuid & "")
            cmd.Parameters.AddWithValue("@invoicedate", v_bill.invoicedate.ToString("yyyy-MM-dd HH:mm:ss"))
            cmd.Parameters.AddWithValue("@duedate", v_bill.duedate.ToString("yyyy-MM-dd HH:mm:ss"))
            cmd.Parameters.AddWithValue("@description", v_bill.description & "")
            cmd.Parameters.AddWithValue("@insertby", v_bill.insertby.ToString())
            cmd.Parameters.AddWithValue("@totalamount", v_bill.totalamount.ToString())
            cmd.Parameters.AddWithValue("@glaccuuid", v_bill.glaccuuid & "")
            cmd.Parameters.AddWithValue("@termid", CStr(v_bill.termid))
            cmd.Parameters.AddWithValue("@branchuuid", welsalix3x_.currentBranchUUID & "")
            cmd.Parameters.AddWithValue("@dateupdate", Now.ToString("yyyy-MM-dd HH:mm:ss"))
            cmd.Parameters.AddWithValue("@pouuid", v_bill.pouuid & "")
            cmd.Parameters.AddWithValue("@billuuid", v_bill.billuuid & "")
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()
            Return v_bill.billuuid
        End If
    End Function

    ''' <summary>
    ''' Loads one bill by key. COALESCE replaces NULLs with an empty string, 0 or a fixed early
    ''' date, so the assignments below do not receive DBNull for those columns; billuuid,
    ''' branchuuid, pino and the invoice, due, creation and update dates come through as stored.
    ''' </summary>
    Public Function getVendorBill(ByVal billuuid As String) As vendorbill
        Dim cmd As SqlCommand = db_.getCmd()

        cmd.Connection.Open()
        cmd.CommandText = "Select v.billuuid, v.companyid, v.branchuuid, v.pino, COALESCE(v.pouuid,'') as pouuid, COALESCE(v.invoiceno, '') as invoiceno, COALESCE(v.refno2,'') as refno2, " &
                          "COALESCE(v.importdeclarationno,'') as importdeclarationno, COALESCE(v.dono,'') as dono, " &
                          "COALESCE(v.vendoruuid,'') as vendoruuid, v.invoicedate, v.duedate," &
                          "COALESCE(v.description,'') as description, COALESCE(v.hidden_remark,'') as hidden_remark," &
                          "COALESCE(v.totalamount,0) as totalamount, COALESCE(v.paidamount,0) as paidamount," &
                          "COALESCE(v.status,'') as status, COALESCE(v.glaccuuid,'') as glaccuuid, COALESCE(v.termid,'') as termid," &
                          "COALESCE(v.ap_invoice,'') as ap_invoice,COALESCE(v.datedelete,'1900-1-1') as datedelete, v.datecreation, v.dateupdate, " &
                          "COALESCE(v.insertby,'') as insertby, COALESCE(v.updateby,'') as updateby, COALESCE(v.currency_id,'') as currency_id, " &
                          "COALESCE(v.currencies_uuid,'') as currencies_uuid " &
                          "From vendorbill v where v.billuuid=@billuuid"
        cmd.Parameters.AddWithValue("@billuuid", billuuid & "")
        Dim oreader As SqlDataReader
        ' Stays at its initial value Nothing when no row matches the key.
        Dim v_bill As vendorbill = Nothing

        ' SingleRow makes the reader return at most one row, so the loop body runs once or not at
        ' all.
        oreader = cmd.ExecuteReader(CommandBehavior.SingleRow)
        While oreader.Read
            v_bill.billuuid = oreader.Item("billuuid")
            v_bill.invoicedate = oreader.Item("invoicedate")
            v_bill.branchuuid = oreader.Item("branchuuid")
            v_bill.pino = oreader.Item("pino")
            v_bill.pouuid = oreader.Item("pouuid")
            v_bill.invoiceno = oreader.Item("invoiceno")
            v_bill.duedate = oreader.Item("duedate")
            v_bill.description = oreader.Item("description")
            v_bill.hidden_remark = oreader.Item("hidden_remark")
            v_bill.totalamount = oreader.Item("totalamount")
            v_bill.paidamount = oreader.Item("paidamount")
            v_bill.status = oreader.Item("status")
            v_bill.glaccuuid = oreader.Item("glaccuuid")
            v_bill.termid = oreader.Item("termid")
            v_bill.ap_invoice = oreader.Item("ap_invoice")
            v_bill.datedelete = oreader.Item("datedelete")
            v_bill.datecreation = oreader.Item("datecreation")
            v_bill.dateupdate = oreader.Item("dateupdate")
            v_bill.insertby = oreader.Item("insertby")
            ' Val reads leading digits only, so updateby text such as 12abc becomes 12 and
            ' non-numeric text becomes 0; currency_id is read the same way.
            v_bill.updateby = Val(oreader.Item("updateby").ToString())
            v_bill.currency_id = Val(oreader.Item("currency_id").ToString())
            v_bill.currencies_uuid = oreader.Item("currencies_uuid").ToString()
            v_bill.vendoruuid = oreader.Item("vendoruuid").ToString()
            v_bill.refno2 = oreader.Item("refno2").ToString()
        End While
        cmd.Connection.Close()
        Return v_bill
    End Function

    ''' <summary>
    ''' Soft-deletes a bill by setting offline to '3'. Its detail lines are left alone; calling
    ''' deleteOtherVendorBill_detail with an empty list marks all of them.
    ''' </summary>
    Public Sub deleteVendorBill(ByVal billuuid As String)
        Dim cmd As SqlCommand = db_.getCmd()
        cmd.Connection.Open()
        Dim strQuery As String = ""
        strQuery = "Update vendorbill set offline = '3' where billuuid =@billuuid"
        cmd.CommandText = strQuery
        cmd.Parameters.AddWithValue("@billuuid", billuuid & "")
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()
    End Sub
    '################################################################################################################################################
    '################################################################################################################################################
    Sub savePIPrefix(ByVal PIPrefix As String)
        ' getBranchConfig decides whether the prefix is stored per branch or company-wide.
        ' getPIPrefix, getPISuffix, savePISuffix and getNewPINumber run the same test, so they all
        ' read and write the same setting.
        If welsalix3x_.getBranchConfig() = False Then
            welsalix3x_.setConfigPara("PI_PRE", PIPrefix)
        Else
            welsalix3x_.setConfigPara_branch("PI_PRE", PIPrefix)
        End If
    End Sub
    Function getPIPrefix() As String
        Dim ret As String = ""
        If welsalix3x_.getBranchConfig = False Then
            ret = welsalix3x_.getConfigPara("PI_PRE")
        Else
            ret = welsalix3x_.getConfigPara_branch("PI_PRE")
        End If
        Return ret
    End Function
    Function getPISuffix() As String
        Dim ret As String = ""
        If welsalix3x_.getBranchConfig = False Then
            ret = welsalix3x_.getConfigPara("PI_SUF")
        Else
            ret = welsalix3x_.getConfigPara_branch("PI_SUF")
        End If
        Return ret
    End Function
    Sub savePISuffix(ByVal PISuffix As String)
        If welsalix3x_.getBranchConfig = False Then
            welsalix3x_.setConfigPara("PI_SUF", PISuffix)
        Else
            welsalix3x_.setConfigPara_branch("PI_SUF", PISuffix)
        End If
    End Sub
    ''' <summary>
    ''' Builds a PI number from the prefix plus the current counter, zero-padded to the counter's
    ''' stored width, and returns it as Object because no return type is declared. With save True it
    ''' also stores counter + 1 at the same width. Example: PI_PRE = PI- and PI_SUF = 0007 give pad
    ''' 0000, return PI-0007 and store 0008; a counter of 9999 is stored as 10000, which widens the
    ''' field.
    ''' </summary>
    Public Function getNewPINumber(ByVal save As Boolean)
        Dim branchBased As Boolean = welsalix3x_.getBranchConfig()
        Dim pre As String = ""
        Dim suf As String = ""
        If branchBased = True Then
            pre = welsalix3x_.getConfigPara_branch("PI_PRE")
            suf = welsalix3x_.getConfigPara_branch("PI_SUF")
        Else
            pre = welsalix3x_.getConfigPara("PI_PRE")
            suf = welsalix3x_.getConfigPara("PI_SUF")
        End If
        ' Val takes leading digits, so a non-numeric or empty suffix counts as 0. An empty suffix
        ' also gives an empty pad, so the number comes out as the prefix followed by 0, and 1 is
        ' stored.
        Dim ori_suf As Integer = Val(suf)
        Dim pad As String = ""
        For i = 0 To suf.Length - 1
            pad = pad + "0"
        Next
        If save = True Then
            Dim suf_int As Integer = ori_suf + 1
            Dim suf_str As String = suf_int.ToString(pad)
            If branchBased = True Then
                welsalix3x_.setConfigPara_branch("PI_SUF", suf_str)
            Else
                welsalix3x_.setConfigPara("PI_SUF", suf_str)
            End If
        End If
        ' The number returned uses the counter from before the increment, so a call with save
        ' False previews what the next call with save True will return, as long as the
        ' configuration is unchanged in between.
        Dim tran_no As String = pre + ori_suf.ToString(pad)
        Return tran_no
    End Function
End Class
