' Posts each row of the dgwFull grid as a sales invoice into an accounting system reached through
' late-bound objects from CreateSQLAccServer. After logging in, it fills an invoice header from
' each grid row, then reads that sale's detail lines from the local SQL database and appends one
' detail record per line. A document is saved only if every line's item, GL account and tax code
' was accepted; otherwise it is closed unsaved and the reasons are collected in errString. After a
' successful save the collected POS ids are passed to updatePosted, and all errors are reported
' together in one closing message box.
Imports JalveRio.modGlobals
Imports System.Data.SqlClient

Partial Public Class frmPostInvoice
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Does nothing when the grid has no rows, so no session is created. The login details are read
    ''' from fields of WELSALIXAdmin3x.
    ''' </summary>
    Private Sub postFullInvoice()
        If dgwFull.Rows.Count > 0 Then
            Dim session As Object = CreateSQLAccServer()
            Dim bizApp, MainDataSet, cdsDocDetail, stock, cus, acc As Object
            Dim username As String = WELSALIXAdmin3x.varSQLAccUsername
            Dim password As String = WELSALIXAdmin3x.varSQLAccPassword
            Dim dbPath As String = WELSALIXAdmin3x.varSQLAccDBPath
            Dim dbName As String = WELSALIXAdmin3x.varSQLAccDBName

            ' Login may finish asynchronously, so IsLogin is polled once a second for up to 30
            ' tries, about 30 seconds. A login exception is only shown in a message box; the
            ' IsLogin check below then decides whether any posting happens.
            If Not session.IsLogin Then
                Try
                    session.Login(username, password, dbPath, dbName)
                    Dim i As Integer = 0
                    Do
                        Threading.Thread.Sleep(1000)
                        i = i + 1
                    Loop While Not session.IsLogin And i < 30
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            End If
            If session.IsLogin Then
                ' All objects are late bound (declared As Object), so member names such as
                ' FindField, Append and Post are resolved only at run time. The invoice object and
                ' its MainDataSet and cdsDocDetail datasets are reused for every grid row, and
                ' bizApp.[New] resets them for each row.
                bizApp = session.BizObjects.Find("SL_IV")
                MainDataSet = bizApp.DataSets.Find("MainDataSet")
                cdsDocDetail = bizApp.DataSets.Find("cdsDocDetail")
                stock = session.BizObjects.Find("ST_ITEM")
                cus = session.BizObjects.Find("AR_CUSTOMER")
                acc = session.BizObjects.Find("GL_ACC")
                Dim errString() As String = Nothing
                ld.Showloading()
                ' Progress is the share of rows started, rounded down. With 3 rows, row index 1
                ' gives Floor(200/3) = 66, and the last row is forced to 100 in case rounding
                ' leaves it short.
                For i As Integer = 0 To dgwFull.Rows.Count - 1
                    ld.display = "Processing receipt " & i + 1 & " of " & dgwFull.Rows.Count
                    Dim c As Integer = Math.Floor((i + 1) * 100 / dgwFull.Rows.Count)
                    If dgwFull.Rows.Count = i + 1 Then
                        c = 100
                    End If
                    ld.ValueProgBetween1to100 = c
                    Dim customerCode As Object = dgwFull.Item("CODE", i).Value
                    ' An empty key from FindKeyByRef means the customer code is unknown. A row
                    ' still proceeds when its own CODE is empty, and then the header uses the
                    ' default debit account and default company from WELSALIXAdmin3x instead of
                    ' the grid's values.
                    Dim QueryCustomer As Object = cus.FindKeyByRef("CODE", customerCode).ToString
                    If QueryCustomer <> "" Or dgwFull.Item("CODE", i).Value = "" Then
                        ' blnUpdate is set to True by any line that cannot be posted. When it is
                        ' True the whole document is discarded rather than saved.
                        Dim blnUpdate As Boolean = False
                        bizApp.[New]()
                        MainDataSet.FindField("DOCKEY").value = dgwFull.Item("DOCKEY", i).Value
                        MainDataSet.FindField("DOCNO").value = "<<New>>"
                        MainDataSet.FindField("DOCNOEX").value = dgwFull.Item("DOCNOEX", i).Value
                        MainDataSet.FindField("DOCDATE").value = dgwFull.Item("DOCDATE", i).Value
                        MainDataSet.FindField("POSTDATE").value = dgwFull.Item("POSTDATE", i).Value
                        If QueryCustomer <> "" Then
                            MainDataSet.FindField("CODE").value = dgwFull.Item("CODE", i).Value
                            MainDataSet.FindField("COMPANYNAME").value = dgwFull.Item("COMPANYNAME", i).Value
                        Else
                            MainDataSet.FindField("CODE").value = WELSALIXAdmin3x.varSQLAccDefaultGLDebit
                            MainDataSet.FindField("COMPANYNAME").value = WELSALIXAdmin3x.varSQLAccDefaultCompany
                        End If
                        MainDataSet.FindField("AREA").value = "----"
                        MainDataSet.FindField("AGENT").value = "----"
                        MainDataSet.FindField("PROJECT").value = "----"
                        MainDataSet.FindField("TERMS").value = dgwFull.Item("TERMS", i).Value
                        MainDataSet.FindField("CURRENCYCODE").value = dgwFull.Item("CurrencyCode", i).Value
                        ' The header currency rate is fixed at "1", while the detail amounts below
                        ' are still scaled by the POS currencyRate.
                        MainDataSet.FindField("CURRENCYRATE").value = "1"
                        MainDataSet.FindField("DESCRIPTION").value = dgwFull.Item("DESCRIPTION", i).Value
                        MainDataSet.FindField("CANCELLED").value = dgwFull.Item("CANCELLED", i).Value
                        MainDataSet.FindField("DOCAMT").value = dgwFull.Item("DOCAMT", i).Value
                        MainDataSet.FindField("LOCALDOCAMT").value = dgwFull.Item("DOCAMT", i).Value
                        MainDataSet.FindField("D_AMOUNT").value = dgwFull.Item("D_AMOUNT", i).Value
                        MainDataSet.FindField("BRANCHNAME").value = "BILLING"
                        MainDataSet.FindField("TRANSFERABLE").value = dgwFull.Item("TRANSFERABLE", i).Value
                        MainDataSet.FindField("UPDATECOUNT").value = dgwFull.Item("UPDATECOUNT", i).Value
                        MainDataSet.FindField("PRINTCOUNT").value = dgwFull.Item("PRINTCOUNT", i).Value
                        MainDataSet.FindField("CHANGED").value = dgwFull.Item("CHANGED", i).Value
                        MainDataSet.FindField("TAXDATE").value = dgwFull.Item("TAXDATE", i).Value
                        MainDataSet.FindField("SHIPPER").value = "----"
                        ' Each grid row opens its own connection from getCmd, and the connection
                        ' is closed once this row's reader is done.
                        Dim sql As SqlCommand = getCmd()
                        sql.Connection.Open()
                        ' Grouping by posdetailuuid returns one row per POS detail line. The max()
                        ' calls only pick that line's values from the joined tables, while
                        ' quantities and distributed amounts are summed. The coalesce calls turn
                        ' missing unit, GL and tax data into empty strings. Only lines of the
                        ' given posuuid are returned whose transaction date lies in the picker
                        ' range and whose post date is null or falls before year 2010.
                        sql.CommandText = "SELECT max(pos.transno) as transno, max(pos.transdate) AS transdate,max(pos.post_date) as postdate " &
                         ",max(pos.currency) as currency	,max(pos.currencyRate) AS currencyRate " &
                         ",max(posdtl.itemuuid) as itemuuid " &
                         ",max(posdtl.itemcode) as itemcode ,max(posdtl.price) as price " &
                         ",sum(posdtl.itemqty) as itemqty ,max(posdtl.discount) as discount " &
                         ",max(posdtl.itemid_drink) as itemid_drink, max(posdtlext.tax_type) as tax_type" &
                         ",max(posdtlext.tax_amount) as tax_amount " &
                         ",coalesce(sum(posdtl.distri_extra_disc), 0) as distri_extra_disc " &
                         ",coalesce(sum(posdtl.distri_srvc_charge), 0) as distri_srvc_charge " &
                         ",coalesce(sum(posdtl.distri_tax), 0) as distri_tax " &
                         ",max(posdtlext.tax_code) as taxcodeuuid " &
                         ",coalesce(max(unit.unitname),'') as unitname " &
                         ",COALESCE(max(i.salesgl),'') as salesgl " &
                         ",COALESCE(max(g.GLacc),'') as GLacc " &
                         ",COALESCE(max(g.accdesc),'') as accdesc " &
                         ",coalesce(max(taxcode.taxcode), '') as taxcode, coalesce(max(c.glaccuuid), '') as glaccuuid, max(posdtl.posuuid) as posuuid " &
                     "FROM posdetail posdtl " &
                         "LEFT JOIN pos ON posdtl.posuuid=pos.posuuid " &
                         "LEFT JOIN pos_detail_ext posdtlext ON posdtl.posdetailuuid = posdtlext.posdtluuid " &
                         "LEFT JOIN unit ON posdtl.unituuid = unit.unituuid " &
                         "INNER JOIN inventoryitem i ON posdtl.itemuuid = i.itemuuid " &
                         "LEFT JOIN glacc g ON i.salesgl = g.glaccuuid " &
                         "Left Join taxcode On posdtlext.tax_code = taxcode.taxcodeuuid " &
                         "left join customer c on c.customeruuid = pos.customeruuid " &
                     "where pos.transdate>=@dateFr" & _
                     " and pos.transdate<=@dateTo " & _
                     "and (pos.post_date is null or datepart(year, pos.post_date) < 2010) and pos.posuuid = @posuuid " & _
                     "group by posdtl.posdetailuuid;"
                        sql.Parameters.Clear()
                        ' The bounds are sent as text with fixed times, so the whole of the end
                        ' day is included. For example, a range from 1 to 3 matches 1 00:00:00
                        ' through 3 23:59:59.
                        sql.Parameters.AddWithValue("@dateFr", dtpDateFr.Value.ToString("yyyy-MM-dd 00:00:00"))
                        sql.Parameters.AddWithValue("@dateTo", dtpDateTo.Value.ToString("yyyy-MM-dd 23:59:59"))
                        sql.Parameters.AddWithValue("@posuuid", dgwFull.Item("posuuid", i).Value)
                        Dim rd As SqlDataReader = sql.ExecuteReader
                        Dim postedIds() As String = Nothing
                        ' enum1 counts reader rows and is the source of the negative detail keys
                        ' below.
                        Dim enum1 As Integer = 0
                        While rd.Read
                            Dim taxincl As Integer
                            ' Any tax type text containing "Inclusive" marks the line as
                            ' tax-inclusive (1); anything else, including an empty value, counts
                            ' as exclusive (0).
                            If rd.Item("tax_type").ToString.Contains("Inclusive") Then
                                taxincl = 1
                            Else
                                taxincl = 0
                            End If
                            Dim transdate As Date = rd.Item("transdate")
                            Dim dtlkey As String = "-1"
                            Dim dockey As String = "-1"
                            Dim location1 As String = ""
                            Dim seq As String = rd.Item("itemid_drink")
                            Dim item As String = ""
                            Dim itemcode As String = rd.Item("itemcode")
                            Dim itemcodeBarcode As String = ""
                            Dim itemdesc As String = ""
                            Dim desc As String = rd.Item("itemcode")
                            Dim desc2 As String = ""
                            Dim desc3 As String = ""
                            Dim qty As String = rd.Item("itemqty")
                            Dim suom As String = rd.Item("unitname")
                            Dim rate As String = rd.Item("currencyRate")
                            Dim sqty As String = (Val(qty) * Val(rate)).ToString
                            Dim bqty As String = ""
                            ' The distributed service charge is spread per unit and added to the
                            ' price only for tax-exclusive lines. For example, price 10, service
                            ' charge 3 and qty 2 on an exclusive line give 10 + 3/2 = 11.5, while
                            ' an inclusive line keeps 10.
                            Dim unitprice As String = Val(rd.Item("price")) + Val(If(taxincl = 1, 0, Val(rd.Item("distri_srvc_charge").ToString) / qty))
                            Dim deliverydate As String = ""
                            ' The line discount and the distributed extra discount are added
                            ' together, and the sum is taken off the line total in amt.
                            Dim discount As String = rd.Item("discount") + rd.Item("distri_extra_disc")
                            Dim tax As String = rd.Item("taxcode")
                            Dim localtaxamt As String = rd.Item("distri_tax")
                            Dim taxamt As String = (Val(localtaxamt) * Val(rate)).ToString
                            Dim taxinclusive As String = taxincl
                            ' amt is qty times unitprice less the discount. Continuing the
                            ' example, with a discount of 1 the result is 2 * 11.5 - 1 = 22.
                            Dim amt As String = ((Val(qty) * Val(unitprice)) - Val(discount)).ToString
                            Dim localamt As String = (Val(amt) * Val(rate)).ToString
                            ' When the item has no sales GL account, the default credit account
                            ' from WELSALIXAdmin3x is used instead.
                            Dim acct As String = If(rd.Item("GLacc").ToString <> "", rd.Item("GLacc").ToString, WELSALIXAdmin3x.varSQLAccDefaultGLCredit)
                            Dim printable As String = "T"
                            Dim batch As String = ""
                            Dim project As String = ""
                            Dim location As String = ""
                            Dim transferable As String = "T"
                            Dim recqty As String = ""
                            Dim balqty As String = ""
                            Dim changed As String = "F"
                            Dim initialPurchasecost As String = ""
                            Dim id As String = rd.Item("posuuid").ToString
                            Dim stockCode As Object = itemcode
                            Dim QueryStock As Object = stock.FindKeyByRef("CODE", stockCode).ToString
                            Dim accCode As Object = acct
                            Dim QueryAcc As Object = acc.FindKeyByRef("CODE", accCode).ToString
                            ' A line is appended only when both the stock item and the GL account
                            ' resolve to a key. Otherwise the reason is recorded and the document
                            ' is marked to be discarded.
                            If QueryStock <> "" And QueryAcc <> "" Then
                                cdsDocDetail.Append()
                                ' Detail keys are negative and count down in reader order: the
                                ' first row gets -1, the second -2, and so on. DOCKEY is fixed at
                                ' "-1".
                                cdsDocDetail.FindField("DTLKEY").value = ((enum1 + 1) * -1).ToString
                                cdsDocDetail.FindField("DOCKEY").value = dockey
                                cdsDocDetail.FindField("SEQ").value = seq
                                cdsDocDetail.FindField("ITEMCODE").value = itemcode
                                cdsDocDetail.FindField("LOCATION").value = "----"
                                cdsDocDetail.FindField("PROJECT").value = "----"
                                cdsDocDetail.FindField("DESCRIPTION").value = desc
                                cdsDocDetail.FindField("DESCRIPTION2").value = desc2
                                cdsDocDetail.FindField("QTY").value = qty
                                cdsDocDetail.FindField("RATE").value = "1"
                                cdsDocDetail.FindField("SQTY").value = "1"
                                cdsDocDetail.FindField("SUOMQTY").value = "0"
                                cdsDocDetail.FindField("UNITPRICE").value = unitprice
                                cdsDocDetail.FindField("DELIVERYDATE").value = transdate
                                ' Assigning an unknown tax code raises an exception. That
                                ' exception marks the document as failed, records which tax code
                                ' and item were rejected, and skips to the next reader row without
                                ' posting this detail record.
                                Try
                                    cdsDocDetail.FindField("TAX").value = tax
                                Catch ex As Exception
                                    blnUpdate = True
                                    arrayAdd(errString, "Export For Customer '" & dgwFull.Item("COMPANYNAME", i).Value & "' Failed. Tax Code '" & tax & "' For Item '" & itemcode & "' Not Found." & "")
                                    Continue While
                                End Try
                                cdsDocDetail.FindField("TAXINCLUSIVE").value = taxinclusive
                                ' LOCALTAXAMT and TAXAMT both take the distributed tax rounded to
                                ' two decimals, whereas AMOUNT, LOCALAMOUNT and TAXABLEAMT all
                                ' take amt.
                                cdsDocDetail.FindField("LOCALTAXAMT").value = Val(localtaxamt).ToString("0.00")
                                cdsDocDetail.FindField("AMOUNT").value = amt
                                cdsDocDetail.FindField("TAXAMT").value = Val(localtaxamt).ToString("0.00")
                                cdsDocDetail.FindField("LOCALAMOUNT").value = amt
                                cdsDocDetail.FindField("TAXABLEAMT").value = amt
                                cdsDocDetail.FindField("ACCOUNT").value = acct
                                cdsDocDetail.FindField("PRINTABLE").value = printable
                                cdsDocDetail.FindField("TRANSFERABLE").value = transferable
                                cdsDocDetail.FindField("CHANGED").value = changed
                                cdsDocDetail.FindField("BATCH").value = ""
                                cdsDocDetail.FindField("INITIALPURCHASECOST").value = "0.00"
                                cdsDocDetail.Post()
                                ' The POS id is added once for every detail line posted, so a sale
                                ' with several lines adds the same id several times.
                                arrayAdd(postedIds, id)
                            Else
                                blnUpdate = True
                                If QueryStock = "" Then
                                    arrayAdd(errString, "Export For Customer '" & dgwFull.Item("COMPANYNAME", i).Value & "' Failed. Item '" & itemcode & "' Not Found." & "")
                                End If
                                If QueryAcc = "" Then
                                    arrayAdd(errString, "Export For Customer '" & dgwFull.Item("COMPANYNAME", i).Value & "' Failed. GL Account '" & acct & "' Not Found." & "")
                                End If

                            End If
                            enum1 = enum1 + 1
                        End While
                        ' Closing the reader before the connection lets the next grid row open a
                        ' fresh connection through getCmd.
                        rd.Close()
                        sql.Connection.Close()
                        ' The document is saved only if no line failed, and updatePosted runs only
                        ' after a successful Save. If Save throws, the document is closed and the
                        ' exception text joins the error list.
                        If blnUpdate = False Then
                            Try
                                bizApp.Save()
                                updatePosted(postedIds)
                            Catch ex As Exception
                                bizApp.close()
                                arrayAdd(errString, ex.Message)
                            End Try
                        Else
                            ' Closing without saving drops the header and any detail lines already
                            ' posted for this grid row.
                            bizApp.close()
                        End If
                    Else
                        ' Rows whose customer code is set but unknown to the accounting system are
                        ' skipped without calling bizApp.[New].
                        arrayAdd(errString, "Export For Customer '" & dgwFull.Item("COMPANYNAME", i).Value & "' Failed. Customer Not Found." & "")
                    End If
                Next
                ld.running = False
                Dim Msg As String = ""
                ' errString stays Nothing when no error was collected, so the final message then
                ' reads only "Operation Completed.".
                If errString IsNot Nothing Then
                    Msg = vbNewLine & "The following errors were encountered: " & vbNewLine
                    For Each errStringItem As String In errString
                        Msg = Msg & errStringItem & vbNewLine
                    Next
                End If
                ' The invoice object is closed once after all rows are done, and the references
                ' are then cleared.
                bizApp.close()
                bizApp = Nothing
                session = Nothing
                MsgBox("Operation Completed." & Msg, vbInformation)
            End If
        End If
    End Sub

End Class
