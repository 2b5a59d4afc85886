' Saves, updates, reads and soft-deletes credit memos and their detail lines in the creditmemo and
' creditmemodtl tables, building SQL text and running it through commands from getCmd. saveCN is
' the entry point for a save. It asks whether all goods came back, then inserts or updates the
' header. It routes each line to saveCNdtl (new line, optionally received into stock) or
' updateCNdtl (existing line), flags dropped lines, releases stock through
' releaseItemSingleToBalance and finally hands the memo to BookKeeping. The offline column marks
' row state throughout: 1 on insert, 2 on update, 3 on removal, and getCNdtl hides rows marked 3.
' The methods ending in _old follow the same flow for creditNoteDtl records, which carry the line
' in a cn member.
Imports System.Data.SqlClient
Imports ixlavel

Public Class clsCreditNote

    ''' <summary>
    ''' Inserts one detail line held in a creditNoteDtl wrapper and returns the detail uuid it
    ''' generated. When returngoods is True, the line's quantity is received into stock at
    ''' WELSALIX3x.locuuid before the row is written. datecreation is formatted on the client from
    ''' the record rather than taken from the server clock.
    ''' </summary>
    Public Function saveCNdtl_old(ByVal c As creditmemo, ByVal cndtl As creditNoteDtl, ByVal returngoods As Boolean) As String
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim tax_percent As String
        With cndtl.cn
            ' A fresh uuid is assigned on every call, so only lines with an empty
            ' creditmemodetailuuid may be routed here; saveCN_old makes that check before calling.
            .creditmemodetailuuid = System.Guid.NewGuid.ToString

            Dim tax_type As String = ""
            tax_percent = ""
            Dim tax_value As String = ""
            ' Tax text is classified by its suffix. "6% incl" gives Inclusive Percentage with
            ' value "6", "6%" gives Percentage and "5 incl" gives Inclusive Amount. "% incl" must
            ' be tested first because such text also contains "%" and "incl". Any other text,
            ' including an empty string, gives an empty type and percent. Val reads leading
            ' digits, so "6 " becomes 6.
            If cndtl.cn.tax.Contains("% incl") Then
                tax_type = "Inclusive Percentage"
                tax_value = cndtl.cn.tax.Replace("% incl", "")
                tax_percent = Val(tax_value).ToString
            ElseIf cndtl.cn.tax.Contains("%") Then
                tax_type = "Percentage"
                tax_value = cndtl.cn.tax.Replace("%", "")
                tax_percent = Val(tax_value).ToString
            ElseIf cndtl.cn.tax.Contains("incl") Then
                tax_type = "Inclusive Amount"
                tax_value = cndtl.cn.tax.Replace("incl", "")
                tax_percent = Val(tax_value).ToString
            Else
                tax_type = ""
                tax_percent = ""
            End If

            If returngoods Then
                Dim str_serialno As String = ""
                ' The receipt carries the reference text "Credit Note " plus the memo number and
                ' the memo's cnuuid. deleteCN later passes that same cnuuid to
                ' inventory3x_cls.delItemTransaction. Omitted arguments take receiveItem's own
                ' defaults.
                inventory3x_cls.receiveItem(cndtl.cn.itemuuid, WELSALIX3x.locuuid, _
                     cndtl.cn.itemqty, 0, _
                     "Credit Note " & c.cnno, Nothing, Nothing, _
                     str_serialno, c.cnuuid, , , Nothing, 0, , _
                     , , , Nothing, , , Nothing, c.cnuuid, c.cnno, c.cndate)
            End If

            ' Text fields go through qualifySQL while uuids and numbers are concatenated directly.
            ' The unituuid column receives an empty string, and offline 1 marks the row as newly
            ' inserted.
            cmd.CommandText = "INSERT INTO creditmemodtl(" & _
            "creditmemodetailuuid, " & _
            "companyid, " & _
            "cnuuid, " & _
            "locuuid, " & _
            "description, " & _
            "refdtluuid, " & _
            "refno, " & _
            "gluuid, " & _
            "itemuuid, " & _
            "uprice," & _
            "itemcode, " & _
            "itemqty, " & _
            "unituuid, " & _
            "datecreation, " & _
            "insertby, " & _
            "tax, offline) " & _
            "values ('" & _
            .creditmemodetailuuid & "','" & _
            .companyid & "','" & _
            .cnuuid & "','" & _
            .locuuid & "','" & _
            qualifySQL(.description) & "','" & _
            .refdtluuid & "','" & _
            qualifySQL(.refno) & "','" & _
            .gluuid & "','" & _
            .itemuuid & "','" & _
            .uprice.ToString & "','" & _
            qualifySQL(.itemcode) & "','" & _
            .itemqty.ToString & "','" & _
            "','" & _
            .datecreation.ToString("yyyy-MM-dd HH:mm:ss") & "','" & _
            .insertby.ToString & "','" & _
            qualifySQL(.tax) & "',1)"
        End With

            cmd.ExecuteNonQuery()
            cmd.Connection.Close()
            Return cndtl.cn.creditmemodetailuuid


    End Function

    ''' <summary>
    ''' Inserts one creditmemodtl row from a creditmemodtl record and returns its newly generated
    ''' uuid. Compared with saveCNdtl_old, it also stores the tax breakdown, subtotal and total held
    ''' on the record, and takes datecreation from the server via GETDATE(). With returngoods True,
    ''' the quantity is received into stock before the insert.
    ''' </summary>
    Public Function saveCNdtl(ByVal c As creditmemo, ByVal cndtl As creditmemodtl, ByVal returngoods As Boolean) As String
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim tax_percent As String
        With cndtl
            .creditmemodetailuuid = System.Guid.NewGuid.ToString

            Dim tax_type As String = ""
            tax_percent = ""
            Dim tax_value As String = ""
            ' Same suffix classification as saveCNdtl_old. Here the record's tax text is left
            ' unchanged, so the stored tax keeps its "% incl" or "%" suffix.
            If cndtl.tax.Contains("% incl") Then
                tax_type = "Inclusive Percentage"
                tax_value = cndtl.tax.Replace("% incl", "")
                tax_percent = Val(tax_value).ToString
            ElseIf cndtl.tax.Contains("%") Then
                tax_type = "Percentage"
                tax_value = cndtl.tax.Replace("%", "")
                tax_percent = Val(tax_value).ToString
            ElseIf cndtl.tax.Contains("incl") Then
                tax_type = "Inclusive Amount"
                tax_value = cndtl.tax.Replace("incl", "")
                tax_percent = Val(tax_value).ToString
            Else
                tax_type = ""
                tax_percent = ""
            End If

            If returngoods Then
                Dim str_serialno As String = ""
                ' The stock receipt happens before the row exists, so an error in the INSERT below
                ' leaves the goods already received.
                inventory3x_cls.receiveItem(cndtl.itemuuid, WELSALIX3x.locuuid, _
                     cndtl.itemqty, 0, _
                     "Credit Note " & c.cnno, Nothing, Nothing, _
                     str_serialno, c.cnuuid, , , Nothing, 0, , _
                     , , , Nothing, , , Nothing, c.cnuuid, c.cnno, c.cndate)
            End If

            ' Column and value lists must stay in the same order. unituuid again receives an empty
            ' string, and tax_amount, tax_value, tax_adjust, subtotal and total are written as
            ' quoted text for the database to convert.
            cmd.CommandText = "INSERT INTO creditmemodtl(" & _
            "creditmemodetailuuid, " & _
            "companyid, " & _
            "cnuuid, " & _
            "locuuid, " & _
            "description, " & _
            "refdtluuid, " & _
            "refno, " & _
            "gluuid, " & _
            "itemuuid, " & _
            "uprice," & _
            "itemcode, " & _
            "itemqty, " & _
            "unituuid, " & _
            "datecreation, " & _
            "insertby, " & _
            "tax, offline, " & _
            "tax_code, " & _
            "tax_amount, " & _
            "tax_value, " & _
            "tax_adjust, " & _
            "tax_type, " & _
            "tax_gluuid, " & _
            "subtotal, " & _
            "total" & _
            ") " & _
            "values ('" & _
            .creditmemodetailuuid & "','" & _
            .companyid & "','" & _
            .cnuuid & "','" & _
            .locuuid & "','" & _
            qualifySQL(.description) & "','" & _
            .refdtluuid & "','" & _
            qualifySQL(.refno) & "','" & _
            .gluuid & "','" & _
            .itemuuid & "','" & _
            .uprice.ToString & "','" & _
            qualifySQL(.itemcode) & "','" & _
            .itemqty.ToString & "','" & _
            "',GETDATE(),'" & _
            .insertby.ToString & "','" & _
            qualifySQL(.tax) & "',1,'" & _
            qualifySQL(.tax_code) & "','" & _
            .tax_amount & "','" & _
            .tax_value & "','" & _
            .tax_adjust & "','" & _
            .tax_type & "','" & _
            .tax_gluuid & "','" & _
            .subtotal & "','" & _
            .total & "')"
            ' The finished INSERT passes through tsql_mysql.t_my_insert before it runs, as saveCN
            ' does for its header statements; updateCNdtl does not take this step.
            cmd.CommandText = tsql_mysql.t_my_insert(cmd.CommandText)

            cmd.ExecuteNonQuery()
            cmd.Connection.Close()
            Return cndtl.creditmemodetailuuid
        End With

    End Function

    ''' <summary>
    ''' Updates an existing detail row located by its creditmemodetailuuid, sets offline 2 and
    ''' returns the same uuid. Only the header link, location, reference, item, quantity and tax
    ''' change; description, price and the other stored columns keep their values.
    ''' </summary>
    Public Function updateCNdtl_old(ByVal c As creditmemo, ByVal cndtl As creditNoteDtl) As String
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim tax_percent As String
        With cndtl.cn

            Dim tax_type As String = ""
            tax_percent = ""
            ' Unlike the insert methods, this strips the suffix from the record's own tax field,
            ' so "6% incl" is saved as "6" and the type word is lost from the stored text.
            If cndtl.cn.tax.Contains("% incl") Then
                tax_type = "Inclusive Percentage"
                cndtl.cn.tax = cndtl.cn.tax.Replace("% incl", "")
                tax_percent = Val(cndtl.cn.tax).ToString
            ElseIf cndtl.cn.tax.Contains("%") Then
                tax_type = "Percentage"
                cndtl.cn.tax = cndtl.cn.tax.Replace("%", "")
                tax_percent = Val(cndtl.cn.tax).ToString
            ElseIf cndtl.cn.tax.Contains("incl") Then
                tax_type = "Inclusive Amount"
                cndtl.cn.tax = cndtl.cn.tax.Replace("incl", "")
                tax_percent = Val(cndtl.cn.tax).ToString
            Else
                tax_type = ""
                tax_percent = ""
            End If

            cmd.CommandText = "UPDATE creditmemodtl set " & _
             "cnuuid='" & cndtl.cn.cnuuid & "', " & _
             "locuuid='" & cndtl.cn.locuuid & "', " & _
             "refdtluuid='" & cndtl.cn.refdtluuid & "', " & _
             "itemuuid='" & cndtl.cn.itemuuid & "',itemqty='" & cndtl.cn.itemqty & "', " & _
             "tax='" & qualifySQL(cndtl.cn.tax) & "', offline=2 " & _
             "where creditmemodetailuuid = '" & cndtl.cn.creditmemodetailuuid & "'"

            cmd.ExecuteNonQuery()
            cmd.Connection.Close()
            Return cndtl.cn.creditmemodetailuuid
        End With
    End Function

    ''' <summary>
    ''' Rewrites every editable column of one creditmemodtl row, including the tax breakdown and
    ''' totals, sets offline 2 and returns the row's uuid. No inventory call is made, so a changed
    ''' itemqty does not move stock here.
    ''' </summary>
    Public Function updateCNdtl(ByVal c As creditmemo, ByVal cndtl As creditmemodtl) As String
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim sql As String

        Dim tax_type As String = ""
        Dim tax_percent As String = ""
        ' The record's tax is overwritten with the bare number before it is written, e.g. "10%" is
        ' stored as "10".
        If cndtl.tax.Contains("% incl") Then
            tax_type = "Inclusive Percentage"
            cndtl.tax = cndtl.tax.Replace("% incl", "")
            tax_percent = Val(cndtl.tax).ToString
        ElseIf cndtl.tax.Contains("%") Then
            tax_type = "Percentage"
            cndtl.tax = cndtl.tax.Replace("%", "")
            tax_percent = Val(cndtl.tax).ToString
        ElseIf cndtl.tax.Contains("incl") Then
            tax_type = "Inclusive Amount"
            cndtl.tax = cndtl.tax.Replace("incl", "")
            tax_percent = Val(cndtl.tax).ToString
        Else
            tax_type = ""
            tax_percent = ""
        End If

        ' A uuid that matches no row updates nothing and raises no error. This statement is not
        ' passed through tsql_mysql.t_my_insert, and dateupdate is not touched.
        sql = "update creditmemodtl set " & _
        "cnuuid = '" & cndtl.cnuuid & "', " & _
        "locuuid = '" & cndtl.locuuid & "', " & _
        "description = '" & qualifySQL(cndtl.description) & "', " & _
        "refdtluuid = '" & cndtl.refdtluuid & "', " & _
        "refno = '" & qualifySQL(cndtl.refno) & "', " & _
        "gluuid = '" & cndtl.gluuid & "', " & _
        "itemuuid = '" & cndtl.itemuuid & "', " & _
        "uprice = '" & cndtl.uprice.ToString & "', " & _
        "itemcode = '" & qualifySQL(cndtl.itemcode) & "', " & _
        "itemqty = '" & cndtl.itemqty.ToString & "', " & _
        "unituuid = '" & cndtl.unituuid & "', " & _
        "tax = '" & qualifySQL(cndtl.tax) & "', " & _
        "offline = 2, " & _
        "tax_code = '" & qualifySQL(cndtl.tax_code) & "', " & _
        "tax_amount = '" & cndtl.tax_amount & "', " & _
        "tax_value = '" & cndtl.tax_value & "', " & _
        "tax_adjust ='" & cndtl.tax_adjust & "' , " & _
        "tax_type = '" & cndtl.tax_type & "', " & _
        "tax_gluuid ='" & cndtl.tax_gluuid & "', " & _
        "subtotal ='" & cndtl.subtotal & "', " & _
        "total = '" & cndtl.total & "' " & _
        "where creditmemodetailuuid = '" & cndtl.creditmemodetailuuid & "'"
        cmd.CommandText = sql
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()
        Return cndtl.creditmemodetailuuid

    End Function

    ''' <summary>
    ''' Same save flow as saveCN but for creditNoteDtl arrays. It uses client-formatted timestamps,
    ''' no invoice link, no tsql_mysql translation and no bookkeeping, and the update branch ends
    ''' with a message box. No return type is declared, so callers receive the memo, with its new
    ''' uuid and number filled in, as Object.
    ''' </summary>
    Public Function saveCN_old(ByVal cn As creditmemo, ByVal cndtl As creditNoteDtl())

        ' Goods count as returned only when the user answers Yes twice. A No to the second prompt
        ' overwrites ret_goods, and the answer only affects lines inserted below, never updated
        ' ones.
        Dim ret_goods As MsgBoxResult = MsgBox("Does the customer return all goods?", MsgBoxStyle.YesNo, "Confirmation")

        If ret_goods = MsgBoxResult.Yes Then
            ret_goods = MsgBox("Please reconfirm that customer return all goods.", MsgBoxStyle.YesNo, "Return Confirmation")
        End If

        ' An empty cnuuid means the memo has never been saved and selects the insert branch; any
        ' other value is treated as an update of an existing header.
        If cn.cnuuid = "" Then
            Dim cmd As SqlCommand = getCmd()
            cmd.Connection.Open()
            With cn

                .cnuuid = System.Guid.NewGuid.ToString
                ' getnewCreditNoteNo(True) advances the stored counter, so each insert through
                ' this path consumes a number even if a later statement fails.
                cn.cnno = getnewCreditNoteNo(True)
                cmd.CommandText = "Insert into creditmemo (companyid, " & _
                         "branchuuid, " & _
                         "cnuuid, " & _
                         "cnno, " & _
                         "cndate," & _
                         "customeruuid, " & _
                         "totalamount, " & _
                         "salesperson, " & _
                         "attn, " & _
                         "cntype, " & _
                         "note, " & _
                         "datecreation, " & _
                         "refund, " & _
                         "dateupdate, " & _
                         "insertby, " & _
                         "updateby, " & _
                         "offline) " & _
                         "Values ('" & _
                         cn.companyid.ToString & "','" & _
                         cn.branchuuid.ToString & "','" & _
                         cn.cnuuid.ToString & "','" & _
                         qualifySQL(cn.cnno.ToString) & "','" & _
                         cn.cndate.ToString("yyyy-MM-dd HH:mm:ss") & "','" & _
                         cn.customeruuid.ToString & "','" & _
                         cn.totalamount.ToString & "','" & _
                         cn.salesperson.ToString & "','" & _
                         qualifySQL(cn.attn.ToString) & "','" & _
                         qualifySQL(cn.cntype.ToString) & "','" & _
                         qualifySQL(cn.note.ToString) & "','" & _
                         cn.datecreation.ToString("yyyy-MM-dd HH:mm:ss") & "','" & _
                         cn.refund.ToString & "','" & _
                         cn.dateupdate.ToString("yyyy-MM-dd HH:mm:ss") & "','" & _
                         cn.insertby.ToString & "','" & _
                         cn.updateby.ToString & "',1)"
                cmd.ExecuteNonQuery()

                ' A refund of 1 also writes a petty cash out entry for the full totalamount, keyed
                ' by cnuuid; deleteCN removes it by the same key.
                If cn.refund = 1 Then
                    pettycash3x_dll.insertPettyCashOutGLedger(cn.totalamount, "Refund Credit Note - " & cn.cnno, cn.cnuuid)
                End If

            End With

            With cndtl
                ' Each line is linked to the header's uuid first. Lines already holding a detail
                ' uuid are updated rather than inserted, and only inserted lines can trigger a
                ' stock receipt.
                For Each c As creditNoteDtl In cndtl
                    c.cn.cnuuid = cn.cnuuid.ToString
                    If c.cn.creditmemodetailuuid = "" Then
                        If ret_goods = MsgBoxResult.Yes Then
                            c.cn.creditmemodetailuuid = saveCNdtl_old(cn, c, True)
                        Else
                            c.cn.creditmemodetailuuid = saveCNdtl_old(cn, c, False)
                        End If

                    Else
                        c.cn.creditmemodetailuuid = updateCNdtl_old(cn, c)
                    End If

                Next
            End With

            ' cmd stays open across the detail loop while the detail saves take their own commands
            ' from getCmd.
            cmd.Connection.Close()


        Else

            Dim cmd As SqlCommand = getCmd()
            Dim cmd_delete As SqlCommand
            Dim str_uuid As String

            cmd.Connection.Open()
            With cn
                ' cncategory can be Nothing on a memo built in code, and calling ToString on
                ' Nothing throws, so it is replaced with an empty string first.
                If .cncategory Is Nothing = True Then
                    .cncategory = ""
                End If
                cmd.CommandText = "Update creditmemo set " & _
                         "cnno='" & qualifySQL(.cnno.ToString) & "', " & _
                         "cndate='" & .cndate.ToString("yyyy-MM-dd HH:mm:ss") & "', " & _
                         "customeruuid='" & .customeruuid.ToString & "', " & _
                         "totalamount='" & .totalamount.ToString & "', " & _
                         "salesperson='" & .salesperson.ToString & "', " & _
                         "attn='" & qualifySQL(.attn.ToString) & "', " & _
                         "cntype='" & qualifySQL(.cntype.ToString) & "', " & _
                         "note='" & qualifySQL(.note.ToString) & "', " & _
                         "cncategory='" & qualifySQL(.cncategory.ToString) & "', " & _
                         "dateupdate='" & Now().ToString("yyyy-MM-dd HH:mm:ss") & "', " & _
                         "updateby='" & .updateby.ToString & "', " & _
                         "offline =2 " & _
                         "where cnuuid='" & .cnuuid & "'"

                cmd.ExecuteNonQuery()
            End With

            ' str_uuid collects each saved line's uuid as a quoted comma-separated list, e.g.
            ' 'a','b', ready for the NOT IN clause below.
            str_uuid = ""

            With cndtl
                For Each c As creditNoteDtl In cndtl
                    If c.cn.creditmemodetailuuid = "" Then
                        c.cn.cnuuid = cn.cnuuid.ToString
                        If ret_goods = MsgBoxResult.Yes Then
                            c.cn.creditmemodetailuuid = saveCNdtl_old(cn, c, True)
                        Else
                            c.cn.creditmemodetailuuid = saveCNdtl_old(cn, c, False)
                        End If
                    Else
                        c.cn.creditmemodetailuuid = updateCNdtl_old(cn, c)
                    End If
                    If str_uuid = "" Then
                        str_uuid = "'" & c.cn.creditmemodetailuuid & "'"
                    Else
                        str_uuid = str_uuid & ",'" & c.cn.creditmemodetailuuid & "'"
                    End If
                Next

                ' Lines still belonging to this memo but missing from the submitted array get
                ' offline 3, which hides them from getCNdtl. The statement is only prepared here
                ' and runs after the release loop.
                cmd.CommandText = "update creditmemodtl set offline = '3' where cnuuid = '" & cn.cnuuid & "' and creditmemodetailuuid not in (" & str_uuid & ");"
                ' Splitting on commas and stripping the quotes turns the list back into bare
                ' uuids, one per submitted line.
                Dim strone As String() = Split(str_uuid, ",")
                For Each s As String In strone
                    s = s.Replace("'", "")
                    If s <> "" Then
                        cmd_delete = getCmd()
                        cmd_delete.Connection.Open()
                        ' The line's stored quantity is read back by its uuid. An exception during
                        ' the read is swallowed, leaving selectqty at 0.
                        cmd_delete.CommandText = "Select itemqty From creditmemodtl where creditmemodetailuuid='" & s & "'"
                        Dim selectqty As Double = 0
                        Try
                            selectqty = Val(cmd_delete.ExecuteScalar)
                        Catch ex As Exception

                        End Try

                        cmd_delete.Connection.Close()

                        ' selectqty is a Double passed to an Integer parameter, so a fractional
                        ' quantity is rounded to a whole number on the way in.
                        releaseItemSingleToBalance(s, selectqty)
                    End If

                Next
                ' Skipping the statement when the list is empty avoids running "not in ()", which
                ' SQL rejects. With no submitted lines, the stored lines therefore stay as they
                ' are.
                If str_uuid <> "" Then
                    cmd.ExecuteNonQuery()
                End If
                cmd.Connection.Close()
                MsgBox("Invoice updated successfully")
            End With
        End If

        Return cn


    End Function
    ''' <summary>
    ''' Saves a credit memo and its lines in one pass and returns the memo with cnuuid and cnno
    ''' filled in. It prompts about returned goods, inserts or updates the header, and saves each
    ''' line. In both branches it finishes by handing the memo and all lines to
    ''' BookKeeping.bookKeeping_newCreditNote, which runs only after every line has its uuid.
    ''' </summary>
    Public Function saveCN(ByVal cn As creditmemo, ByVal cndtl As creditmemodtl()) As creditmemo

        Dim ret_goods As MsgBoxResult = MsgBox("Does the customer return all goods?", MsgBoxStyle.YesNo, "Confirmation")

        If ret_goods = MsgBoxResult.Yes Then
            ret_goods = MsgBox("Please reconfirm that customer return all goods.", MsgBoxStyle.YesNo, "Return Confirmation")
        End If
        Dim bookkeeping_cls As BookKeeping

        If cn.cnuuid = "" Then
            Dim cmd As SqlCommand = getCmd()
            cmd.Connection.Open()
            With cn

                .cnuuid = System.Guid.NewGuid.ToString
                ' A number is drawn only for the placeholder "<<New>>" or an empty value. A number
                ' already present on the memo is kept, and the counter does not advance.
                If cn.cnno = "<<New>>" Or cn.cnno = "" Then
                    cn.cnno = getnewCreditNoteNo(True)
                End If

                ' datecreation and dateupdate both come from the server via GETDATE(), and
                ' invoiceno and invoiceuuid link the memo to an invoice.
                cmd.CommandText = "Insert into creditmemo (companyid, " & _
                         "branchuuid, " & _
                         "cnuuid, " & _
                         "cnno, " & _
                         "cndate, " & _
                         "customeruuid, " & _
                         "totalamount, " & _
                         "salesperson, " & _
                         "attn, " & _
                         "cntype, " & _
                         "note, " & _
                         "datecreation, " & _
                         "refund, " & _
                         "dateupdate, " & _
                         "insertby, " & _
                         "updateby, " & _
                         "invoiceno, " & _
                         "invoiceuuid, " & _
                         "offline) " & _
                         "Values ('" & _
                         cn.companyid.ToString & "','" & _
                         cn.branchuuid.ToString & "','" & _
                         cn.cnuuid.ToString & "','" & _
                         qualifySQL(cn.cnno.ToString) & "','" & _
                         cn.cndate.ToString("yyyy-MM-dd HH:mm:ss") & "','" & _
                         cn.customeruuid.ToString & "','" & _
                         cn.totalamount.ToString & "','" & _
                         cn.salesperson.ToString & "','" & _
                         qualifySQL(cn.attn.ToString) & "','" & _
                         qualifySQL(cn.cntype.ToString) & "','" & _
                         qualifySQL(cn.note.ToString) & "',GETDATE(),'" & _
                         cn.refund.ToString & "',GETDATE(),'" & _
                         cn.insertby.ToString & "','" & _
                         cn.updateby.ToString & "','" & _
                         qualifySQL(cn.invoiceno.ToString) & "','" & _
                         cn.invoiceuuid.ToString & "',1)"
                cmd.CommandText = tsql_mysql.t_my_insert(cmd.CommandText)
                cmd.ExecuteNonQuery()

                If cn.refund = 1 Then
                    pettycash3x_dll.insertPettyCashOutGLedger(cn.totalamount, "Refund Credit Note - " & cn.cnno, cn.cnuuid)
                End If

            End With

            With cndtl
                ' Every line gets the new header uuid before saving, so the rows written by
                ' saveCNdtl carry the correct cnuuid.
                For Each c As creditmemodtl In cndtl
                    c.cnuuid = cn.cnuuid.ToString
                    If c.creditmemodetailuuid = "" Then
                        If ret_goods = MsgBoxResult.Yes Then
                            c.creditmemodetailuuid = saveCNdtl(cn, c, True)
                        Else
                            c.creditmemodetailuuid = saveCNdtl(cn, c, False)
                        End If

                    Else
                        c.creditmemodetailuuid = updateCNdtl(cn, c)
                    End If

                Next
            End With

            ' The header command closes only after all lines are saved, then bookkeeping runs with
            ' db_conn and WELSALIX3x against the completed memo.
            cmd.Connection.Close()
            bookkeeping_cls = New BookKeeping(db_conn, WELSALIX3x)
            bookkeeping_cls.bookKeeping_newCreditNote(cn, cndtl)

        Else

            Dim cmd As SqlCommand = getCmd()
            Dim cmd_delete As SqlCommand
            Dim str_uuid As String

            cmd.Connection.Open()
            With cn
                If .cncategory Is Nothing = True Then
                    .cncategory = ""
                End If
                ' Besides the header fields, the update refreshes the invoice link and sets
                ' dateupdate on the server. offline 2 marks the header as changed, and the
                ' statement also passes through tsql_mysql.t_my_insert.
                cmd.CommandText = "Update creditmemo set " & _
                         "cnno='" & qualifySQL(.cnno.ToString) & "', " & _
                         "cndate='" & .cndate.ToString("yyyy-MM-dd HH:mm:ss") & "', " & _
                         "customeruuid='" & .customeruuid.ToString & "', " & _
                         "totalamount='" & .totalamount.ToString & "', " & _
                         "salesperson='" & .salesperson.ToString & "', " & _
                         "attn='" & qualifySQL(.attn.ToString) & "', " & _
                         "cntype='" & qualifySQL(.cntype.ToString) & "', " & _
                         "invoiceno='" & qualifySQL(.invoiceno) & "', " & _
                         "invoiceuuid='" & .invoiceuuid & "', " & _
                         "note='" & qualifySQL(.note.ToString) & "', " & _
                         "cncategory='" & qualifySQL(.cncategory.ToString) & "', " & _
                         "dateupdate=GETDATE(), " & _
                         "updateby='" & .updateby.ToString & "', " & _
                         "offline =2 " & _
                         "where cnuuid='" & .cnuuid & "'"
                cmd.CommandText = tsql_mysql.t_my_insert(cmd.CommandText)
                cmd.ExecuteNonQuery()
            End With

            str_uuid = ""

            With cndtl
                ' Lines without a uuid are inserted, and received into stock when goods were
                ' confirmed returned; the others are updated. Either way the resulting uuid is
                ' appended to str_uuid.
                For Each c As creditmemodtl In cndtl
                    If c.creditmemodetailuuid = "" Then
                        c.cnuuid = cn.cnuuid.ToString
                        If ret_goods = MsgBoxResult.Yes Then
                            c.creditmemodetailuuid = saveCNdtl(cn, c, True)
                        Else
                            c.creditmemodetailuuid = saveCNdtl(cn, c, False)
                        End If
                    Else
                        c.creditmemodetailuuid = updateCNdtl(cn, c)
                    End If
                    If str_uuid = "" Then
                        str_uuid = "'" & c.creditmemodetailuuid & "'"
                    Else
                        str_uuid = str_uuid & ",'" & c.creditmemodetailuuid & "'"
                    End If
                Next

                ' Same flagging as in saveCN_old: stored lines of this memo not in the submitted
                ' list get offline 3, and the statement runs only after the releases below.
                cmd.CommandText = "update creditmemodtl set offline = '3' where cnuuid = '" & cn.cnuuid & "' and creditmemodetailuuid not in (" & str_uuid & ");"
                Dim strone As String() = Split(str_uuid, ",")
                ' Each submitted line's stored quantity is handed to releaseItemSingleToBalance
                ' with the line's uuid as the reference to search for.
                For Each s As String In strone
                    s = s.Replace("'", "")
                    If s <> "" Then
                        cmd_delete = getCmd()
                        cmd_delete.Connection.Open()
                        cmd_delete.CommandText = "Select itemqty From creditmemodtl where creditmemodetailuuid='" & s & "'"
                        Dim selectqty As Double = 0
                        Try
                            selectqty = Val(cmd_delete.ExecuteScalar)
                        Catch ex As Exception

                        End Try

                        cmd_delete.Connection.Close()

                        releaseItemSingleToBalance(s, selectqty)
                    End If

                Next
                If str_uuid <> "" Then
                    cmd.ExecuteNonQuery()
                End If
                cmd.Connection.Close()
                ' Bookkeeping also runs on updates and receives the whole submitted array,
                ' including lines that were only updated.
                bookkeeping_cls = New BookKeeping(db_conn, WELSALIX3x)
                bookkeeping_cls.bookKeeping_newCreditNote(cn, cndtl)
            End With
        End If

        Return cn


    End Function


    ''' <summary>
    ''' Puts a quantity back onto inventory balances recorded against refuuid. It groups
    ''' inventoryitem_transaction rows for the reference by balanceuuid and negates each group's
    ''' summed itemqty, so rows of -3 and -2 give 5. If that covers qty_to_release, the whole amount
    ''' is added to the balance, a "Release" transaction and an on-hand cache update are written,
    ''' and the loop stops. Otherwise the group's amount is added back and the method calls itself
    ''' with a recomputed quantity.
    ''' </summary>
    Private Sub releaseItemSingleToBalance(ByVal refuuid As String, _
                                    ByVal qty_to_release As Integer)
        Dim cmdb As SqlCommand = getCmd()
        cmdb.Connection.Open()
        ' Grouping by balanceuuid yields one row per balance. The max() calls pick a single value
        ' for the other columns within each group, and no ORDER BY fixes the order in which groups
        ' are visited.
        cmdb.CommandText = "Select max(balanceuuid) as balanceuuid, sum(itemqty) as itemqty, max(itemuuid) as itemuuid " & _
       ",max(priceuuid) as priceuuid, max(itemprice) as itemprice, max(refuuid) as refuuid" & _
       ", max(customeruuid) as customeruuid, max(description) as description from inventoryitem_transaction where refuuid='" & refuuid & "' " & _
       "group by balanceuuid"
        Dim reader As SqlDataReader = cmdb.ExecuteReader()
        While reader.Read
            Dim balanceitemqty As Double = Val(reader("itemqty")) * -1
            Dim balanceuuid As String = reader("balanceuuid")
            Dim customeruuid As String
            Dim itemuuid As String
            Dim currentdate As String
            Dim current_qty As Double
            Dim description As String

            Dim price As Double

            Dim priceuuid As String
            Dim transactionuuid As String
            priceuuid = reader("priceuuid")

            customeruuid = reader("customeruuid")
            itemuuid = reader("itemuuid")
            currentdate = Now.ToString("yyyy-MM-dd HH:mm:ss")

            ' current_qty comes from inventory3x_cls.getBalanceQty before the UPDATE below runs,
            ' and it is what the transaction records as currentqty.
            current_qty = inventory3x_cls.getBalanceQty(balanceuuid)
            price = reader("itemprice")
            description = reader("description")

            ' For a group total of 5, a release of 4 takes this branch: 4 is added and the loop
            ' ends. A release of 7 takes the next branch, which adds 5.
            If balanceitemqty >= qty_to_release Then
                Dim insert_qty As Double
                insert_qty = qty_to_release
                Dim cmd1 As SqlCommand = getCmd()
                cmd1.Connection.Open()
                ' The increment is applied in SQL relative to the stored balance, not computed
                ' from current_qty, and offline 2 marks the balance as changed.
                cmd1.CommandText = "UPDATE inventoryitem_balance SET balance=balance+ (" & insert_qty & "), offline =2 WHERE balanceuuid='" & balanceuuid & "';"
                cmd1.ExecuteNonQuery()

                transactionuuid = System.Guid.NewGuid.ToString

                ' The transaction stores a positive itemqty under the same refuuid, with a
                ' "Release" description and empty currency and refuuid1-3. Because it shares the
                ' reference, any later call for this refuuid sums it in, lowering that group's
                ' total.
                cmd1.CommandText = "Insert into inventoryitem_transaction " & _
                "(transactionuuid, " & _
                "customeruuid, " & _
                "locuuid, " & _
                "balanceuuid, " & _
                "itemuuid, " & _
                "priceuuid, " & _
                "itemqty, " & _
                "currentqty, " & _
                "transactiondate, " & _
                "companyid, " & _
                "itemprice, " & _
                "description, " & _
                "currency, " & _
                "refuuid, " & _
                "refuuid1, " & _
                "refuuid2, " & _
                "refuuid3, " & _
                "offline) " & _
                "values ('" & _
                transactionuuid & "','" & _
                customeruuid & "','" & _
                WELSALIX3x.locuuid & "','" & _
                balanceuuid & "','" & _
                itemuuid & "','" & _
                priceuuid & "'," & _
                insert_qty.ToString & ",'" & _
                current_qty & "','" & _
                currentdate & "','" & _
                WELSALIX3x.companyid & "','" & _
                price & "','" & _
                "Release " & qualifySQL(description) & "','" & _
                "','" & _
                refuuid & "','','','',1)"

                cmd1.ExecuteNonQuery()
                cmd1.Connection.Close()

                ' Dim updateOnHand(1) creates elements 0 and 1. The entry's location is
                ' WELSALIX3x.locuuid, and the array goes to invItem_dll.updateOnHandCache.
                Dim updateOnHand(1) As onHandCacheList

                updateOnHand(0).itemuuid = itemuuid
                updateOnHand(0).qty = insert_qty
                updateOnHand(0).location = WELSALIX3x.locuuid

                invItem_dll.updateOnHandCache(updateOnHand)

                ' Exit While stops after the first group that covers the request, so later
                ' balances for the same reference are not touched.
                Exit While
            ElseIf balanceitemqty < qty_to_release Then
                Dim insert_qty As Double
                ' Only this group's amount is added here, e.g. 5 of a requested 7.
                insert_qty = balanceitemqty

                Dim cmd1 As SqlCommand = getCmd()
                cmd1.Connection.Open()
                cmd1.CommandText = "UPDATE inventoryitem_balance SET balance=balance+ (" & insert_qty & "), offline =2 WHERE balanceuuid='" & balanceuuid & "';"
                cmd1.ExecuteNonQuery()

                transactionuuid = System.Guid.NewGuid.ToString

                cmd1.CommandText = "Insert into inventoryitem_transaction " & _
                "(transactionuuid, " & _
                "customeruuid, " & _
                "locuuid, " & _
                "balanceuuid, " & _
                "itemuuid, " & _
                "priceuuid, " & _
                "itemqty, " & _
                "currentqty, " & _
                "transactiondate, " & _
                "companyid, " & _
                "itemprice, " & _
                "description, " & _
                "currency, " & _
                "refuuid, " & _
                "refuuid1, " & _
                "refuuid2, " & _
                "refuuid3, " & _
                "offline) " & _
                "values ('" & _
                transactionuuid & "','" & _
                customeruuid & "','" & _
                WELSALIX3x.locuuid & "','" & _
                balanceuuid & "','" & _
                itemuuid & "','" & _
                priceuuid & "'," & _
                insert_qty.ToString & ",'" & _
                current_qty & "','" & _
                currentdate & "','" & _
                WELSALIX3x.companyid & "','" & _
                price & "','" & _
                "Release " & qualifySQL(description) & "','" & _
                "','" & _
                refuuid & "','','','',1)"

                cmd1.ExecuteNonQuery()
                cmd1.Connection.Close()

                Dim updateOnHand(1) As onHandCacheList

                updateOnHand(0).itemuuid = itemuuid
                updateOnHand(0).qty = insert_qty
                updateOnHand(0).location = WELSALIX3x.locuuid

                invItem_dll.updateOnHandCache(updateOnHand)
                qty_to_release = balanceitemqty - qty_to_release
                ' The recursive call re-reads every group for refuuid, including the Release row
                ' just written, while this method's reader is still open.
                releaseItemSingleToBalance(refuuid, qty_to_release)


            End If

        End While
        cmdb.Connection.Close()

    End Sub

    ''' <summary>
    ''' Returns True only when companyinfo.branch_config for WELSALIX3x.companyid reads as 1. Any
    ''' other value, including text that Val reads as 0, gives False.
    ''' </summary>
    Function getBranchConfig() As Boolean
        Dim branchconfig As Integer
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "Select branch_config from companyinfo where companyid=" & WELSALIX3x.companyid
        branchconfig = Val(cmd.ExecuteScalar.ToString)
        cmd.Connection.Close()
        If branchconfig = 1 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Builds a credit note number from the CM_PRE prefix and CM_SUF suffix, read from branch
    ''' settings when getBranchConfig is True and company settings otherwise. Prefix "CN" and suffix
    ''' "0007" give "CN0007". With save True the stored suffix becomes "0008", so the returned
    ''' number is the current value and the counter moves past it; with save False nothing is
    ''' written.
    ''' </summary>
    Public Function getnewCreditNoteNo(ByVal save As Boolean) As String

        Dim b_branchconfig As Boolean = getBranchConfig()
        Dim cn_pre, cn_suf As String
        Dim cn_suf_int As Int32
        cn_pre = ""
        cn_suf = ""

        If b_branchconfig Then
            cn_pre = WELSALIX3x.getConfigPara_branch("CM_PRE")
            cn_suf = WELSALIX3x.getConfigPara_branch("CM_SUF")
        Else
            cn_pre = WELSALIX3x.getConfigPara("CM_PRE")
            cn_suf = WELSALIX3x.getConfigPara("CM_SUF")
        End If

        ' Val reads only leading digits, so a suffix such as "A12" counts as 0.
        cn_suf_int = Val(cn_suf)

        Dim cn_format, new_cn_suf As String
        cn_format = ""

        ' One "0" per suffix character sets the pad width, e.g. "0007" gives "0000". Advancing
        ' "9999" gives 10000, which the format prints as "10000", widening later numbers.
        For a As Integer = 0 To cn_suf.Length - 1
            cn_format = cn_format & "0"
        Next

        If save Then
            new_cn_suf = (cn_suf_int + 1).ToString(cn_format)
            If b_branchconfig Then
                WELSALIX3x.setConfigPara_branch("CM_SUF", new_cn_suf)
            Else
                WELSALIX3x.setConfigPara("CM_SUF", new_cn_suf)
            End If
        End If

        ' The returned number uses the suffix as read, not the advanced one, so callers get the
        ' number the counter pointed to before this call.
        Return cn_pre & cn_suf_int.ToString(cn_format)

    End Function

    ''' <summary>
    ''' Loads one credit memo header through clsReportDB's "Credit Note" source, using only the
    ''' first row of table "cn". With no row, the returned creditmemo keeps its default values. Text
    ''' fields go through ToString and numbers through Val, so DBNull becomes "" or 0, while date
    ''' fields are converted with CDate directly.
    ''' </summary>
    Public Function getCN(ByVal cnuuid As String) As creditmemo

        Dim c As creditmemo = New creditmemo
        Dim ds As DataSet
        Dim dt As DataTable

        Dim db As clsReportDB = New clsReportDB
        ds = db.getReportDataSource("Credit Note", cnuuid)
        dt = ds.Tables("cn")

        If dt.Rows.Count > 0 Then

            With c
                .companyid = dt.Rows(0).Item("companyid")
                .branchuuid = dt.Rows(0).Item("branchuuid").ToString
                .cnuuid = dt.Rows(0).Item("cnuuid").ToString
                .cnno = dt.Rows(0).Item("cnno").ToString
                .cndate = CDate(dt.Rows(0).Item("cndate"))
                .invoiceno = dt.Rows(0).Item("invoiceno").ToString
                .invoiceuuid = dt.Rows(0).Item("invoiceuuid").ToString
                .customeruuid = dt.Rows(0).Item("customeruuid").ToString
                .totalamount = dt.Rows(0).Item("totalamount")
                .salesperson = dt.Rows(0).Item("salesperson")
                .currency_id = Val(dt.Rows(0).Item("currency_id").ToString)
                .currencyrate = Val(dt.Rows(0).Item("currencyrate").ToString)
                .currencyuuid = dt.Rows(0).Item("currencyuuid").ToString
                .termid = Val(dt.Rows(0).Item("termid").ToString)
                .attn = dt.Rows(0).Item("attn").ToString
                .cntype = dt.Rows(0).Item("cntype").ToString
                .refund = Val(dt.Rows(0).Item("refund").ToString)
                .note = dt.Rows(0).Item("note").ToString
                .cncategory = dt.Rows(0).Item("cncategory").ToString
                .refdtluuid = dt.Rows(0).Item("refdtluuid").ToString
                .itemuuid = dt.Rows(0).Item("itemuuid").ToString
                .datedelete = CDate(dt.Rows(0).Item("datedelete"))
                .datecreation = CDate(dt.Rows(0).Item("datecreation"))
                .dateupdate = CDate(dt.Rows(0).Item("dateupdate"))
                .insertby = dt.Rows(0).Item("insertby")
                .updateby = dt.Rows(0).Item("updateby")
                .comname = dt.Rows(0).Item("comname").ToString

            End With
        End If
        Return c
    End Function

    ''' <summary>
    ''' Reads the visible lines of one memo, those with offline not 3 or null, into creditNoteDtl
    ''' records through their cn member. Each field is copied in its own Try, so a DBNull or failed
    ''' conversion leaves only that field at its default and the rest of the row is still read.
    ''' </summary>
    Public Function getCNdtl(ByVal cnuuid As String) As creditNoteDtl()

        Dim sql As String
        Dim cndtl As creditNoteDtl
        cndtl = New creditNoteDtl
        Dim cndtls() As creditNoteDtl
        Dim dt As DataTable

        sql = "Select c.creditmemodetailid, " & _
            "c.creditmemodetailuuid, " & _
            "c.companyid, " & _
            "c.cnuuid," & _
            "c.locuuid, " & _
            "c.refdtluuid, " & _
            "c.refno, " & _
            "c.gluuid, " & _
            "c.itemuuid, " & _
            "c.description, " & _
            "c.tax, " & _
            "c.itemcode, " & _
            "c.itemqty, " & _
            "c.uprice, " & _
            "c.unituuid, " & _
            "c.datecreation, " & _
            "c.insertby " & _
            "From creditmemodtl c " & _
            "where c.cnuuid = '" & cnuuid & "'" & _
            " and (offline != '3' or offline is null);"
        dt = New DataTable

        Dim cmd17a As SqlDataAdapter = getAdp(sql)
        cmd17a.Fill(dt)
        ' ReDim to Count - 1 yields a zero-length array when no rows come back, so callers get an
        ' empty array rather than Nothing.
        ReDim cndtls(dt.Rows.Count - 1)

        If dt.Rows.Count > 0 Then
            For a = 0 To dt.Rows.Count - 1
                Try
                    cndtls(a).cn.companyid = dt(a).Item("companyid")
                Catch ex As Exception

                End Try

                Try
                    cndtls(a).cn.cnuuid = dt(a).Item("cnuuid")
                Catch ex As Exception

                End Try

                Try
                    cndtls(a).cn.locuuid = dt(a).Item("locuuid")
                Catch ex As Exception

                End Try

                Try
                    cndtls(a).cn.refdtluuid = dt(a).Item("refdtluuid")
                Catch ex As Exception

                End Try

                Try
                    cndtls(a).cn.refno = dt(a).Item("refno")
                Catch ex As Exception

                End Try

                Try
                    cndtls(a).cn.gluuid = dt(a).Item("gluuid")
                Catch ex As Exception

                End Try

                Try
                    cndtls(a).cn.itemuuid = dt(a).Item("itemuuid")
                Catch ex As Exception

                End Try

                Try
                    cndtls(a).cn.description = dt(a).Item("description")
                Catch ex As Exception

                End Try

                Try
                    cndtls(a).cn.itemcode = dt(a).Item("itemcode")
                Catch ex As Exception

                End Try

                Try
                    cndtls(a).cn.itemqty = dt(a).Item("itemqty")
                Catch ex As Exception

                End Try

                Try
                    cndtls(a).cn.uprice = dt(a).Item("uprice")
                Catch ex As Exception

                End Try

                Try
                    cndtls(a).cn.tax = dt(a).Item("tax")
                Catch ex As Exception

                End Try

                Try
                    cndtls(a).cn.unituuid = dt(a).Item("unituuid")
                Catch ex As Exception

                End Try

                Try
                    cndtls(a).cn.datecreation = dt(a).Item("datecreation")
                Catch ex As Exception

                End Try

                Try
                    cndtls(a).cn.insertby = dt(a).Item("insertby")
                Catch ex As Exception

                End Try

            Next
        End If

        Return cndtls
    End Function

    ''' <summary>
    ''' Removes a credit memo by undoing its side effects first, then flagging rows. It reads the
    ''' header through getCN to learn whether a petty cash refund exists and deletes that entry,
    ''' removes inventory transactions referenced by the memo's cnuuid, and sets offline 3 on the
    ''' header and all its lines. No rows are physically deleted.
    ''' </summary>
    Public Function deleteCN(ByVal cnuuid As String)
        Dim cmd As SqlCommand = getCmd()
        Dim sql As String = ""

        cmd.Connection.Open()
        Dim cn As creditmemo = getCN(cnuuid)
        If cn.refund = 1 Then
            pettycash3x_dll.deletePettyCashEntry(cn.cnuuid)
        End If

        ' The cnuuid used here comes from the header returned by getCN, not directly from the
        ' argument.
        inventory3x_cls.delItemTransaction(cn.cnuuid)

        ' Header and lines get the same flag, and getCNdtl's filter then hides all of the lines.
        sql = "update creditmemo set offline=3 where cnuuid = '" & cnuuid & "';"
        cmd.CommandText = sql
        cmd.ExecuteNonQuery()

        sql = "update creditmemodtl set offline=3 where cnuuid = '" & cnuuid & "';"
        cmd.CommandText = sql
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()

    End Function

    ''' <summary>
    ''' Delegates to saveCN_old only when cnuuid is set, so it never creates a memo, yet the
    ''' returned-goods prompts still appear. It returns an empty string whatever the outcome.
    ''' </summary>
    Public Function updateCN(ByVal cn As creditmemo, ByVal cndtl As creditNoteDtl()) As String

        If cn.cnuuid <> "" Then
            saveCN_old(cn, cndtl)
        End If

        Return ""

    End Function

    ''' <summary>
    ''' Rebuilds the detail grid from scratch, clearing rows and then columns. The key columns are
    ''' added hidden, and the visible ones follow in display order. Column names double as keys for
    ''' Columns(name) lookups, so "refuuuid" and "Refuuid" are two distinct hidden columns.
    ''' </summary>
    Public Sub layoutCNDtl(ByRef dgwCNdtl As DataGridView)
        dgwCNdtl.Rows.Clear()
        dgwCNdtl.Columns.Clear()
        dgwCNdtl.Columns.Add("creditmemodetailuuid", "creditmemodetailuuid")
        dgwCNdtl.Columns("creditmemodetailuuid").Width = 50
        dgwCNdtl.Columns("creditmemodetailuuid").Visible = False

        dgwCNdtl.Columns.Add("glaccuuid", "glaccuuid")
        dgwCNdtl.Columns("glaccuuid").Width = 50
        dgwCNdtl.Columns("glaccuuid").Visible = False

        dgwCNdtl.Columns.Add("refuuuid", "refuuuid")
        dgwCNdtl.Columns("refuuuid").Width = 50
        dgwCNdtl.Columns("refuuuid").Visible = False

        dgwCNdtl.Columns.Add("itemuuid", "itemuuid")
        dgwCNdtl.Columns("itemuuid").Width = 50
        dgwCNdtl.Columns("itemuuid").Visible = False

        dgwCNdtl.Columns.Add("unituuid", "unituuid")
        dgwCNdtl.Columns("unituuid").Width = 50
        dgwCNdtl.Columns("unituuid").Visible = False

        dgwCNdtl.Columns.Add("No", "No")
        dgwCNdtl.Columns("No").Width = 50

        dgwCNdtl.Columns.Add("Item", "Item")
        dgwCNdtl.Columns("Item").DefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgwCNdtl.Columns("Item").Width = 120

        dgwCNdtl.Columns.Add("Desc", "Desc")
        dgwCNdtl.Columns("Desc").DefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgwCNdtl.Columns("Desc").Width = 140

        dgwCNdtl.Columns.Add("Ref", "Ref")
        dgwCNdtl.Columns("Ref").DefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgwCNdtl.Columns("Ref").Width = 50

        dgwCNdtl.Columns.Add("Refuuid", "Refuuid")
        dgwCNdtl.Columns("Refuuid").DefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgwCNdtl.Columns("Refuuid").Width = 50
        dgwCNdtl.Columns("Refuuid").Visible = False

        dgwCNdtl.Columns.Add("Qty", "Qty")
        dgwCNdtl.Columns("Qty").Width = 60

        dgwCNdtl.Columns.Add("Unit price", "Unit price")
        dgwCNdtl.Columns("Unit price").Width = 120

        dgwCNdtl.Columns.Add("Debit", "Debit")
        dgwCNdtl.Columns("Debit").Width = 60

        dgwCNdtl.Columns.Add("Credit", "Credit")
        dgwCNdtl.Columns("Credit").Width = 60

        dgwCNdtl.Columns.Add("tax", "tax")
        dgwCNdtl.Columns("tax").Width = 60

        dgwCNdtl.Columns.Add("tax value", "tax value")
        dgwCNdtl.Columns("tax value").Width = 100

    End Sub
End Class
