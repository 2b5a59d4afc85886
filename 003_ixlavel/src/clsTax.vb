' Computes point-of-sale receipt and invoice figures: item counts read from the database, per-line
' and whole-bill tax, pre-tax bases, service charges, discounts, and display strings for tax and
' service rates. The three database methods each get a command from the dbComm field, open its
' connection, run one parameterised query and close it. The arithmetic methods work on arrays of
' the nested itemdetail structure, and three of the array totals loop over the lines and delegate
' to per-item functions. Extra discount and service charge are spread over lines in proportion to
' each line's share of the bill gross, so callers pass that gross alongside them;
' getGrandTotalBeforeExtraDiscount can supply it. Rounding and output formats follow the decimal
' count given to the constructor, through setDecimal.
Imports System.Data.SqlClient

Public Class clsTax

    ''' <summary>
    ''' Supplies the SqlCommand objects for the database methods; each method opens the command's
    ''' connection itself and closes it after reading.
    ''' </summary>
    Dim db As dbComm
    ''' <summary>
    ''' Helper whose tax_before, tax_after and srvc_add results drive the per-item tax and service
    ''' calculations; the constructor creates it.
    ''' </summary>
    Dim string_func_cls As String_func
    ''' <summary>
    ''' Decimal places used by every Math.Round in this class and by setDecimal's pattern;
    ''' Math.Round only accepts 0 to 15, so values outside that range make the rounding methods
    ''' throw.
    ''' </summary>
    Dim varDecimalAllowed As Integer

    'get pos item count
    Public Function getItemCountInPOSDetail(posuuid As String, Optional dummy_str As String = "") As Integer
        Dim cmd As SqlCommand
        cmd = db.getCmd()
        cmd.Connection.Open()
        ' Counts matching posdetail rows, leaving out rows whose setid is 1. The left joins filter
        ' nothing, but a joined table holding several rows for one key would repeat that detail
        ' row in the count. dummy_str is appended inside the brackets with any ] doubled, so it
        ' can only extend the bracketed table name.
        cmd.CommandText = "Select count(posdetail.itemuuid) as itemcount " & _
            "From [posdetail" & If(dummy_str, "").Replace("]", "]]") & "] as posdetail " & _
            "Left Join inventoryitem i On posdetail.itemuuid = i.itemuuid " & _
            "Left Join unit u On posdetail.unituuid = u.unituuid " & _
            "Left Join itemcategory c On i.categoryuuid = c.categoryuuid " & _
            "Left Join pos_detail_ext ext On posdetail.posdetailuuid = ext.posdtluuid " & _
            "Where posdetail.posuuid in (@posuuid) " & _
            "and (posdetail.setid!=1 or posdetail.setid is null)"
        cmd.Parameters.AddWithValue("@posuuid", If(posuuid, ""))


        ' ExecuteScalar returns an Object that is converted implicitly to Integer; COUNT yields a
        ' row even when nothing matches, so the value is a number.
        Dim itemCount As Integer = cmd.ExecuteScalar
        cmd.Connection.Close()
        ' A count of exactly 1 is returned unchanged and any other count is reduced by one, so 3
        ' rows give 2 and 0 rows give -1.
        If itemCount = 1 Then
            Return itemCount
        Else
            Return itemCount - 1
        End If

    End Function

    'get invoice item count
    Public Function getItemCountInInvoiceDetail(invoiceuuid As String, Optional dummy_str As String = "") As Integer
        Dim cmd As SqlCommand
        Dim posCount As Integer

        cmd = db.getCmd()
        cmd.Connection.Open()
        ' Counts only top-level invoice lines, where the parent is null or empty, that are not
        ' flagged offline '3'.
        cmd.CommandText = "Select count(invdtluuid) " & _
            "From invoicedetail where invoiceuuid=@invoiceuuid and (invoicedetail_parentuuid is null or invoicedetail_parentuuid ='') and (offline is null or offline != '3');"
        cmd.Parameters.AddWithValue("@invoiceuuid", If(invoiceuuid, ""))
        posCount = cmd.ExecuteScalar()
        cmd.Connection.Close()
        ' Unlike the POS count there is no special case for 1, so one line gives 0 and no lines
        ' give -1.
        Return posCount - 1
    End Function

    'get total amount per item  (unit price*qty)
    Public Function getItemSubTotal_withTax_andDiscount(ByVal tax As String, ByVal unitPrice As Double, ByVal qty As Double, ByVal discount_percentage As Double) As Double
        Dim val_taxed As Double


        ' A zero or negative percentage is ignored rather than applied as a surcharge.
        If discount_percentage > 0 Then
            ' Format rounds to setDecimal's pattern and the resulting text converts back to
            ' Double. For example, 10 × 3 at 10% off gives 27, which passes through "27.00" on the
            ' way.
            val_taxed = Format((unitPrice * qty * (1 - discount_percentage / 100)), setDecimal())
        Else
            val_taxed = Format((unitPrice * qty), setDecimal())
        End If

        Return val_taxed
    End Function


    'get total amount per item excluding tax (unit price*qty - item discount)
    Public Function getTotalItemExcludeTax(ByVal itemdtl As itemdetail(), ByVal sType As String, ByVal sAmount As Double) As String
        ' Sums each line's tax-exclusive net and returns it formatted with setDecimal. sType and
        ' sAmount apply to each inclusive-taxed line separately: a percentage divides each such
        ' line by 1 + sAmount/100, and any other sType subtracts the whole sAmount from each one.
        Dim val_excl_tax As Double
        Dim grand_total As Double = 0
        val_excl_tax = 0

        For Each c In itemdtl
            Dim temp_val_tax As Double = 0
            Dim temp_tax As String = ""
            Dim tempexcltax As Double = 0

            ' Exclusive percentage, Amount and unrecognised tax types all take the same path,
            ' gross minus the line's absolute discount, because the tax is not inside the price.
            If c.tax_type = "Percentage" Then
                temp_val_tax = c.unitPrice * c.qty - c.discount
                tempexcltax = Math.Round(temp_val_tax, varDecimalAllowed, MidpointRounding.AwayFromZero)
            ElseIf (c.tax_type = "Inclusive Percentage" Or c.tax_type = "Inclusive Percent") Then
                ' The rate comes from c.tax with % removed, so c.tax must not be Nothing here. For
                ' example, price 10.60, qty 1, tax "6%" and no discount give 10.60/1.06 = 10. With
                ' sType Percentage and sAmount 10 that becomes 10/1.1, rounded to 9.09 at two
                ' decimals.
                temp_val_tax = (c.unitPrice * c.qty / (1 + (Val(c.tax.Replace("%", "")) / 100))) - c.discount
                If sType = "Percentage" Then
                    tempexcltax = Math.Round(temp_val_tax, varDecimalAllowed, MidpointRounding.AwayFromZero) / (1 + (sAmount / 100))
                Else
                    tempexcltax = Math.Round(temp_val_tax, varDecimalAllowed, MidpointRounding.AwayFromZero) - sAmount
                End If
            ElseIf c.tax_type = "Inclusive Amount" Then
                ' The inclusive amount is taken once per line, not per unit: 2 × 5.00 with tax
                ' "1.00" and no discount gives 9.00 before sType handling.
                temp_val_tax = (c.unitPrice * c.qty) - Val(c.tax.Replace("%", "")) - c.discount
                If sType = "Percentage" Then
                    tempexcltax = Math.Round(temp_val_tax, varDecimalAllowed, MidpointRounding.AwayFromZero) / (1 + (sAmount / 100))
                Else
                    tempexcltax = Math.Round(temp_val_tax, varDecimalAllowed, MidpointRounding.AwayFromZero) - sAmount
                End If
            ElseIf c.tax_type = "Amount" Then
                temp_val_tax = (c.unitPrice * c.qty) - c.discount
                tempexcltax = Math.Round(temp_val_tax, varDecimalAllowed, MidpointRounding.AwayFromZero)
            Else
                temp_val_tax = (c.unitPrice * c.qty) - c.discount
                tempexcltax = Math.Round(temp_val_tax, varDecimalAllowed, MidpointRounding.AwayFromZero)
            End If

            ' Each line is rounded a second time before adding, which matters for the inclusive
            ' branches because their division or subtraction happens after the first rounding.
            val_excl_tax = val_excl_tax + Math.Round(tempexcltax, varDecimalAllowed, MidpointRounding.AwayFromZero)
        Next


        Return val_excl_tax.ToString(setDecimal())
    End Function

    'get value taxed without discount
    Public Function getValueTaxed(ByVal price As Double, ByVal taxtype As String, ByVal taxAmt As String)
        ' Returns the tax portion of one price, without discount. Exclusive percentage gives price
        ' × rate/100. Inclusive percentage extracts price − price/(1 + rate/100), so 106 at 6
        ' gives 6. Both amount types return the amount itself, and any other type returns 0. No
        ' return type is declared, so callers receive an Object.
        Dim val_taxed As Double = 0
        Dim tax_str As String = ""

        If taxtype = "Percentage" Then
            tax_str = taxAmt & "%"
            ' Val reads the leading number of taxAmt, so text with no leading number counts as a
            ' zero rate.
            val_taxed = (price * Val(taxAmt)) / 100
        ElseIf taxtype = "Inclusive Percentage" Or taxtype = "Inclusive Percent" Then
            tax_str = taxAmt & "% incl"
            val_taxed = price - (price / (1 + Val(taxAmt) / 100))
        ElseIf taxtype = "Inclusive Amount" Then
            tax_str = taxAmt & " incl"
            val_taxed = Val(taxAmt)
        ElseIf taxtype = "Amount" Then
            tax_str = taxAmt
            val_taxed = Val(taxAmt)
        End If

        Return val_taxed
    End Function

    'get value before tax
    Public Function getValueBeforeTax(ByVal price As Double, ByVal taxtype As String, ByVal taxAmt As String) As Double
        ' Returns the pre-tax base. Exclusive types leave the price unchanged. Inclusive
        ' percentage divides the tax out, with % stripped here, so 106 at "6%" gives 100.
        ' Inclusive amount subtracts the amount. An unrecognised type returns 0 rather than the
        ' price.
        Dim val_taxed As Double = 0
        Dim tax_str As String = ""

        If taxtype = "Percentage" Then
            tax_str = taxAmt & "%"
            val_taxed = price
        ElseIf taxtype = "Inclusive Percentage" Or taxtype = "Inclusive Percent" Then
            tax_str = taxAmt & "% incl"
            val_taxed = price / (1 + Val(taxAmt.Replace("%", "")) / 100)
        ElseIf taxtype = "Inclusive Amount" Then
            tax_str = taxAmt & " incl"
            val_taxed = price - Val(taxAmt)
        ElseIf taxtype = "Amount" Then
            tax_str = taxAmt
            val_taxed = price
        End If

        Return val_taxed
    End Function


    'get tax description string for tax heading on receipt
    Public Function getTaxDescString(ByVal itemdtl As itemdetail())
        ' Returns the tax_type shared by every line that carries a tax, "Mixed Tax" once two types
        ' differ, or an empty string when no line has a tax. VB string comparison treats Nothing
        ' and "" alike, so lines with an empty tax are skipped as well. Once set, "Mixed Tax" is
        ' never replaced.
        Dim tax_str As String = ""

        For Each c In itemdtl
            If c.tax <> Nothing Then
                If tax_str = "" Then
                    tax_str = c.tax_type 'Tax Record Name
                ElseIf tax_str <> c.tax_type Then
                    tax_str = "Mixed Tax"
                End If
            End If
        Next

        Return tax_str
    End Function

    'service charge string
    Function getServiceChargeString(ByVal srvctype As String, ByVal srvcAmt As String) As String
        ' Percentages, including "Incl Percent", gain a % sign, amounts are shown as given, and
        ' any other type shows "0.00".
        Dim returnStr As String = "0.00"

        If srvctype = "Percentage" Or srvctype = "Incl Percent" Then
            returnStr = srvcAmt & "%"
        ElseIf srvctype = "Amount" Then
            returnStr = srvcAmt
        End If
        Return returnStr
    End Function


    'tax range
    Function getTaxChargeString(ByVal taxtype As String, ByVal taxAmt As String) As String
        ' Inclusive kinds gain "incl", so "6" with Inclusive Percentage reads "6% incl", which is
        ' the form the per-item methods parse from itemdetail.tax. Unknown types show "0.00".
        Dim returnStr As String = "0.00"

        If taxtype = "Percentage" Then
            returnStr = taxAmt & "%"
        ElseIf taxtype = "Inclusive Percentage" Or taxtype = "Inclusive Percent" Then
            returnStr = taxAmt & "% incl"
        ElseIf taxtype = "Inclusive Amount" Then
            returnStr = taxAmt & " incl"
        ElseIf taxtype = "Amount" Then
            returnStr = taxAmt
        End If
        Return returnStr
    End Function

    'total tax
    Function getTotalValueTaxed(ByVal itemdtls As itemdetail(), ByVal grandtotal_beforeExtraDiscount As Double, ByVal extraDisc As Double, ByVal serviceCharge As Double, ByVal overAllTax As Double) As Double
        ' Total tax over the bill. Zero-quantity lines are skipped because the per-item overload
        ' divides by qty; negative quantities are still included.
        Dim temp As Double = 0
        Dim value_taxed As Double = 0

        For Each c In itemdtls

            If c.qty <> 0 Then
                temp = temp + getTotalValueTaxed(c, grandtotal_beforeExtraDiscount, extraDisc, serviceCharge, overAllTax)
            End If


        Next

        Return temp
    End Function

    'total taxed (inclusive tax and service)
    Function getTotalValueInclusiveTaxAndSrvc(ByVal itemdtls As itemdetail(), ByVal grandtotal_beforeExtraDiscount As Double, ByVal extraDisc As Double, ByRef serviceCharge As Double, srvcAmt As String, varSrvcType As String) As Double
        ' Sums each line's tax-exclusive value including its service charge. The ByRef
        ' serviceCharge accumulates each line's service on top of whatever the caller passed in,
        ' so pass 0 to get the bill's service total.
        Dim temp As Double = 0
        Dim value_taxed As Double = 0
        Dim tempsrvc As Double = 0

        For Each c In itemdtls

            If c.qty <> 0 Then
                temp = temp + getValueInclusiveTaxAndSrvc(c, grandtotal_beforeExtraDiscount, extraDisc, tempsrvc, srvcAmt, varSrvcType)
                ' tempsrvc is reassigned by each per-item call, so only the current line's service
                ' is added.
                serviceCharge = serviceCharge + tempsrvc
            End If


        Next

        Return temp
    End Function

    'total taxed
    Function getTotalValueIncludingTaxed(ByVal itemdtls As itemdetail(), ByVal grandtotal_beforeExtraDiscount As Double, ByVal extraDisc As Double, ByVal serviceCharge As Double) As Double
        ' Only positive quantities are included here, so lines with a negative qty are left out,
        ' unlike in getTotalValueTaxed.
        Dim temp As Double = 0
        Dim value_taxed As Double = 0

        For Each c In itemdtls

            If c.qty > 0 Then
                value_taxed = value_taxed + getTotalValueIncludingTaxed(c, grandtotal_beforeExtraDiscount, extraDisc, serviceCharge)
            End If


        Next

        Return value_taxed
    End Function


    ''' <summary>
    ''' Picks the format pattern for the configured decimals: 1 to 4 give that many places, and any
    ''' other value, including 0, gives five.
    ''' </summary>
    Function setDecimal() As String
        If varDecimalAllowed = 1 Then
            Return "0.0"
        ElseIf varDecimalAllowed = 2 Then
            Return "0.00"
        ElseIf varDecimalAllowed = 3 Then
            Return "0.000"
        ElseIf varDecimalAllowed = 4 Then
            Return "0.0000"
        Else
            Return "0.00000"
        End If
    End Function

    'running from 1 to n
    Public Function getGrandTotalBeforeExtraDiscount(ByVal itemdtl As itemdetail()) As String
        Dim grandtotal_beforeextradiscount As Double = 0

        For Each c In itemdtl
            ' The running total is rounded after each line and passes through a string on its way
            ' back to Double. At two decimals, 3 × 1.10 then 1 × 2.50 gives 3.30, then 5.80,
            ' returned as "5.80".
            grandtotal_beforeextradiscount = Math.Round(Val(grandtotal_beforeextradiscount) + (c.qty * c.unitPrice), varDecimalAllowed, MidpointRounding.AwayFromZero).ToString
        Next
        Return Math.Round(grandtotal_beforeextradiscount, varDecimalAllowed, MidpointRounding.AwayFromZero).ToString(setDecimal())
    End Function

    'running from 1 to n
    Public Function getTotalItemDiscount(ByVal itemdtl As itemdetail()) As Double
        Dim grandtotal_beforeextradiscount As Double = 0
        Dim itemdiscount As Double = 0

        For Each c In itemdtl
            grandtotal_beforeextradiscount = Math.Round(Val(grandtotal_beforeextradiscount) + (c.qty * c.unitPrice), varDecimalAllowed, MidpointRounding.AwayFromZero).ToString
            ' Adds each line's percentage discount without rounding, so 2 × 50.00 at 10% adds 10.
            itemdiscount = ((c.unitPrice * c.qty) * (c.discount_percentage / 100)) + itemdiscount

        Next
        Return itemdiscount
    End Function


    ''' <summary>
    ''' Computes the same gross total as getGrandTotalBeforeExtraDiscount but skips zero-quantity
    ''' lines, and returns it formatted with setDecimal.
    ''' </summary>
    Public Function getTotalItem(ByVal itemdtl As itemdetail()) As String
        Dim grandtotal_beforeextradiscount As Double = 0
        Dim itemdiscount As Double = 0

        For Each c In itemdtl
            If c.qty <> 0 Then
                grandtotal_beforeextradiscount = Math.Round(Val(grandtotal_beforeextradiscount) + (c.qty * c.unitPrice), varDecimalAllowed, MidpointRounding.AwayFromZero).ToString
                itemdiscount = ((c.unitPrice * c.qty) * (c.discount_percentage / 100)) + itemdiscount
            End If
        Next
        Return Math.Round(grandtotal_beforeextradiscount, varDecimalAllowed, MidpointRounding.AwayFromZero).ToString(setDecimal())
    End Function


    ''' <summary>
    ''' Returns one line's tax-exclusive total after spreading the bill's extra discount and service
    ''' charge over it by share of gross. itemdetail is a structure passed ByVal, so changes to
    ''' unitPrice and tax stay local. Example: unit price 10, qty 2, bill gross 100, extra discount
    ''' 10 and service 5 give a discount share of 2 and a service share of 1. The unit price becomes
    ''' 10 − 1 + 0.5 = 9.5, so an exclusive-tax line returns 19.
    ''' </summary>
    Function getTotalValueIncludingTaxed(ByVal itemdtl As itemdetail, ByVal grandtotal_beforeExtraDiscount As Double, ByVal extraDisc As Double, ByVal serviceCharge As Double) As Double
        Dim value_tax As Double = 0
        Dim value_taxed As Double = 0
        Dim value_taxed_ori As Double = 0
        Dim extraDisc_val As Double = 0
        Dim serviceCharge_val As Double = 0

        Dim srvcValTaxed As Double = 0

        Dim temptaxvalexcl As Double = 0

        Dim tempvar As Boolean
        Dim temptax As Double
        Dim tempString As String

        ' A Nothing or empty tax becomes "0", which makes the rate zero and sends the line to the
        ' untaxed branch.
        If itemdtl.tax = Nothing Then
            itemdtl.tax = 0
        End If
        value_taxed_ori = itemdtl.unitPrice
        value_taxed = itemdtl.unitPrice
        If itemdtl.tax = Nothing Then
            Return 0
        End If


        ' A zero bill gross is replaced by 1 to avoid division by zero; the shares then equal
        ' extraDisc and serviceCharge multiplied by the line gross.
        If (grandtotal_beforeExtraDiscount = 0) Then
            grandtotal_beforeExtraDiscount = 1
        End If

        extraDisc_val = extraDisc * (itemdtl.unitPrice * itemdtl.qty) / grandtotal_beforeExtraDiscount
        serviceCharge_val = (serviceCharge * (itemdtl.unitPrice * itemdtl.qty) / grandtotal_beforeExtraDiscount)

        'For Percentage Tax - service charge need to add extrct afterr taxed
        'discount must extrct first before taxed
        'for amount tax it will be variable charges

        'deduct discount before taxing
        srvcValTaxed = 0 'initial value (modify srvc) added srvc value before tax

        ' The shares are per line, so they are divided by qty to get per-unit amounts; qty must be
        ' nonzero, and the array overload passes only positive quantities.
        itemdtl.unitPrice = itemdtl.unitPrice - srvcValTaxed - extraDisc_val / itemdtl.qty + (serviceCharge_val / itemdtl.qty)

        tempvar = itemdtl.tax.Contains("incl")
        ' Both "%" and "incl" are removed before Val, so "6% incl" gives a rate of 6.
        tempString = itemdtl.tax.Replace("%", "")
        tempString = tempString.Replace("incl", "")
        temptax = Val(tempString)
        If temptax > 0 And itemdtl.tax.Contains("incl") Then
            ' For inclusive tax the result is the tax_before value of the adjusted unit price, cut
            ' to two decimals through ToString("0.00"), times qty. Exclusive and zero rates return
            ' the adjusted unit price times qty.
            value_taxed_ori = string_func_cls.tax_before(itemdtl.unitPrice, itemdtl.tax)
            value_taxed_ori = Val((value_taxed_ori.ToString("0.00")))
            value_tax = value_tax + ((itemdtl.unitPrice - value_taxed_ori) * itemdtl.qty)
            temptaxvalexcl = temptaxvalexcl + (value_taxed_ori * itemdtl.qty)
        ElseIf temptax > 0 Then
            value_taxed = string_func_cls.tax_after(itemdtl.unitPrice, itemdtl.tax)
            value_tax = value_tax + ((value_taxed - itemdtl.unitPrice) * itemdtl.qty)
            temptaxvalexcl = temptaxvalexcl + (itemdtl.unitPrice * itemdtl.qty)
        Else
            temptaxvalexcl = temptaxvalexcl + (itemdtl.unitPrice * itemdtl.qty)

        End If


        Return temptaxvalexcl

    End Function

    'get taxed value per item (inclusive srvc and tax)
    Function getValueInclusiveTaxAndSrvc(ByVal itemdtl As itemdetail, ByVal grandtotal_beforeExtraDiscount As Double, ByVal extraDisc As Double, ByRef serviceCharge As Double, srvcAmt As String, varSrvcType As String) As Double
        ' Returns one line's tax-exclusive value including service, and sets the ByRef
        ' serviceCharge to that line's service amount. The extra discount is spread by share as in
        ' getTotalValueIncludingTaxed, but service is derived from srvcAmt rather than shared out.
        ' srvcAmt is read as a percentage in every branch; varSrvcType only decides whether the
        ' zero-rate inclusive case extracts service from the price.
        Dim value_tax As Double = 0
        Dim value_taxed As Double = 0
        Dim value_taxed_ori As Double = 0
        Dim extraDisc_val As Double = 0
        Dim serviceCharge_val As Double = 0

        Dim srvcValTaxed As Double = 0

        Dim temptaxvalexcl As Double = 0

        Dim tempvar As Boolean
        Dim temptax As Double
        Dim tempString As String
        Dim temppercent As String

        ' A Nothing or empty tax becomes "0", which routes the line to one of the two zero-rate
        ' branches.
        If itemdtl.tax = Nothing Then
            itemdtl.tax = 0
        End If
        value_taxed_ori = itemdtl.unitPrice
        value_taxed = itemdtl.unitPrice
        If itemdtl.tax = Nothing Then
            Return 0
        End If


        If (grandtotal_beforeExtraDiscount = 0) Then
            grandtotal_beforeExtraDiscount = 1
        End If

        extraDisc_val = extraDisc * (itemdtl.unitPrice * itemdtl.qty) / grandtotal_beforeExtraDiscount

        'get service charge value
        temppercent = ""
        ' serviceCharge receives the srvc_add-based amount here, but each of the four branches
        ' below assigns it again, and that later value is what the caller sees.
        serviceCharge_val = CDbl(string_func_cls.srvc_add(itemdtl.unitPrice * itemdtl.qty, temppercent, srvcAmt)) - (itemdtl.unitPrice * itemdtl.qty)
        serviceCharge = serviceCharge_val

        'deduct discount before taxing
        srvcValTaxed = 0 'initial value (modify srvc) added srvc value before tax

        ' Only the discount share is taken off the unit price; service is handled in each branch.
        ' qty must be nonzero.
        itemdtl.unitPrice = itemdtl.unitPrice - srvcValTaxed - extraDisc_val / itemdtl.qty

        tempvar = itemdtl.tax.Contains("incl")
        tempString = itemdtl.tax.Replace("%", "")
        tempString = tempString.Replace("incl", "")
        temptax = Val(tempString)
        ' For inclusive tax, service is treated as already inside the pre-tax value and extracted
        ' from it: a pre-tax 110 per unit at 10% yields 10 per unit.
        If temptax > 0 And itemdtl.tax.Contains("incl") Then
            value_taxed_ori = string_func_cls.tax_before(itemdtl.unitPrice, itemdtl.tax)
            Dim srvcPercent As Double = Val(srvcAmt.Replace("%", ""))
            serviceCharge = Val(((value_taxed_ori - value_taxed_ori / (1 + srvcPercent / 100)) * itemdtl.qty).ToString())
            value_tax = value_tax + ((itemdtl.unitPrice - value_taxed_ori) * itemdtl.qty)
            temptaxvalexcl = temptaxvalexcl + (value_taxed_ori * itemdtl.qty)
        ElseIf temptax > 0 Then
            Dim srvcPercent As Double = Val(srvcAmt.Replace("%", ""))
            ' For exclusive tax, service is added on top of the line total: 10 × 2 at "10%" gives
            ' service 2 and a return of 22.
            serviceCharge = Val((itemdtl.unitPrice * itemdtl.qty * srvcPercent / 100).ToString())
            value_taxed = string_func_cls.tax_after(itemdtl.unitPrice + serviceCharge, itemdtl.tax)
            value_tax = value_tax + ((value_taxed - itemdtl.unitPrice) * itemdtl.qty)
            temptaxvalexcl = temptaxvalexcl + (itemdtl.unitPrice * itemdtl.qty) + serviceCharge
        ElseIf itemdtl.tax.Contains("incl") And (varSrvcType = "Inclusive Percent" Or varSrvcType = "Incl Percent") Then
            Dim srvcPercent As Double = Val(srvcAmt.Replace("%", ""))
            serviceCharge = Val(((itemdtl.unitPrice - itemdtl.unitPrice / (1 + srvcPercent / 100)) * itemdtl.qty).ToString())
            temptaxvalexcl = temptaxvalexcl + (itemdtl.unitPrice * itemdtl.qty)
        Else
            ' Any other case, including a Nothing tax turned into "0", adds service as a
            ' percentage of the line total.
            Dim srvcPercent As Double = Val(srvcAmt.Replace("%", ""))
            serviceCharge = Val((itemdtl.unitPrice * itemdtl.qty * srvcPercent / 100).ToString())
            temptaxvalexcl = temptaxvalexcl + (itemdtl.unitPrice * itemdtl.qty) + serviceCharge
        End If


        Return temptaxvalexcl

    End Function


    'tax per item before & after extra discount based on overall tax
    Function getTotalValueTaxed(ByVal itemdtl As itemdetail, ByVal grandtotal_beforeExtraDiscount As Double, ByVal extraDisc As Double, ByVal serviceCharge As Double, ByVal overAllTax As Double) As Double
        ' Returns the line's tax amount rather than its base. Inclusive tax takes off only the
        ' discount share and measures the tax inside the price. Exclusive tax also adds the
        ' service share before applying tax_after. A zero or non-numeric rate taxes only the
        ' service share, at overAllTax percent.
        Dim value_tax As Double = 0
        Dim value_taxed As Double = 0
        Dim value_taxed_ori As Double = 0
        Dim extraDisc_val As Double = 0
        Dim serviceCharge_val As Double = 0

        Dim srvcValTaxed As Double = 0

        Dim temptaxvalexcl As Double = 0
        ' A Nothing or empty tax becomes "0" and therefore lands in the overall-tax branch.
        If itemdtl.tax = Nothing Then
            itemdtl.tax = 0
        End If
        value_taxed_ori = itemdtl.unitPrice
        value_taxed = itemdtl.unitPrice


        If (grandtotal_beforeExtraDiscount = 0) Then
            grandtotal_beforeExtraDiscount = 1
        End If

        extraDisc_val = extraDisc * (itemdtl.unitPrice * itemdtl.qty) / grandtotal_beforeExtraDiscount
        serviceCharge_val = (serviceCharge * (itemdtl.unitPrice * itemdtl.qty) / grandtotal_beforeExtraDiscount)

        'For Percentage Tax - service charge need to add extrct afterr taxed
        'discount must extrct first before taxed
        'for amount tax it will be variable charges

        'deduct discount before taxing
        srvcValTaxed = 0 'initial value (modify srvc) added srvc value before tax

        Dim temptax As Double
        ' "incl" is not stripped here, but Val ignores spaces and stops at the first letter, so
        ' "6% incl" still reads as 6 once % is removed.
        temptax = Val(itemdtl.tax.Replace("%", ""))
        If temptax > 0 And itemdtl.tax.Contains("incl") = True Then
            itemdtl.unitPrice = itemdtl.unitPrice - srvcValTaxed - extraDisc_val / itemdtl.qty
            value_taxed_ori = string_func_cls.tax_before(itemdtl.unitPrice, itemdtl.tax)
            value_tax = value_tax + ((itemdtl.unitPrice - value_taxed_ori) * itemdtl.qty)
            temptaxvalexcl = temptaxvalexcl + (value_taxed_ori * itemdtl.qty)
        ElseIf temptax > 0 Then
            itemdtl.unitPrice = itemdtl.unitPrice - srvcValTaxed - extraDisc_val / itemdtl.qty + (serviceCharge_val / itemdtl.qty)
            value_taxed = string_func_cls.tax_after(itemdtl.unitPrice, itemdtl.tax)
            value_tax = value_tax + ((value_taxed - itemdtl.unitPrice) * itemdtl.qty)
            temptaxvalexcl = temptaxvalexcl + (itemdtl.unitPrice * itemdtl.qty)

        Else
            ' The service share is taxed per unit and multiplied back by qty; a service share of 1
            ' on qty 2 is taxed as 0.5 per unit.
            value_taxed = string_func_cls.tax_after((serviceCharge_val / itemdtl.qty), overAllTax & "%")
            value_tax = value_tax + ((value_taxed - (serviceCharge_val / itemdtl.qty)) * itemdtl.qty)
            temptaxvalexcl = temptaxvalexcl + (itemdtl.unitPrice * itemdtl.qty)

        End If


        Return value_tax

    End Function


    'get service charge on 1 qty
    Public Function getValueServiceCharged(posuuid As String)

        ' Reads the service charge columns stored in pos_payment for the POS. A Percentage type
        ' returns a multiplier (10 gives 1.1); any other type returns the stored value as it is.
        Dim varpos_discount As Double
        Dim varpos_discount_type As String

        Dim srvc_charge_val As Double = 0 'service charge
        Dim cmd As SqlCommand = db.getCmd()
        'pos ext
        cmd.Connection.Open()
        cmd.CommandText = "Select s_charge_amount,s_charge_type from pos_payment Where posuuid=@posuuid "
        cmd.Parameters.AddWithValue("@posuuid", If(posuuid, ""))
        Dim dtr As SqlDataReader = cmd.ExecuteReader()
        ' At least one pos_payment row must exist for posuuid: only the first row is read, and
        ' reading columns without a current row throws.
        dtr.Read()
        varpos_discount = (dtr("s_charge_amount"))
        varpos_discount_type = dtr("s_charge_type").ToString()


        If varpos_discount_type = "Percentage" Then
            srvc_charge_val = 1 + (varpos_discount / 100)
        Else
            srvc_charge_val = varpos_discount
        End If

        dtr.Close()
        cmd.Connection.Close()

        Return srvc_charge_val
    End Function

    ''' <summary>
    ''' Stores the database helper and the decimal count, and creates the String_func helper used by
    ''' the per-item methods.
    ''' </summary>
    Public Sub New(db_ As dbComm, varDecimalAllowed_ As Integer)
        db = db_
        varDecimalAllowed = varDecimalAllowed_
        string_func_cls = New String_func
    End Sub

    ''' <summary>
    ''' Line record used by the calculations. tax holds rate text such as "6%" or "6% incl", parsed
    ''' by the per-item methods. tax_type holds the named kind compared in getTotalItemExcludeTax
    ''' and getTaxDescString. discount is an absolute line discount and discount_percentage a
    ''' percent; itemuuid and taxcode are not read in this class.
    ''' </summary>
    Public Structure itemdetail
        Dim unitPrice As Double
        Dim qty As Double
        Dim tax As String
        Dim discount As Double
        Dim discount_percentage As Double
        Dim tax_type As String
        Dim itemuuid As String
        Dim taxcode As String

    End Structure
    ''' <summary>
    ''' Value-type record of tourism tax inputs; no method in this class takes it.
    ''' </summary>
    Public Structure itemdetail_tourism_tax
        Dim unitPrice As Double
        Dim qty As Double
        Dim tourismTaxEnabled As Integer 'if item is subject to tourism tax or not
        Dim tourismTaxType As String 'Amount or Percentage
        Dim tourismTaxAmount As Double 'amount or percent value
    End Structure
End Class
