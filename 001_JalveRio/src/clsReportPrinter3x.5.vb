' Turns the rows currently selected in an inventory GridView into one marked-up text block for
' printing: a header section of column titles, then one pipe-separated line per selected row, then
' closing markers. Each Boolean parameter switches one column on. The function walks the same
' flags twice: first to build the title line (br) and a parallel width list (lst) against an
' 810-unit budget, then inside the row loop to build each row's cells from named DataRow fields.
' Most cells are the field's ToString text, but some are converted: Yes/No flags, quantity-change
' codes, average cost, item options, and GL accounts looked up through an accounting object and
' cached for the call. A wait form stays open for the whole row loop and is closed before the
' string is returned.
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraPrinting
Imports System.Drawing.Printing
Imports DevExpress.XtraEditors.Filtering.Templates
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraSplashScreen
Imports System.Math

Partial Public Class clsReportPrinter3x

    ''' <summary>
    ''' Returns one string built from marker lines and data lines. In order, it holds "~~header
    ''' start~~", the left and right margins, "~~column size~~" with the current lst text, the
    ''' pipe-joined titles, "~~line~~" and "~~header end~~". Then, for each selected row, it holds a
    ''' pipe-joined cell line followed by "~~dashline~~", and finally a blank line and "~~Double
    ''' line~~". Only rows selected in dgwInventory are read, in the order GetSelectedRows gives
    ''' them. Every flag acts on its own. With all flags False, the title line and each row line are
    ''' empty, but every marker line is still written.
    ''' </summary>
    Function prepareItemListReport(ByVal rpt_type As rptType_selection _
                                   , dgwInventory As DevExpress.XtraGrid.Views.Grid.GridView _
                                   , no As Boolean _
                                   , ItemCode As Boolean _
                                   , Onhand As Boolean _
                                   , Blank As Boolean _
                                   , Price As Boolean _
                                   , MfgCode As Boolean _
                                   , Desc As Boolean _
                                   , Category As Boolean _
                                   , Physical As Boolean _
                                   , CostType As Boolean _
                                   , Cost As Boolean _
                                   , [Type] As Boolean _
                                   , Unit As Boolean _
                                   , SerialCtrl As Boolean _
                                   , Consignment As Boolean _
                                   , PriceChg As Boolean _
                                   , AllCategories As Boolean _
                                   , ReorderLevel As Boolean _
                                   , maxLevel As Boolean _
                                   , TaxEnabled As Boolean _
                                   , TaxType As Boolean _
                                   , TaxValue As Boolean _
                                   , TaxCode As Boolean _
                                   , AllBranches As Boolean _
                                   , BarcodeSet As Boolean _
                                   , nickname As Boolean _
                                   , priceid As Boolean _
                                   , MemberCategory As Boolean _
                                   , Discount As Boolean _
                                   , DiscountType As Boolean _
                                   , PrmoDateFrom As Boolean _
                                   , PromoDateTo As Boolean _
                                   , PromoTimeFrom As Boolean _
                                   , PromoTimeTo As Boolean _
                                   , WeekdayPromo As Boolean _
                                   , PromoType As Boolean _
                                   , ForceDisplayPrice As Boolean _
                                   , DisplayPriceValue As Boolean _
                                   , PriceTitle As Boolean _
                                   , Qty As Boolean _
                                   , QtyTo As Boolean _
                                   , MinQty As Boolean _
                                   , QtyChangable As Boolean _
                                   , Batch As Boolean _
                                   , Order As Boolean _
                                   , Remark As Boolean _
                                   , FirstLvlComm As Boolean _
                                   , MaxCommission As Boolean _
                                   , Redeemable As Boolean _
                                   , AffiliateModel As Boolean _
                                   , MustChangePrice As Boolean _
                                   , MushChangeQty As Boolean _
                                   , MfgExpCtrl As Boolean _
                                   , CustomExtCtrl As Boolean _
                                   , AutoAddLocker As Boolean _
                                   , AutoPetthCashOut As Boolean _
                                   , QtyLimitForDisc As Boolean _
                                   , QtyLimitForTrans As Boolean _
                                   , NonProfit As Boolean _
                                   , SerialCtrlOnline As Boolean _
                                   , ReloadCredit As Boolean _
                                   , QtyByReceiptTime As Boolean _
                                   , Status As Boolean _
                                   , CustomerCheck As Boolean _
                                   , MinimumPrice As Boolean _
                                   , Properties As Boolean _
                                   , ItemBtnColour As Boolean _
                                   , AutoHide As Boolean _
                                   , OptionsLimit As Boolean _
                                   , MustServiceBy As Boolean _
                                   , TourismTaxEnabled As Boolean _
                                   , TourismTaxType As Boolean _
                                   , TourismTaxAmount As Boolean _
                                   , AutoAddLockerDays As Boolean _
                                   , PriceCode As Boolean _
                                   , PriceType As Boolean _
                                   , PriceTypeAmount As Boolean _
                                   , Weight As Boolean _
                                   , Length As Boolean _
                                   , Height As Boolean _
                                   , Width As Boolean _
                                   , ItemOptions As Boolean _
                                   , ShelfLife As Boolean _
                                   , AutoAddServBy As Boolean _
                                   , AutoGetWeight As Boolean _
                                   , Website As Boolean _
                                   , UseLater As Boolean _
                                   , LifeTimeQty As Boolean _
                                   , DailyQty As Boolean _
                                   , MustChangeRemark As Boolean _
                                   , Workmanship As Boolean _
                                   , SalesGL As Boolean _
                                   , PurchaseGL As Boolean _
                                   , COGSGL As Boolean _
                                   , VideoLink As Boolean _
                                   , VideoDuration As Boolean _
                                   , MaxCommissionType As Boolean _
                                   , CannotPayWithPrepaid As Boolean _
                                   , TaxGLAcc As Boolean _
                                   , InputTaxEnabled As Boolean _
                                   , InputTaxType As Boolean _
                                   , InputTaxAmount As Boolean _
                                   , InputTaxCode As Boolean _
                                   , InputTaxGLAcc As Boolean
                                   ) As String

        ' Accumulates the whole result. The header markers go in first, and the row data collected
        ' in data is appended after the loop.
        Dim strImport As String
        ' Running 1-based row number. It feeds both the "No" cell and the progress text, and it
        ' goes up by one after each row, so after the loop it equals the selected count plus one.
        Dim itemCount As Integer
        ' Cache from a GL uuid string to the account text returned by the accounting lookup. It is
        ' created fresh for each call and is shared by the Tax GL and Input Tax GL columns.
        Dim dictGLAcc As Dictionary(Of String, String)

        ' Title line: column captions joined by "|" in the order the header blocks below run.
        Dim br As String = ""
        ' Reused buffer. During the header pass it holds the pipe-joined width list. Inside the
        ' row loop it is cleared for each row and collects that row's cells.
        Dim lst As String = ""
        ' Scratch array, reused later for other splits.
        Dim lstArr() As String
        Dim data As String
        ' Holds the current row's cost-type text, which decides how the Cost cell is produced.
        Dim getvalueinper As String
        Dim itemcategorize As String

        Dim i As Integer

        ' Width budget in report units. The fixed-width blocks (No through Blank) subtract their
        ' width without checking what is left, so the budget can fall below zero. The flexible
        ' blocks (Nickname onward) take 80 when at least 80 remain. Otherwise they take whatever
        ' is left as their width and set the budget to 0.
        Dim remain_col_space As Integer = 810

        ' Holds the item-options text for the current row when the ItemOptions column is on.
        Dim str_itemoptions As String

        ' "No" is the first header block, so it never needs a leading separator. Its width is 40.
        ' Its cells come from itemCount, not from a data field.
        If no Then
            br = br & "No"
            lst = lst & "40"
            remain_col_space = remain_col_space - 40
        End If
        ' Every block follows this pattern: it tests br for emptiness and, if br already has text,
        ' prefixes both the caption and the width with "|". Because the width separator is decided
        ' by br and not by lst, the two strings stay in step. Example: with No and ItemCode on, br
        ' becomes "No|Item", lst becomes "40|80" and the budget drops to 810-40-80 = 690.
        If ItemCode = True Then

            If br = "" Then
                br = br & "Item"
                lst = lst & "80"
            Else
                br = br & "|" & "Item"
                lst = lst & "|" & "80"
            End If
            remain_col_space = remain_col_space - 80
        End If
        ' Description is the widest fixed column at 150. Continuing the example: No, Item and Desc
        ' together leave 810-40-80-150 = 540 units.
        If Desc = True Then
            If br = "" Then
                br = br & "Desc"
                lst = lst & "150"
            Else
                br = br & "|" & "Desc"
                lst = lst & "|" & "150"
            End If
            remain_col_space = remain_col_space - 150
        End If
        ' Cost takes 50 units. Its cells are not a plain field; they depend on the row's cost
        ' type, as the row loop shows.
        If Cost = True Then
            If br = "" Then
                br = br & "Cost"
                lst = lst & "50"
            Else
                br = br & "|" & "Cost"
                lst = lst & "|" & "50"
            End If
            remain_col_space = remain_col_space - 50
        End If
        ' Price takes 50 units. Its cells are read from the "oriprice" field.
        If Price = True Then
            If br = "" Then
                br = br & "Price"
                lst = lst & "50"
            Else
                br = br & "|" & "Price"
                lst = lst & "|" & "50"
            End If
            remain_col_space = remain_col_space - 50
        End If
        ' Cost Type takes 80 units and shows the raw cost-type text, the same text the Cost cell
        ' logic tests.
        If CostType = True Then
            If br = "" Then
                br = br & "Cost Type"
                lst = lst & "80"
            Else
                br = br & "|" & "Cost Type"
                lst = lst & "|" & "80"
            End If
            remain_col_space = remain_col_space - 80
        End If
        ' Mfg Code takes 100, the largest fixed width after Description.
        If MfgCode = True Then
            If br = "" Then
                br = br & "Mfg Code"
                lst = lst & "100"
            Else
                br = br & "|" & "Mfg Code"
                lst = lst & "|" & "100"
            End If
            remain_col_space = remain_col_space - 100
        End If
        ' Category takes 80. Its cells are the trimmed "cat" text of each row.
        If Category = True Then
            If br = "" Then
                br = br & "Category"
                lst = lst & "80"
            Else
                br = br & "|" & "Category"
                lst = lst & "|" & "80"
            End If
            remain_col_space = remain_col_space - 80
        End If
        ' Type takes 75. The flag is a bracketed identifier because Type is a keyword in Visual
        ' Basic. Cells come from "typename".
        If [Type] = True Then
            If br = "" Then
                br = br & "Type"
                lst = lst & "75"
            Else
                br = br & "|" & "Type"
                lst = lst & "|" & "75"
            End If
            remain_col_space = remain_col_space - 75
        End If
        ' Unit takes 75. Cells come from "unitname".
        If Unit = True Then
            If br = "" Then
                br = br & "Unit"
                lst = lst & "75"
            Else
                br = br & "|" & "Unit"
                lst = lst & "|" & "75"
            End If
            remain_col_space = remain_col_space - 75
        End If
        ' Serial Control takes 70. Its cells are rendered as Yes or No from a numeric flag.
        If SerialCtrl = True Then
            If br = "" Then
                br = br & "Serial Control"
                lst = lst & "70"
            Else
                br = br & "|" & "Serial Control"
                lst = lst & "|" & "70"
            End If
            remain_col_space = remain_col_space - 70
        End If
        ' Physical Check takes 45. Its cells are also Yes or No.
        If Physical = True Then
            If br = "" Then
                br = br & "Physical Check"
                lst = lst & "45"
            Else
                br = br & "|" & "Physical Check"
                lst = lst & "|" & "45"
            End If
            remain_col_space = remain_col_space - 45
        End If
        ' The Onhand flag produces a column captioned "Balance". Its cells are read from the
        ' "onhand" field.
        If Onhand = True Then
            If br = "" Then
                br = br & "Balance"
                lst = lst & "45"
            Else
                br = br & "|" & "Balance"
                lst = lst & "|" & "45"
            End If
            remain_col_space = remain_col_space - 45
        End If
        ' The caption is printed exactly as spelled here, so any edit to the caption text shows up
        ' directly in the printed header. Cells are Yes or No from "pricechangeable".
        If PriceChg = True Then
            If br = "" Then
                br = br & "Price Changable"
                lst = lst & "45"
            Else
                br = br & "|" & "Price Changable"
                lst = lst & "|" & "45"
            End If
            remain_col_space = remain_col_space - 45
        End If
        ' Consignment takes 45. Cells are Yes or No from the "consignment" field.
        If Consignment = True Then
            If br = "" Then
                br = br & "Consignment"
                lst = lst & "45"
            Else
                br = br & "|" & "Consignment"
                lst = lst & "|" & "45"
            End If
            remain_col_space = remain_col_space - 45
        End If
        ' All Categories takes 45. Cells are Yes or No from "allcategory".
        If AllCategories = True Then
            If br = "" Then
                br = br & "All Categories"
                lst = lst & "45"
            Else
                br = br & "|" & "All Categories"
                lst = lst & "|" & "45"
            End If
            remain_col_space = remain_col_space - 45
        End If
        ' The four tax columns each take 40 units: Tax Enabled, Tax Type, Tax Amount and Tax Code.
        ' Only Tax Enabled is converted to Yes or No in the row loop.
        If TaxEnabled = True Then
            If br = "" Then
                br = br & "Tax Enabled"
                lst = lst & "40"
            Else
                br = br & "|" & "Tax Enabled"
                lst = lst & "|" & "40"
            End If
            remain_col_space = remain_col_space - 40
        End If
        ' Tax Type is printed as the raw "tax_type" field text.
        If TaxType = True Then
            If br = "" Then
                br = br & "Tax Type"
                lst = lst & "40"
            Else
                br = br & "|" & "Tax Type"
                lst = lst & "|" & "40"
            End If
            remain_col_space = remain_col_space - 40
        End If
        ' The TaxValue flag produces the caption "Tax Amount". Cells come from "tax_amount".
        If TaxValue = True Then
            If br = "" Then
                br = br & "Tax Amount"
                lst = lst & "40"
            Else
                br = br & "|" & "Tax Amount"
                lst = lst & "|" & "40"
            End If
            remain_col_space = remain_col_space - 40
        End If
        ' Tax Code takes 40. Cells come from "tax_code".
        If TaxCode = True Then
            If br = "" Then
                br = br & "Tax Code"
                lst = lst & "40"
            Else
                br = br & "|" & "Tax Code"
                lst = lst & "|" & "40"
            End If
            remain_col_space = remain_col_space - 40
        End If
        ' All Branches takes 40. Unlike All Categories, its cells print the raw "allbranch" text,
        ' with no Yes/No conversion.
        If AllBranches = True Then
            If br = "" Then
                br = br & "All Branches"
                lst = lst & "40"
            Else
                br = br & "|" & "All Branches"
                lst = lst & "|" & "40"
            End If
            remain_col_space = remain_col_space - 40
        End If

        ' Reorder Level and Max Level each take 45. They are the last fixed columns apart from
        ' Barcode Set and Blank.
        If ReorderLevel = True Then
            If br = "" Then
                br = br & "Reorder Level"
                lst = lst & "45"
            Else
                br = br & "|" & "Reorder Level"
                lst = lst & "|" & "45"
            End If
            remain_col_space = remain_col_space - 45
        End If

        ' Max Level takes 45. Cells come from "maxLevel".
        If maxLevel = True Then
            If br = "" Then
                br = br & "Max Level"
                lst = lst & "45"
            Else
                br = br & "|" & "Max Level"
                lst = lst & "|" & "45"
            End If
            remain_col_space = remain_col_space - 45
        End If
        ' Barcode Set takes 40. Cells show "barcode_set_name", not an id.
        If BarcodeSet = True Then
            If br = "" Then
                br = br & "Barcode Set"
                lst = lst & "40"
            Else
                br = br & "|" & "Barcode Set"
                lst = lst & "|" & "40"
            End If
            remain_col_space = remain_col_space - 40
        End If
        ' Blank is the last fixed-width block. Its caption is a single space, so br is no longer
        ' empty and the next column still gets a separator. All 25 fixed blocks together need 1485
        ' units. With every one of them on, the budget reaches 810-1485 = -675, and the first
        ' flexible column then takes "-675" as its width through its else branch.
        If Blank = True Then
            If br = "" Then
                br = br & " "
                lst = lst & "80"
            Else
                br = br & "|" & " "
                lst = lst & "|" & "80"
            End If
            remain_col_space = remain_col_space - 80
        End If
        ' Nickname is the first flexible column. It gets 80 if the budget allows, or else the
        ' remainder. Example: No, Item, Desc, Cost, Price, Cost Type, Mfg Code, Category, Type and
        ' Unit use 780 units, leaving 30. Since 30 < 80, Nickname's width is "30" and the budget
        ' becomes 0.
        If nickname = True Then
            If remain_col_space >= 80 Then
                If br = "" Then
                    br = br & "Nickname"
                    lst = lst & "80"
                Else
                    br = br & "|" & "Nickname"
                    lst = lst & "|" & "80"
                End If
                remain_col_space = remain_col_space - 80
            Else
                If br = "" Then
                    br = br & "Nickname"
                    lst = lst & remain_col_space.ToString
                Else
                    br = br & "|" & "Nickname"
                    lst = lst & "|" & remain_col_space.ToString
                End If
                remain_col_space = 0
            End If
        End If
        ' Once an earlier flexible column has zeroed the budget, 0 < 80 sends this column into the
        ' else branch. It then gets width "0", and the budget stays 0. The same happens for every
        ' later flexible column.
        If MemberCategory = True Then
            If remain_col_space >= 80 Then
                If br = "" Then
                    br = br & "Member Category"
                    lst = lst & "80"
                Else
                    br = br & "|" & "Member Category"
                    lst = lst & "|" & "80"
                End If
                remain_col_space = remain_col_space - 80
            Else
                If br = "" Then
                    br = br & "Member Category"
                    lst = lst & remain_col_space.ToString
                Else
                    br = br & "|" & "Member Category"
                    lst = lst & "|" & remain_col_space.ToString
                End If
                remain_col_space = 0
            End If
        End If
        ' Discount is flexible. Cells are the raw "discount" text, with no formatting applied.
        If Discount = True Then
            If remain_col_space >= 80 Then
                If br = "" Then
                    br = br & "Discount"
                    lst = lst & "80"
                Else
                    br = br & "|" & "Discount"
                    lst = lst & "|" & "80"
                End If
                remain_col_space = remain_col_space - 80
            Else
                If br = "" Then
                    br = br & "Discount"
                    lst = lst & remain_col_space.ToString
                Else
                    br = br & "|" & "Discount"
                    lst = lst & "|" & remain_col_space.ToString
                End If
                remain_col_space = 0
            End If
        End If
        ' Discount Type is flexible. Cells come from "discounttype".
        If DiscountType = True Then
            If remain_col_space >= 80 Then
                If br = "" Then
                    br = br & "Discount Type"
                    lst = lst & "80"
                Else
                    br = br & "|" & "Discount Type"
                    lst = lst & "|" & "80"
                End If
                remain_col_space = remain_col_space - 80
            Else
                If br = "" Then
                    br = br & "Discount Type"
                    lst = lst & remain_col_space.ToString
                Else
                    br = br & "|" & "Discount Type"
                    lst = lst & "|" & remain_col_space.ToString
                End If
                remain_col_space = 0
            End If
        End If
        ' The caption "Prmo Date From" is printed as written. Cells come from the "efr" field.
        If PrmoDateFrom = True Then
            If remain_col_space >= 80 Then
                If br = "" Then
                    br = br & "Prmo Date From"
                    lst = lst & "80"
                Else
                    br = br & "|" & "Prmo Date From"
                    lst = lst & "|" & "80"
                End If
                remain_col_space = remain_col_space - 80
            Else
                If br = "" Then
                    br = br & "Prmo Date From"
                    lst = lst & remain_col_space.ToString
                Else
                    br = br & "|" & "Prmo Date From"
                    lst = lst & "|" & remain_col_space.ToString
                End If
                remain_col_space = 0
            End If
        End If
        ' The PromoDateTo flag also uses the "Prmo" spelling in its caption. Cells come from
        ' "eto".
        If PromoDateTo = True Then
            If remain_col_space >= 80 Then
                If br = "" Then
                    br = br & "Prmo Date To"
                    lst = lst & "80"
                Else
                    br = br & "|" & "Prmo Date To"
                    lst = lst & "|" & "80"
                End If
                remain_col_space = remain_col_space - 80
            Else
                If br = "" Then
                    br = br & "Prmo Date To"
                    lst = lst & remain_col_space.ToString
                Else
                    br = br & "|" & "Prmo Date To"
                    lst = lst & "|" & remain_col_space.ToString
                End If
                remain_col_space = 0
            End If
        End If
        ' Promo Time From takes its cells from "time_from", printed as the field's ToString text.
        If PromoTimeFrom = True Then
            If remain_col_space >= 80 Then
                If br = "" Then
                    br = br & "Promo Time From"
                    lst = lst & "80"
                Else
                    br = br & "|" & "Promo Time From"
                    lst = lst & "|" & "80"
                End If
                remain_col_space = remain_col_space - 80
            Else
                If br = "" Then
                    br = br & "Promo Time From"
                    lst = lst & remain_col_space.ToString
                Else
                    br = br & "|" & "Promo Time From"
                    lst = lst & "|" & remain_col_space.ToString
                End If
                remain_col_space = 0
            End If
        End If
        ' Promo Time To takes its cells from "time_to".
        If PromoTimeTo = True Then
            If remain_col_space >= 80 Then
                If br = "" Then
                    br = br & "Promo Time To"
                    lst = lst & "80"
                Else
                    br = br & "|" & "Promo Time To"
                    lst = lst & "|" & "80"
                End If
                remain_col_space = remain_col_space - 80
            Else
                If br = "" Then
                    br = br & "Promo Time To"
                    lst = lst & remain_col_space.ToString
                Else
                    br = br & "|" & "Promo Time To"
                    lst = lst & "|" & remain_col_space.ToString
                End If
                remain_col_space = 0
            End If
        End If
        ' The WeekdayPromo flag is captioned "Effective Weekday". Cells are the raw
        ' "effective_weekdays" text.
        If WeekdayPromo = True Then
            If remain_col_space >= 80 Then
                If br = "" Then
                    br = br & "Effective Weekday"
                    lst = lst & "80"
                Else
                    br = br & "|" & "Effective Weekday"
                    lst = lst & "|" & "80"
                End If
                remain_col_space = remain_col_space - 80
            Else
                If br = "" Then
                    br = br & "Effective Weekday"
                    lst = lst & remain_col_space.ToString
                Else
                    br = br & "|" & "Effective Weekday"
                    lst = lst & "|" & remain_col_space.ToString
                End If
                remain_col_space = 0
            End If
        End If
        ' Promo Type takes its cells from "promo_time_type".
        If PromoType = True Then
            If remain_col_space >= 80 Then
                If br = "" Then
                    br = br & "Promo Type"
                    lst = lst & "80"
                Else
                    br = br & "|" & "Promo Type"
                    lst = lst & "|" & "80"
                End If
                remain_col_space = remain_col_space - 80
            Else
                If br = "" Then
                    br = br & "Promo Type"
                    lst = lst & remain_col_space.ToString
                Else
                    br = br & "|" & "Promo Type"
                    lst = lst & "|" & remain_col_space.ToString
                End If
                remain_col_space = 0
            End If
        End If
        ' Force Display Price prints the raw "membership_fixprice_enable" value, not a Yes/No
        ' form.
        If ForceDisplayPrice = True Then
            If remain_col_space >= 80 Then
                If br = "" Then
                    br = br & "Force Display Price"
                    lst = lst & "80"
                Else
                    br = br & "|" & "Force Display Price"
                    lst = lst & "|" & "80"
                End If
                remain_col_space = remain_col_space - 80
            Else
                If br = "" Then
                    br = br & "Force Display Price"
                    lst = lst & remain_col_space.ToString
                Else
                    br = br & "|" & "Force Display Price"
                    lst = lst & "|" & remain_col_space.ToString
                End If
                remain_col_space = 0
            End If
        End If
        ' Display Price Value takes its cells from "membership_fixprice".
        If DisplayPriceValue = True Then
            If remain_col_space >= 80 Then
                If br = "" Then
                    br = br & "Display Price Value"
                    lst = lst & "80"
                Else
                    br = br & "|" & "Display Price Value"
                    lst = lst & "|" & "80"
                End If
                remain_col_space = remain_col_space - 80
            Else
                If br = "" Then
                    br = br & "Display Price Value"
                    lst = lst & remain_col_space.ToString
                Else
                    br = br & "|" & "Display Price Value"
                    lst = lst & "|" & remain_col_space.ToString
                End If
                remain_col_space = 0
            End If
        End If
        ' Price Title takes its cells from "price_title".
        If PriceTitle = True Then
            If remain_col_space >= 80 Then
                If br = "" Then
                    br = br & "Price Title"
                    lst = lst & "80"
                Else
                    br = br & "|" & "Price Title"
                    lst = lst & "|" & "80"
                End If
                remain_col_space = remain_col_space - 80
            Else
                If br = "" Then
                    br = br & "Price Title"
                    lst = lst & remain_col_space.ToString
                Else
                    br = br & "|" & "Price Title"
                    lst = lst & "|" & remain_col_space.ToString
                End If
                remain_col_space = 0
            End If
        End If
        ' Qty takes its cells from "qty".
        If Qty = True Then
            If remain_col_space >= 80 Then
                If br = "" Then
                    br = br & "Qty"
                    lst = lst & "80"
                Else
                    br = br & "|" & "Qty"
                    lst = lst & "|" & "80"
                End If
                remain_col_space = remain_col_space - 80
            Else
                If br = "" Then
                    br = br & "Qty"
                    lst = lst & remain_col_space.ToString
                Else
                    br = br & "|" & "Qty"
                    lst = lst & "|" & remain_col_space.ToString
                End If
                remain_col_space = 0
            End If
        End If
        ' Qty To takes its cells from "qtyto".
        If QtyTo = True Then
            If remain_col_space >= 80 Then
                If br = "" Then
                    br = br & "Qty To"
                    lst = lst & "80"
                Else
                    br = br & "|" & "Qty To"
                    lst = lst & "|" & "80"
                End If
                remain_col_space = remain_col_space - 80
            Else
                If br = "" Then
                    br = br & "Qty To"
                    lst = lst & remain_col_space.ToString
                Else
                    br = br & "|" & "Qty To"
                    lst = lst & "|" & remain_col_space.ToString
                End If
                remain_col_space = 0
            End If
        End If
        ' Min Qty takes its cells from "min_qty".
        If MinQty = True Then
            If remain_col_space >= 80 Then
                If br = "" Then
                    br = br & "Min Qty"
                    lst = lst & "80"
                Else
                    br = br & "|" & "Min Qty"
                    lst = lst & "|" & "80"
                End If
                remain_col_space = remain_col_space - 80
            Else
                If br = "" Then
                    br = br & "Min Qty"
                    lst = lst & remain_col_space.ToString
                Else
                    br = br & "|" & "Min Qty"
                    lst = lst & "|" & remain_col_space.ToString
                End If
                remain_col_space = 0
            End If
        End If
        ' The caption keeps the spelling "Changable". Its cells are translated from a numeric code
        ' into words in the row loop.
        If QtyChangable = True Then
            If remain_col_space >= 80 Then
                If br = "" Then
                    br = br & "Qty Changable"
                    lst = lst & "80"
                Else
                    br = br & "|" & "Qty Changable"
                    lst = lst & "|" & "80"
                End If
                remain_col_space = remain_col_space - 80
            Else
                If br = "" Then
                    br = br & "Qty Changable"
                    lst = lst & remain_col_space.ToString
                Else
                    br = br & "|" & "Qty Changable"
                    lst = lst & "|" & remain_col_space.ToString
                End If
                remain_col_space = 0
            End If
        End If
        ' Batch takes its cells from "batch".
        If Batch = True Then
            If remain_col_space >= 80 Then
                If br = "" Then
                    br = br & "Batch"
                    lst = lst & "80"
                Else
                    br = br & "|" & "Batch"
                    lst = lst & "|" & "80"
                End If
                remain_col_space = remain_col_space - 80
            Else
                If br = "" Then
                    br = br & "Batch"
                    lst = lst & remain_col_space.ToString
                Else
                    br = br & "|" & "Batch"
                    lst = lst & "|" & remain_col_space.ToString
                End If
                remain_col_space = 0
            End If
        End If
        ' The Order column prints the "pos_sequence" field.
        If Order = True Then
            If remain_col_space >= 80 Then
                If br = "" Then
                    br = br & "Order"
                    lst = lst & "80"
                Else
                    br = br & "|" & "Order"
                    lst = lst & "|" & "80"
                End If
                remain_col_space = remain_col_space - 80
            Else
                If br = "" Then
                    br = br & "Order"
                    lst = lst & remain_col_space.ToString
                Else
                    br = br & "|" & "Order"
                    lst = lst & "|" & remain_col_space.ToString
                End If
                remain_col_space = 0
            End If
        End If
        ' Remark prints the "typenote" field, with line breaks folded into a marker.
        If Remark = True Then
            If remain_col_space >= 80 Then
                If br = "" Then
                    br = br & "Remark"
                    lst = lst & "80"
                Else
                    br = br & "|" & "Remark"
                    lst = lst & "|" & "80"
                End If
                remain_col_space = remain_col_space - 80
            Else
                If br = "" Then
                    br = br & "Remark"
                    lst = lst & remain_col_space.ToString
                Else
                    br = br & "|" & "Remark"
                    lst = lst & "|" & remain_col_space.ToString
                End If
                remain_col_space = 0
            End If
        End If
        ' First Lvl Comm prints "sales_agent_comm_entitle".
        If FirstLvlComm = True Then
            If remain_col_space >= 80 Then
                If br = "" Then
                    br = br & "First Lvl Comm"
                    lst = lst & "80"
                Else
                    br = br & "|" & "First Lvl Comm"
                    lst = lst & "|" & "80"
                End If
                remain_col_space = remain_col_space - 80
            Else
                If br = "" Then
                    br = br & "First Lvl Comm"
                    lst = lst & remain_col_space.ToString
                Else
                    br = br & "|" & "First Lvl Comm"
                    lst = lst & "|" & remain_col_space.ToString
                End If
                remain_col_space = 0
            End If
        End If
        ' Max Commission prints "max_commission". Its type is a separate column further down.
        If MaxCommission = True Then
            If remain_col_space >= 80 Then
                If br = "" Then
                    br = br & "Max Commission"
                    lst = lst & "80"
                Else
                    br = br & "|" & "Max Commission"
                    lst = lst & "|" & "80"
                End If
                remain_col_space = remain_col_space - 80
            Else
                If br = "" Then
                    br = br & "Max Commission"
                    lst = lst & remain_col_space.ToString
                Else
                    br = br & "|" & "Max Commission"
                    lst = lst & "|" & remain_col_space.ToString
                End If
                remain_col_space = 0
            End If
        End If
        ' Redeemable prints the raw "redeemable" text.
        If Redeemable = True Then
            If remain_col_space >= 80 Then
                If br = "" Then
                    br = br & "Redeemable"
                    lst = lst & "80"
                Else
                    br = br & "|" & "Redeemable"
                    lst = lst & "|" & "80"
                End If
                remain_col_space = remain_col_space - 80
            Else
                If br = "" Then
                    br = br & "Redeemable"
                    lst = lst & remain_col_space.ToString
                Else
                    br = br & "|" & "Redeemable"
                    lst = lst & "|" & remain_col_space.ToString
                End If
                remain_col_space = 0
            End If
        End If
        ' Affiliate Model prints the model's name from "model_name", not an id.
        If AffiliateModel = True Then
            If remain_col_space >= 80 Then
                If br = "" Then
                    br = br & "Affiliate Model"
                    lst = lst & "80"
                Else
                    br = br & "|" & "Affiliate Model"
                    lst = lst & "|" & "80"
                End If
                remain_col_space = remain_col_space - 80
            Else
                If br = "" Then
                    br = br & "Affiliate Model"
                    lst = lst & remain_col_space.ToString
                Else
                    br = br & "|" & "Affiliate Model"
                    lst = lst & "|" & remain_col_space.ToString
                End If
                remain_col_space = 0
            End If
        End If
        ' Must Change Price prints "must_change_price" as stored.
        If MustChangePrice = True Then
            If remain_col_space >= 80 Then
                If br = "" Then
                    br = br & "Must Change Price"
                    lst = lst & "80"
                Else
                    br = br & "|" & "Must Change Price"
                    lst = lst & "|" & "80"
                End If
                remain_col_space = remain_col_space - 80
            Else
                If br = "" Then
                    br = br & "Must Change Price"
                    lst = lst & remain_col_space.ToString
                Else
                    br = br & "|" & "Must Change Price"
                    lst = lst & "|" & remain_col_space.ToString
                End If
                remain_col_space = 0
            End If
        End If
        ' The parameter is spelled MushChangeQty, but the caption reads "Must Change Qty". Cells
        ' come from "must_change_qty".
        If MushChangeQty = True Then
            If remain_col_space >= 80 Then
                If br = "" Then
                    br = br & "Must Change Qty"
                    lst = lst & "80"
                Else
                    br = br & "|" & "Must Change Qty"
                    lst = lst & "|" & "80"
                End If
                remain_col_space = remain_col_space - 80
            Else
                If br = "" Then
                    br = br & "Must Change Qty"
                    lst = lst & remain_col_space.ToString
                Else
                    br = br & "|" & "Must Change Qty"
                    lst = lst & "|" & remain_col_space.ToString
                End If
                remain_col_space = 0
            End If
        End If
        ' Mfg Exp Ctrl prints "mfg_expiry_ctrl".
        If MfgExpCtrl = True Then
            If remain_col_space >= 80 Then
                If br = "" Then
                    br = br & "Mfg Exp Ctrl"
                    lst = lst & "80"
                Else
                    br = br & "|" & "Mfg Exp Ctrl"
                    lst = lst & "|" & "80"
                End If
                remain_col_space = remain_col_space - 80
            Else
                If br = "" Then
                    br = br & "Mfg Exp Ctrl"
                    lst = lst & remain_col_space.ToString
                Else
                    br = br & "|" & "Mfg Exp Ctrl"
                    lst = lst & "|" & remain_col_space.ToString
                End If
                remain_col_space = 0
            End If
        End If
        ' Custom Ext Ctrl prints "custom_expiry_ctrl".
        If CustomExtCtrl = True Then
            If remain_col_space >= 80 Then
                If br = "" Then
                    br = br & "Custom Ext Ctrl"
                    lst = lst & "80"
                Else
                    br = br & "|" & "Custom Ext Ctrl"
                    lst = lst & "|" & "80"
                End If
                remain_col_space = remain_col_space - 80
            Else
                If br = "" Then
                    br = br & "Custom Ext Ctrl"
                    lst = lst & remain_col_space.ToString
                Else
                    br = br & "|" & "Custom Ext Ctrl"
                    lst = lst & "|" & remain_col_space.ToString
                End If
                remain_col_space = 0
            End If
        End If
        ' Auto Add Locker prints "add_to_locker". Its day count is a separate column further down.
        If AutoAddLocker = True Then
            If remain_col_space >= 80 Then
                If br = "" Then
                    br = br & "Auto Add Locker"
                    lst = lst & "80"
                Else
                    br = br & "|" & "Auto Add Locker"
                    lst = lst & "|" & "80"
                End If
                remain_col_space = remain_col_space - 80
            Else
                If br = "" Then
                    br = br & "Auto Add Locker"
                    lst = lst & remain_col_space.ToString
                Else
                    br = br & "|" & "Auto Add Locker"
                    lst = lst & "|" & remain_col_space.ToString
                End If
                remain_col_space = 0
            End If
        End If
        ' The caption "Auto Petth Cash Out" is printed as written. Cells come from
        ' "auto_pettycash_out".
        If AutoPetthCashOut = True Then
            If remain_col_space >= 80 Then
                If br = "" Then
                    br = br & "Auto Petth Cash Out"
                    lst = lst & "80"
                Else
                    br = br & "|" & "Auto Petth Cash Out"
                    lst = lst & "|" & "80"
                End If
                remain_col_space = remain_col_space - 80
            Else
                If br = "" Then
                    br = br & "Auto Petth Cash Out"
                    lst = lst & remain_col_space.ToString
                Else
                    br = br & "|" & "Auto Petth Cash Out"
                    lst = lst & "|" & remain_col_space.ToString
                End If
                remain_col_space = 0
            End If
        End If
        ' Qty Limit For Disc prints "disc_qty_limit".
        If QtyLimitForDisc = True Then
            If remain_col_space >= 80 Then
                If br = "" Then
                    br = br & "Qty Limit For Disc"
                    lst = lst & "80"
                Else
                    br = br & "|" & "Qty Limit For Disc"
                    lst = lst & "|" & "80"
                End If
                remain_col_space = remain_col_space - 80
            Else
                If br = "" Then
                    br = br & "Qty Limit For Disc"
                    lst = lst & remain_col_space.ToString
                Else
                    br = br & "|" & "Qty Limit For Disc"
                    lst = lst & "|" & remain_col_space.ToString
                End If
                remain_col_space = 0
            End If
        End If
        ' Qty Limit For Trans prints "qty_limit".
        If QtyLimitForTrans = True Then
            If remain_col_space >= 80 Then
                If br = "" Then
                    br = br & "Qty Limit For Trans"
                    lst = lst & "80"
                Else
                    br = br & "|" & "Qty Limit For Trans"
                    lst = lst & "|" & "80"
                End If
                remain_col_space = remain_col_space - 80
            Else
                If br = "" Then
                    br = br & "Qty Limit For Trans"
                    lst = lst & remain_col_space.ToString
                Else
                    br = br & "|" & "Qty Limit For Trans"
                    lst = lst & "|" & remain_col_space.ToString
                End If
                remain_col_space = 0
            End If
        End If
        ' Non Profit prints "non_profit" as stored.
        If NonProfit = True Then
            If remain_col_space >= 80 Then
                If br = "" Then
                    br = br & "Non Profit"
                    lst = lst & "80"
                Else
                    br = br & "|" & "Non Profit"
                    lst = lst & "|" & "80"
                End If
                remain_col_space = remain_col_space - 80
            Else
                If br = "" Then
                    br = br & "Non Profit"
                    lst = lst & remain_col_space.ToString
                Else
                    br = br & "|" & "Non Profit"
                    lst = lst & "|" & remain_col_space.ToString
                End If
                remain_col_space = 0
            End If
        End If
        ' Serial Ctrl Online prints "serial_ctrl_online" raw. It is not turned into Yes or No the
        ' way Serial Control is.
        If SerialCtrlOnline = True Then
            If remain_col_space >= 80 Then
                If br = "" Then
                    br = br & "Serial Ctrl Online"
                    lst = lst & "80"
                Else
                    br = br & "|" & "Serial Ctrl Online"
                    lst = lst & "|" & "80"
                End If
                remain_col_space = remain_col_space - 80
            Else
                If br = "" Then
                    br = br & "Serial Ctrl Online"
                    lst = lst & remain_col_space.ToString
                Else
                    br = br & "|" & "Serial Ctrl Online"
                    lst = lst & "|" & remain_col_space.ToString
                End If
                remain_col_space = 0
            End If
        End If
        ' Reload Credit is filled from the "standard_price" field, not from a field named after
        ' the caption.
        If ReloadCredit = True Then
            If remain_col_space >= 80 Then
                If br = "" Then
                    br = br & "Reload Credit"
                    lst = lst & "80"
                Else
                    br = br & "|" & "Reload Credit"
                    lst = lst & "|" & "80"
                End If
                remain_col_space = remain_col_space - 80
            Else
                If br = "" Then
                    br = br & "Reload Credit"
                    lst = lst & remain_col_space.ToString
                Else
                    br = br & "|" & "Reload Credit"
                    lst = lst & "|" & remain_col_space.ToString
                End If
                remain_col_space = 0
            End If
        End If
        ' Qty By Receipt Time prints "qty_by_time".
        If QtyByReceiptTime = True Then
            If remain_col_space >= 80 Then
                If br = "" Then
                    br = br & "Qty By Receipt Time"
                    lst = lst & "80"
                Else
                    br = br & "|" & "Qty By Receipt Time"
                    lst = lst & "|" & "80"
                End If
                remain_col_space = remain_col_space - 80
            Else
                If br = "" Then
                    br = br & "Qty By Receipt Time"
                    lst = lst & remain_col_space.ToString
                Else
                    br = br & "|" & "Qty By Receipt Time"
                    lst = lst & "|" & remain_col_space.ToString
                End If
                remain_col_space = 0
            End If
        End If
        ' Status prints the raw "status" text.
        If Status = True Then
            If remain_col_space >= 80 Then
                If br = "" Then
                    br = br & "Status"
                    lst = lst & "80"
                Else
                    br = br & "|" & "Status"
                    lst = lst & "|" & "80"
                End If
                remain_col_space = remain_col_space - 80
            Else
                If br = "" Then
                    br = br & "Status"
                    lst = lst & remain_col_space.ToString
                Else
                    br = br & "|" & "Status"
                    lst = lst & "|" & remain_col_space.ToString
                End If
                remain_col_space = 0
            End If
        End If
        ' Customer Check prints "customer_check".
        If CustomerCheck = True Then
            If remain_col_space >= 80 Then
                If br = "" Then
                    br = br & "Customer Check"
                    lst = lst & "80"
                Else
                    br = br & "|" & "Customer Check"
                    lst = lst & "|" & "80"
                End If
                remain_col_space = remain_col_space - 80
            Else
                If br = "" Then
                    br = br & "Customer Check"
                    lst = lst & remain_col_space.ToString
                Else
                    br = br & "|" & "Customer Check"
                    lst = lst & "|" & remain_col_space.ToString
                End If
                remain_col_space = 0
            End If
        End If
        ' Minimum Price prints "min_price".
        If MinimumPrice = True Then
            If remain_col_space >= 80 Then
                If br = "" Then
                    br = br & "Minimum Price"
                    lst = lst & "80"
                Else
                    br = br & "|" & "Minimum Price"
                    lst = lst & "|" & "80"
                End If
                remain_col_space = remain_col_space - 80
            Else
                If br = "" Then
                    br = br & "Minimum Price"
                    lst = lst & remain_col_space.ToString
                Else
                    br = br & "|" & "Minimum Price"
                    lst = lst & "|" & remain_col_space.ToString
                End If
                remain_col_space = 0
            End If
        End If
        ' Properties prints "properties_name".
        If Properties = True Then
            If remain_col_space >= 80 Then
                If br = "" Then
                    br = br & "Properties"
                    lst = lst & "80"
                Else
                    br = br & "|" & "Properties"
                    lst = lst & "|" & "80"
                End If
                remain_col_space = remain_col_space - 80
            Else
                If br = "" Then
                    br = br & "Properties"
                    lst = lst & remain_col_space.ToString
                Else
                    br = br & "|" & "Properties"
                    lst = lst & "|" & remain_col_space.ToString
                End If
                remain_col_space = 0
            End If
        End If
        ' The ItemBtnColour flag produces the caption "Button Colour". Cells come from
        ' "item_btn_colour".
        If ItemBtnColour = True Then
            If remain_col_space >= 80 Then
                If br = "" Then
                    br = br & "Button Colour"
                    lst = lst & "80"
                Else
                    br = br & "|" & "Button Colour"
                    lst = lst & "|" & "80"
                End If
                remain_col_space = remain_col_space - 80
            Else
                If br = "" Then
                    br = br & "Button Colour"
                    lst = lst & remain_col_space.ToString
                Else
                    br = br & "|" & "Button Colour"
                    lst = lst & "|" & remain_col_space.ToString
                End If
                remain_col_space = 0
            End If
        End If
        ' Auto Hide prints "auto_hide".
        If AutoHide = True Then
            If remain_col_space >= 80 Then
                If br = "" Then
                    br = br & "Auto Hide"
                    lst = lst & "80"
                Else
                    br = br & "|" & "Auto Hide"
                    lst = lst & "|" & "80"
                End If
                remain_col_space = remain_col_space - 80
            Else
                If br = "" Then
                    br = br & "Auto Hide"
                    lst = lst & remain_col_space.ToString
                Else
                    br = br & "|" & "Auto Hide"
                    lst = lst & "|" & remain_col_space.ToString
                End If
                remain_col_space = 0
            End If
        End If
        ' Options Limit prints "options_limit".
        If OptionsLimit = True Then
            If remain_col_space >= 80 Then
                If br = "" Then
                    br = br & "Options Limit"
                    lst = lst & "80"
                Else
                    br = br & "|" & "Options Limit"
                    lst = lst & "|" & "80"
                End If
                remain_col_space = remain_col_space - 80
            Else
                If br = "" Then
                    br = br & "Options Limit"
                    lst = lst & remain_col_space.ToString
                Else
                    br = br & "|" & "Options Limit"
                    lst = lst & "|" & remain_col_space.ToString
                End If
                remain_col_space = 0
            End If
        End If
        ' Must Service By prints "must_service_by".
        If MustServiceBy = True Then
            If remain_col_space >= 80 Then
                If br = "" Then
                    br = br & "Must Service By"
                    lst = lst & "80"
                Else
                    br = br & "|" & "Must Service By"
                    lst = lst & "|" & "80"
                End If
                remain_col_space = remain_col_space - 80
            Else
                If br = "" Then
                    br = br & "Must Service By"
                    lst = lst & remain_col_space.ToString
                Else
                    br = br & "|" & "Must Service By"
                    lst = lst & "|" & remain_col_space.ToString
                End If
                remain_col_space = 0
            End If
        End If
        ' The three tourism-tax columns print "tourism_tax_enabled", "tourism_tax_type" and
        ' "tourism_tax_amount" without conversion.
        If TourismTaxEnabled = True Then
            If remain_col_space >= 80 Then
                If br = "" Then
                    br = br & "Tourism Tax Enabled"
                    lst = lst & "80"
                Else
                    br = br & "|" & "Tourism Tax Enabled"
                    lst = lst & "|" & "80"
                End If
                remain_col_space = remain_col_space - 80
            Else
                If br = "" Then
                    br = br & "Tourism Tax Enabled"
                    lst = lst & remain_col_space.ToString
                Else
                    br = br & "|" & "Tourism Tax Enabled"
                    lst = lst & "|" & remain_col_space.ToString
                End If
                remain_col_space = 0
            End If
        End If
        ' Tourism Tax Type prints "tourism_tax_type".
        If TourismTaxType = True Then
            If remain_col_space >= 80 Then
                If br = "" Then
                    br = br & "Tourism Tax Type"
                    lst = lst & "80"
                Else
                    br = br & "|" & "Tourism Tax Type"
                    lst = lst & "|" & "80"
                End If
                remain_col_space = remain_col_space - 80
            Else
                If br = "" Then
                    br = br & "Tourism Tax Type"
                    lst = lst & remain_col_space.ToString
                Else
                    br = br & "|" & "Tourism Tax Type"
                    lst = lst & "|" & remain_col_space.ToString
                End If
                remain_col_space = 0
            End If
        End If
        ' Tourism Tax Amount prints "tourism_tax_amount".
        If TourismTaxAmount = True Then
            If remain_col_space >= 80 Then
                If br = "" Then
                    br = br & "Tourism Tax Amount"
                    lst = lst & "80"
                Else
                    br = br & "|" & "Tourism Tax Amount"
                    lst = lst & "|" & "80"
                End If
                remain_col_space = remain_col_space - 80
            Else
                If br = "" Then
                    br = br & "Tourism Tax Amount"
                    lst = lst & remain_col_space.ToString
                Else
                    br = br & "|" & "Tourism Tax Amount"
                    lst = lst & "|" & remain_col_space.ToString
                End If
                remain_col_space = 0
            End If
        End If
        ' Auto Add Locker Days prints "add_to_locker_days".
        If AutoAddLockerDays = True Then
            If remain_col_space >= 80 Then
                If br = "" Then
                    br = br & "Auto Add Locker Days"
                    lst = lst & "80"
                Else
                    br = br & "|" & "Auto Add Locker Days"
                    lst = lst & "|" & "80"
                End If
                remain_col_space = remain_col_space - 80
            Else
                If br = "" Then
                    br = br & "Auto Add Locker Days"
                    lst = lst & remain_col_space.ToString
                Else
                    br = br & "|" & "Auto Add Locker Days"
                    lst = lst & "|" & remain_col_space.ToString
                End If
                remain_col_space = 0
            End If
        End If
        ' Price Code prints "pricecode".
        If PriceCode = True Then
            If remain_col_space >= 80 Then
                If br = "" Then
                    br = br & "Price Code"
                    lst = lst & "80"
                Else
                    br = br & "|" & "Price Code"
                    lst = lst & "|" & "80"
                End If
                remain_col_space = remain_col_space - 80
            Else
                If br = "" Then
                    br = br & "Price Code"
                    lst = lst & remain_col_space.ToString
                Else
                    br = br & "|" & "Price Code"
                    lst = lst & "|" & remain_col_space.ToString
                End If
                remain_col_space = 0
            End If
        End If
        ' Price Type prints "price_type".
        If PriceType = True Then
            If remain_col_space >= 80 Then
                If br = "" Then
                    br = br & "Price Type"
                    lst = lst & "80"
                Else
                    br = br & "|" & "Price Type"
                    lst = lst & "|" & "80"
                End If
                remain_col_space = remain_col_space - 80
            Else
                If br = "" Then
                    br = br & "Price Type"
                    lst = lst & remain_col_space.ToString
                Else
                    br = br & "|" & "Price Type"
                    lst = lst & "|" & remain_col_space.ToString
                End If
                remain_col_space = 0
            End If
        End If
        ' Price Type Amount prints "price_type_amount".
        If PriceTypeAmount = True Then
            If remain_col_space >= 80 Then
                If br = "" Then
                    br = br & "Price Type Amount"
                    lst = lst & "80"
                Else
                    br = br & "|" & "Price Type Amount"
                    lst = lst & "|" & "80"
                End If
                remain_col_space = remain_col_space - 80
            Else
                If br = "" Then
                    br = br & "Price Type Amount"
                    lst = lst & remain_col_space.ToString
                Else
                    br = br & "|" & "Price Type Amount"
                    lst = lst & "|" & remain_col_space.ToString
                End If
                remain_col_space = 0
            End If
        End If
        ' Weight prints "weight_kg". The caption carries no unit.
        If Weight = True Then
            If remain_col_space >= 80 Then
                If br = "" Then
                    br = br & "Weight"
                    lst = lst & "80"
                Else
                    br = br & "|" & "Weight"
                    lst = lst & "|" & "80"
                End If
                remain_col_space = remain_col_space - 80
            Else
                If br = "" Then
                    br = br & "Weight"
                    lst = lst & remain_col_space.ToString
                Else
                    br = br & "|" & "Weight"
                    lst = lst & "|" & remain_col_space.ToString
                End If
                remain_col_space = 0
            End If
        End If
        ' Length prints "length_m". Height and Width below follow the same pattern with "height_m"
        ' and "width_m".
        If Length = True Then
            If remain_col_space >= 80 Then
                If br = "" Then
                    br = br & "Length"
                    lst = lst & "80"
                Else
                    br = br & "|" & "Length"
                    lst = lst & "|" & "80"
                End If
                remain_col_space = remain_col_space - 80
            Else
                If br = "" Then
                    br = br & "Length"
                    lst = lst & remain_col_space.ToString
                Else
                    br = br & "|" & "Length"
                    lst = lst & "|" & remain_col_space.ToString
                End If
                remain_col_space = 0
            End If
        End If
        ' Height prints "height_m".
        If Height = True Then
            If remain_col_space >= 80 Then
                If br = "" Then
                    br = br & "Height"
                    lst = lst & "80"
                Else
                    br = br & "|" & "Height"
                    lst = lst & "|" & "80"
                End If
                remain_col_space = remain_col_space - 80
            Else
                If br = "" Then
                    br = br & "Height"
                    lst = lst & remain_col_space.ToString
                Else
                    br = br & "|" & "Height"
                    lst = lst & "|" & remain_col_space.ToString
                End If
                remain_col_space = 0
            End If
        End If
        ' Width prints "width_m".
        If Width = True Then
            If remain_col_space >= 80 Then
                If br = "" Then
                    br = br & "Width"
                    lst = lst & "80"
                Else
                    br = br & "|" & "Width"
                    lst = lst & "|" & "80"
                End If
                remain_col_space = remain_col_space - 80
            Else
                If br = "" Then
                    br = br & "Width"
                    lst = lst & remain_col_space.ToString
                Else
                    br = br & "|" & "Width"
                    lst = lst & "|" & remain_col_space.ToString
                End If
                remain_col_space = 0
            End If
        End If
        ' Item Options is not a field of the row. Each cell is fetched per row through
        ' getItemOptionsList using the row's item uuid.
        If ItemOptions = True Then
            If remain_col_space >= 80 Then
                If br = "" Then
                    br = br & "Item Options"
                    lst = lst & "80"
                Else
                    br = br & "|" & "Item Options"
                    lst = lst & "|" & "80"
                End If
                remain_col_space = remain_col_space - 80
            Else
                If br = "" Then
                    br = br & "Item Options"
                    lst = lst & remain_col_space.ToString
                Else
                    br = br & "|" & "Item Options"
                    lst = lst & "|" & remain_col_space.ToString
                End If
                remain_col_space = 0
            End If
        End If
        ' Shelf Life prints "shelf_life".
        If ShelfLife = True Then
            If remain_col_space >= 80 Then
                If br = "" Then
                    br = br & "Shelf Life"
                    lst = lst & "80"
                Else
                    br = br & "|" & "Shelf Life"
                    lst = lst & "|" & "80"
                End If
                remain_col_space = remain_col_space - 80
            Else
                If br = "" Then
                    br = br & "Shelf Life"
                    lst = lst & remain_col_space.ToString
                Else
                    br = br & "|" & "Shelf Life"
                    lst = lst & "|" & remain_col_space.ToString
                End If
                remain_col_space = 0
            End If
        End If
        ' Auto Add Service By prints "auto_add_serv_by".
        If AutoAddServBy = True Then
            If remain_col_space >= 80 Then
                If br = "" Then
                    br = br & "Auto Add Service By"
                    lst = lst & "80"
                Else
                    br = br & "|" & "Auto Add Service By"
                    lst = lst & "|" & "80"
                End If
                remain_col_space = remain_col_space - 80
            Else
                If br = "" Then
                    br = br & "Auto Add Service By"
                    lst = lst & remain_col_space.ToString
                Else
                    br = br & "|" & "Auto Add Service By"
                    lst = lst & "|" & remain_col_space.ToString
                End If
                remain_col_space = 0
            End If
        End If
        ' Auto Get Weight prints "auto_get_weight".
        If AutoGetWeight = True Then
            If remain_col_space >= 80 Then
                If br = "" Then
                    br = br & "Auto Get Weight"
                    lst = lst & "80"
                Else
                    br = br & "|" & "Auto Get Weight"
                    lst = lst & "|" & "80"
                End If
                remain_col_space = remain_col_space - 80
            Else
                If br = "" Then
                    br = br & "Auto Get Weight"
                    lst = lst & remain_col_space.ToString
                Else
                    br = br & "|" & "Auto Get Weight"
                    lst = lst & "|" & remain_col_space.ToString
                End If
                remain_col_space = 0
            End If
        End If
        ' Website prints "website".
        If Website = True Then
            If remain_col_space >= 80 Then
                If br = "" Then
                    br = br & "Website"
                    lst = lst & "80"
                Else
                    br = br & "|" & "Website"
                    lst = lst & "|" & "80"
                End If
                remain_col_space = remain_col_space - 80
            Else
                If br = "" Then
                    br = br & "Website"
                    lst = lst & remain_col_space.ToString
                Else
                    br = br & "|" & "Website"
                    lst = lst & "|" & remain_col_space.ToString
                End If
                remain_col_space = 0
            End If
        End If
        ' Use Later prints "uselater".
        If UseLater = True Then
            If remain_col_space >= 80 Then
                If br = "" Then
                    br = br & "Use Later"
                    lst = lst & "80"
                Else
                    br = br & "|" & "Use Later"
                    lst = lst & "|" & "80"
                End If
                remain_col_space = remain_col_space - 80
            Else
                If br = "" Then
                    br = br & "Use Later"
                    lst = lst & remain_col_space.ToString
                Else
                    br = br & "|" & "Use Later"
                    lst = lst & "|" & remain_col_space.ToString
                End If
                remain_col_space = 0
            End If
        End If
        ' Life Time Quantity prints "life_time_qty".
        If LifeTimeQty = True Then
            If remain_col_space >= 80 Then
                If br = "" Then
                    br = br & "Life Time Quantity"
                    lst = lst & "80"
                Else
                    br = br & "|" & "Life Time Quantity"
                    lst = lst & "|" & "80"
                End If
                remain_col_space = remain_col_space - 80
            Else
                If br = "" Then
                    br = br & "Life Time Quantity"
                    lst = lst & remain_col_space.ToString
                Else
                    br = br & "|" & "Life Time Quantity"
                    lst = lst & "|" & remain_col_space.ToString
                End If
                remain_col_space = 0
            End If
        End If
        ' Daily Quantity prints "daily_qty".
        If DailyQty = True Then
            If remain_col_space >= 80 Then
                If br = "" Then
                    br = br & "Daily Quantity"
                    lst = lst & "80"
                Else
                    br = br & "|" & "Daily Quantity"
                    lst = lst & "|" & "80"
                End If
                remain_col_space = remain_col_space - 80
            Else
                If br = "" Then
                    br = br & "Daily Quantity"
                    lst = lst & remain_col_space.ToString
                Else
                    br = br & "|" & "Daily Quantity"
                    lst = lst & "|" & remain_col_space.ToString
                End If
                remain_col_space = 0
            End If
        End If
        ' Must Change Remark prints "must_change_remark".
        If MustChangeRemark = True Then
            If remain_col_space >= 80 Then
                If br = "" Then
                    br = br & "Must Change Remark"
                    lst = lst & "80"
                Else
                    br = br & "|" & "Must Change Remark"
                    lst = lst & "|" & "80"
                End If
                remain_col_space = remain_col_space - 80
            Else
                If br = "" Then
                    br = br & "Must Change Remark"
                    lst = lst & remain_col_space.ToString
                Else
                    br = br & "|" & "Must Change Remark"
                    lst = lst & "|" & remain_col_space.ToString
                End If
                remain_col_space = 0
            End If
        End If
        ' Workmanship prints "workmanship".
        If Workmanship = True Then
            If remain_col_space >= 80 Then
                If br = "" Then
                    br = br & "Workmanship"
                    lst = lst & "80"
                Else
                    br = br & "|" & "Workmanship"
                    lst = lst & "|" & "80"
                End If
                remain_col_space = remain_col_space - 80
            Else
                If br = "" Then
                    br = br & "Workmanship"
                    lst = lst & remain_col_space.ToString
                Else
                    br = br & "|" & "Workmanship"
                    lst = lst & "|" & remain_col_space.ToString
                End If
                remain_col_space = 0
            End If
        End If
        ' Sales GL prints the row's "salesglacc" text directly. Only the two tax GL columns go
        ' through the accounting lookup.
        If SalesGL = True Then
            If remain_col_space >= 80 Then
                If br = "" Then
                    br = br & "Sales GL"
                    lst = lst & "80"
                Else
                    br = br & "|" & "Sales GL"
                    lst = lst & "|" & "80"
                End If
                remain_col_space = remain_col_space - 80
            Else
                If br = "" Then
                    br = br & "Sales GL"
                    lst = lst & remain_col_space.ToString
                Else
                    br = br & "|" & "Sales GL"
                    lst = lst & "|" & remain_col_space.ToString
                End If
                remain_col_space = 0
            End If
        End If
        ' Purchase GL prints "purchaseglacc" directly.
        If PurchaseGL = True Then
            If remain_col_space >= 80 Then
                If br = "" Then
                    br = br & "Purchase GL"
                    lst = lst & "80"
                Else
                    br = br & "|" & "Purchase GL"
                    lst = lst & "|" & "80"
                End If
                remain_col_space = remain_col_space - 80
            Else
                If br = "" Then
                    br = br & "Purchase GL"
                    lst = lst & remain_col_space.ToString
                Else
                    br = br & "|" & "Purchase GL"
                    lst = lst & "|" & remain_col_space.ToString
                End If
                remain_col_space = 0
            End If
        End If
        ' COGS GL prints "cogsglacc" directly.
        If COGSGL = True Then
            If remain_col_space >= 80 Then
                If br = "" Then
                    br = br & "COGS GL"
                    lst = lst & "80"
                Else
                    br = br & "|" & "COGS GL"
                    lst = lst & "|" & "80"
                End If
                remain_col_space = remain_col_space - 80
            Else
                If br = "" Then
                    br = br & "COGS GL"
                    lst = lst & remain_col_space.ToString
                Else
                    br = br & "|" & "COGS GL"
                    lst = lst & "|" & remain_col_space.ToString
                End If
                remain_col_space = 0
            End If
        End If
        ' Video Link prints "video_link".
        If VideoLink = True Then
            If remain_col_space >= 80 Then
                If br = "" Then
                    br = br & "Video Link"
                    lst = lst & "80"
                Else
                    br = br & "|" & "Video Link"
                    lst = lst & "|" & "80"
                End If
                remain_col_space = remain_col_space - 80
            Else
                If br = "" Then
                    br = br & "Video Link"
                    lst = lst & remain_col_space.ToString
                Else
                    br = br & "|" & "Video Link"
                    lst = lst & "|" & remain_col_space.ToString
                End If
                remain_col_space = 0
            End If
        End If
        ' Video Duration prints "video_duration".
        If VideoDuration = True Then
            If remain_col_space >= 80 Then
                If br = "" Then
                    br = br & "Video Duration"
                    lst = lst & "80"
                Else
                    br = br & "|" & "Video Duration"
                    lst = lst & "|" & "80"
                End If
                remain_col_space = remain_col_space - 80
            Else
                If br = "" Then
                    br = br & "Video Duration"
                    lst = lst & remain_col_space.ToString
                Else
                    br = br & "|" & "Video Duration"
                    lst = lst & "|" & remain_col_space.ToString
                End If
                remain_col_space = 0
            End If
        End If
        ' Max Commission Type prints "max_commission_type".
        If MaxCommissionType = True Then
            If remain_col_space >= 80 Then
                If br = "" Then
                    br = br & "Max Commission Type"
                    lst = lst & "80"
                Else
                    br = br & "|" & "Max Commission Type"
                    lst = lst & "|" & "80"
                End If
                remain_col_space = remain_col_space - 80
            Else
                If br = "" Then
                    br = br & "Max Commission Type"
                    lst = lst & remain_col_space.ToString
                Else
                    br = br & "|" & "Max Commission Type"
                    lst = lst & "|" & remain_col_space.ToString
                End If
                remain_col_space = 0
            End If
        End If
        ' Cannot Pay With Prepaid prints "block_prepaid".
        If CannotPayWithPrepaid = True Then
            If remain_col_space >= 80 Then
                If br = "" Then
                    br = br & "Cannot Pay With Prepaid"
                    lst = lst & "80"
                Else
                    br = br & "|" & "Cannot Pay With Prepaid"
                    lst = lst & "|" & "80"
                End If
                remain_col_space = remain_col_space - 80
            Else
                If br = "" Then
                    br = br & "Cannot Pay With Prepaid"
                    lst = lst & remain_col_space.ToString
                Else
                    br = br & "|" & "Cannot Pay With Prepaid"
                    lst = lst & "|" & remain_col_space.ToString
                End If
                remain_col_space = 0
            End If
        End If
        ' The caption "Tax Glacc" is printed as written. Its cells are account text resolved from
        ' "tax_gluuid" through the cached accounting lookup.
        If TaxGLAcc = True Then
            If remain_col_space >= 80 Then
                If br = "" Then
                    br = br & "Tax Glacc"
                    lst = lst & "80"
                Else
                    br = br & "|" & "Tax Glacc"
                    lst = lst & "|" & "80"
                End If
                remain_col_space = remain_col_space - 80
            Else
                If br = "" Then
                    br = br & "Tax Glacc"
                    lst = lst & remain_col_space.ToString
                Else
                    br = br & "|" & "Tax Glacc"
                    lst = lst & "|" & remain_col_space.ToString
                End If
                remain_col_space = 0
            End If
        End If
        ' The input-tax columns mirror the tax columns. Enabled, type, amount and code print raw
        ' fields, and GL account is looked up.
        If InputTaxEnabled = True Then
            If remain_col_space >= 80 Then
                If br = "" Then
                    br = br & "Input Tax Enabled"
                    lst = lst & "80"
                Else
                    br = br & "|" & "Input Tax Enabled"
                    lst = lst & "|" & "80"
                End If
                remain_col_space = remain_col_space - 80
            Else
                If br = "" Then
                    br = br & "Input Tax Enabled"
                    lst = lst & remain_col_space.ToString
                Else
                    br = br & "|" & "Input Tax Enabled"
                    lst = lst & "|" & remain_col_space.ToString
                End If
                remain_col_space = 0
            End If
        End If
        ' Input Tax Type prints "input_tax_type".
        If InputTaxType = True Then
            If remain_col_space >= 80 Then
                If br = "" Then
                    br = br & "Input Tax Type"
                    lst = lst & "80"
                Else
                    br = br & "|" & "Input Tax Type"
                    lst = lst & "|" & "80"
                End If
                remain_col_space = remain_col_space - 80
            Else
                If br = "" Then
                    br = br & "Input Tax Type"
                    lst = lst & remain_col_space.ToString
                Else
                    br = br & "|" & "Input Tax Type"
                    lst = lst & "|" & remain_col_space.ToString
                End If
                remain_col_space = 0
            End If
        End If
        ' Input Tax Amount prints "input_tax_amount".
        If InputTaxAmount = True Then
            If remain_col_space >= 80 Then
                If br = "" Then
                    br = br & "Input Tax Amount"
                    lst = lst & "80"
                Else
                    br = br & "|" & "Input Tax Amount"
                    lst = lst & "|" & "80"
                End If
                remain_col_space = remain_col_space - 80
            Else
                If br = "" Then
                    br = br & "Input Tax Amount"
                    lst = lst & remain_col_space.ToString
                Else
                    br = br & "|" & "Input Tax Amount"
                    lst = lst & "|" & remain_col_space.ToString
                End If
                remain_col_space = 0
            End If
        End If
        ' Input Tax Code prints "input_tax_code".
        If InputTaxCode = True Then
            If remain_col_space >= 80 Then
                If br = "" Then
                    br = br & "Input Tax Code"
                    lst = lst & "80"
                Else
                    br = br & "|" & "Input Tax Code"
                    lst = lst & "|" & "80"
                End If
                remain_col_space = remain_col_space - 80
            Else
                If br = "" Then
                    br = br & "Input Tax Code"
                    lst = lst & remain_col_space.ToString
                Else
                    br = br & "|" & "Input Tax Code"
                    lst = lst & "|" & remain_col_space.ToString
                End If
                remain_col_space = 0
            End If
        End If
        ' Input Tax GLAcc is resolved from "input_tax_gluuid" through the same cache as Tax Glacc.
        If InputTaxGLAcc = True Then
            If remain_col_space >= 80 Then
                If br = "" Then
                    br = br & "Input Tax GLAcc"
                    lst = lst & "80"
                Else
                    br = br & "|" & "Input Tax GLAcc"
                    lst = lst & "|" & "80"
                End If
                remain_col_space = remain_col_space - 80
            Else
                If br = "" Then
                    br = br & "Input Tax GLAcc"
                    lst = lst & remain_col_space.ToString
                Else
                    br = br & "|" & "Input Tax GLAcc"
                    lst = lst & "|" & remain_col_space.ToString
                End If
                remain_col_space = 0
            End If
        End If

        ' Priceuuid is the last header block. Like every other flexible column, it gets 80 or the
        ' remainder.
        If priceid = True Then
            If remain_col_space >= 80 Then
                If br = "" Then
                    br = br & "Priceuuid"
                    lst = lst & "80"
                Else
                    br = br & "|" & "Priceuuid"
                    lst = lst & "|" & "80"
                End If
                remain_col_space = remain_col_space - 80
            Else
                If br = "" Then
                    br = br & "Priceuuid"
                    lst = lst & remain_col_space.ToString
                Else
                    br = br & "|" & "Priceuuid"
                    lst = lst & "|" & remain_col_space.ToString
                End If
                remain_col_space = 0
            End If
        End If

        lst = ""

        lstArr = lst.Split("|")

        For i = 0 To lstArr.Count - 2
            lst = lst & "|"
        Next

        ' strImport starts empty, so the header marker below is always the first line of the
        ' result.
        strImport = ""
        ' The header section opens with this marker and closes at "~~header end~~". Everything in
        ' between is one item per line: margins, column size, titles and a rule line.
        strImport = strImport & "~~header start~~" & vbNewLine
        ' Both margins are read from WELSALIXAdmin3x when this runs. A later change to those settings
        ' does not alter text that was already returned.
        strImport = strImport & "~~left margin~~" & WELSALIXAdmin3x.varPrinterA4LeftMargin & vbNewLine
        strImport = strImport & "~~right margin~~" & WELSALIXAdmin3x.varPrinterA4RightMargin & vbNewLine
        ' Writes the current text of lst after the "~~column size~~" marker.
        strImport = strImport & "~~column size~~" & lst & vbNewLine
        ' The titles go out as a single line. None of the captions contains a line break, so the
        ' header stays on one line.
        strImport = strImport & br & vbNewLine
        ' A "~~line~~" marker follows the titles, before the header closes.
        strImport = strImport & "~~line~~" & vbNewLine
        strImport = strImport & "~~header end~~" & vbNewLine


        ' Numbering starts at 1 here, so the first exported row shows "1" in the No column and
        ' "(1/n)" in the progress text.
        itemCount = 1

        ' Row lines are collected in data and attached to strImport only after the loop.
        data = ""

        ' One accounting object is built per call from the server settings held in WELSALIXAdmin3x
        ' plus SettingLoc. It is used only when a tax GL uuid is not yet in the cache.
        Dim accountObj As New clsAccounting(SettingLoc, WELSALIXAdmin3x.varServerIP, WELSALIXAdmin3x.varServerPort, WELSALIXAdmin3x.varServerUser, WELSALIXAdmin3x.varServerPwd, WELSALIXAdmin3x.varServerDBName)

        ' A new dictionary on each call means GL lookups are cached across rows of this export
        ' only.
        dictGLAcc = New Dictionary(Of String, String)

        ' The wait form must be shown before the loop because SplashScreenManager.Default is used
        ' inside it to update the description. The matching CloseForm runs after the loop.
        SplashScreenManager.ShowForm(GetType(WaitForm), True, True)

        ' Iterates over the selected rows only. i indexes the array returned by GetSelectedRows,
        ' and each field read goes back through GetDataRow for that handle. With no rows selected
        ' the loop body never runs, data stays empty and only the header and closing markers are
        ' returned.
        For i = 0 To dgwInventory.SelectedRowsCount - 1

            ' Progress text per row. Example: the third of 10 selected rows with item code A100
            ' shows "Exporting A100(3/10)", because itemCount is still 3 at this point.
            SplashScreenManager.Default.SetWaitFormDescription("Exporting " + dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("itemcode").ToString() + "(" + itemCount.ToString + "/" + dgwInventory.SelectedRowsCount.ToString + ")")

            ' Each row starts from an empty buffer. The blocks below append in the order they
            ' appear, and that order fixes the left-to-right cell order of the row.
            lst = ""

            ' The No cell is the running counter, not a field. Since it comes first, it starts the
            ' line with no separator.
            If no Then
                lst = lst & itemCount.ToString
            End If

            ' Item code goes through qualifyCSV before being appended.
            If ItemCode = True Then
                If lst = "" Then
                    lst = lst & qualifyCSV(dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("itemcode").ToString)
                Else
                    lst = lst & "|" & qualifyCSV(dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("itemcode").ToString)
                End If
            End If
            ' Description has each CR+LF pair replaced with "~~newline~~" before qualifyCSV, so a
            ' multi-line description stays on one physical line of the output. A bare LF or CR is
            ' not matched by vbNewLine and is left in place.
            If Desc = True Then
                If lst = "" Then
                    lst = lst & qualifyCSV(dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("itemdesc").ToString.Replace(vbNewLine, "~~newline~~"))
                Else
                    lst = lst & "|" & qualifyCSV(dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("itemdesc").ToString.Replace(vbNewLine, "~~newline~~"))
                End If
            End If

            ' The Cost cell depends on the exact cost-type text. "Fix Cost" and "Percent Cost"
            ' both print the stored "cost" field, and "Average Cost" asks inventory3x_cls for a
            ' computed average. Any other cost-type text, including an empty one, leaves
            ' cost_value as "".
            If Cost = True Then
                getvalueinper = dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("costtype").ToString
                Dim cost_value As String = ""
                If getvalueinper = "Fix Cost" Then
                    cost_value = dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("cost").ToString
                ElseIf getvalueinper = "Average Cost" Then
                    ' Average Cost is fetched per row for the item's uuid at WELSALIX3x.locuuid; it is
                    ' not cached. Val reads the leading number from the returned text and gives 0
                    ' when there is none. Then "0.00" forces two decimals. Example: "12.5" prints
                    ' as "12.50", "7" as "7.00", and text with no leading digits as "0.00".
                    cost_value = Val(inventory3x_cls.getAverageCost(dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("itemuuid").ToString, WELSALIX3x.locuuid)).ToString("0.00")
                ElseIf getvalueinper = "Percent Cost" Then
                    cost_value = dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("cost").ToString
                End If
                ' The Cost cell is appended with the same empty-buffer test as every other cell.
                If lst = "" Then
                    lst = lst & cost_value
                Else
                    lst = lst & "|" & cost_value
                End If
            End If

            ' Price prints the row's "oriprice" field as stored.
            If Price = True Then
                If lst = "" Then
                    lst = lst & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("oriprice").ToString
                Else
                    lst = lst & "|" & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("oriprice").ToString
                End If
            End If
            ' Cost Type prints the same "costtype" text that selected the Cost branch above.
            If CostType = True Then
                If lst = "" Then
                    lst = lst & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("costtype").ToString
                Else
                    lst = lst & "|" & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("costtype").ToString
                End If
            End If
            ' Mfg Code prints "mfgcode" as stored.
            If MfgCode = True Then
                If lst = "" Then
                    lst = lst & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("mfgcode").ToString
                Else
                    lst = lst & "|" & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("mfgcode").ToString
                End If
            End If
            ' The category text has leading and trailing spaces trimmed before being appended.
            ' Example: "  Drinks > Tea " is printed as "Drinks > Tea".
            If Category = True Then
                itemcategorize = Trim(dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("cat").ToString)

                lstArr = itemcategorize.Split(">")

                If lst = "" Then
                    lst = lst & Trim(dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("cat").ToString)
                Else
                    lst = lst & "|" & Trim(dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("cat").ToString)
                End If
            End If
            ' Type prints "typename".
            If [Type] = True Then
                If lst = "" Then
                    lst = lst & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("typename").ToString
                Else
                    lst = lst & "|" & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("typename").ToString
                End If
            End If
            ' Unit prints "unitname".
            If Unit = True Then
                If lst = "" Then
                    lst = lst & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("unitname").ToString
                Else
                    lst = lst & "|" & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("unitname").ToString
                End If
            End If
            ' Yes/No rule: Val reads the leading number of the field text, and only a value equal
            ' to 1 gives "Yes". "1" and "1.0" give Yes. "0", "", "2" and "True" (Val gives 0) all
            ' give No.
            If SerialCtrl = True Then
                If lst = "" Then
                    lst = lst & IIf(Val(dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("serial_ctrl").ToString) = 1, "Yes", "No")
                Else
                    lst = lst & "|" & IIf(Val(dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("serial_ctrl").ToString) = 1, "Yes", "No")
                End If
            End If
            ' Physical check uses the same Val(...) = 1 test, so any value other than 1 prints as
            ' "No".
            If Physical = True Then
                If lst = "" Then
                    lst = lst & IIf(Val(dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("physicalcheck").ToString) = 1, "Yes", "No")
                Else
                    lst = lst & "|" & IIf(Val(dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("physicalcheck").ToString) = 1, "Yes", "No")
                End If
            End If
            ' Balance prints "onhand" as stored, with no rounding or formatting applied.
            If Onhand = True Then
                If lst = "" Then
                    lst = lst & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("onhand").ToString
                Else
                    lst = lst & "|" & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("onhand").ToString
                End If
            End If
            ' Price changeable uses the Val(...) = 1 Yes/No rule.
            If PriceChg = True Then
                If lst = "" Then
                    lst = lst & IIf(Val(dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("pricechangeable").ToString) = 1, "Yes", "No")
                Else
                    lst = lst & "|" & IIf(Val(dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("pricechangeable").ToString) = 1, "Yes", "No")
                End If
            End If
            ' Consignment uses the Val(...) = 1 Yes/No rule.
            If Consignment = True Then
                If lst = "" Then
                    lst = lst & IIf(Val(dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("consignment").ToString) = 1, "Yes", "No")
                Else
                    lst = lst & "|" & IIf(Val(dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("consignment").ToString) = 1, "Yes", "No")
                End If
            End If
            ' All categories uses the Val(...) = 1 Yes/No rule.
            If AllCategories = True Then
                If lst = "" Then
                    lst = lst & IIf(Val(dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("allcategory").ToString) = 1, "Yes", "No")
                Else
                    lst = lst & "|" & IIf(Val(dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("allcategory").ToString) = 1, "Yes", "No")
                End If
            End If
            ' Tax enabled is the only tax column converted to Yes or No.
            If TaxEnabled = True Then
                If lst = "" Then
                    lst = lst & IIf(Val(dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("tax_enabled").ToString) = 1, "Yes", "No")
                Else
                    lst = lst & "|" & IIf(Val(dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("tax_enabled").ToString) = 1, "Yes", "No")
                End If
            End If
            ' Tax type prints "tax_type" raw.
            If TaxType = True Then
                If lst = "" Then
                    lst = lst & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("tax_type").ToString
                Else
                    lst = lst & "|" & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("tax_type").ToString
                End If
            End If
            ' Tax amount is the field's ToString text. A numeric field is therefore formatted by
            ' the current culture, not by a fixed pattern.
            If TaxValue = True Then
                If lst = "" Then
                    lst = lst & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("tax_amount").ToString

                Else
                    lst = lst & "|" & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("tax_amount").ToString

                End If
            End If
            ' Tax code prints "tax_code".
            If TaxCode = True Then
                If lst = "" Then
                    lst = lst & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("tax_code").ToString
                Else
                    lst = lst & "|" & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("tax_code").ToString
                End If
            End If
            ' All branches prints the raw "allbranch" value, for example "1" rather than "Yes".
            If AllBranches = True Then
                If lst = "" Then
                    lst = lst & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("allbranch").ToString

                Else
                    lst = lst & "|" & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("allbranch").ToString

                End If
            End If
            ' Reorder level prints "reorderLevel".
            If ReorderLevel = True Then
                If lst = "" Then
                    lst = lst & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("reorderLevel").ToString

                Else
                    lst = lst & "|" & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("reorderLevel").ToString

                End If
            End If
            ' Max level prints "maxLevel".
            If maxLevel = True Then
                If lst = "" Then
                    lst = lst & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("maxLevel").ToString

                Else
                    lst = lst & "|" & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("maxLevel").ToString

                End If
            End If
            ' Barcode set prints "barcode_set_name".
            If BarcodeSet = True Then
                If lst = "" Then
                    lst = lst & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("barcode_set_name").ToString

                Else
                    lst = lst & "|" & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("barcode_set_name").ToString

                End If
            End If
            ' Nickname goes through qualifyCSV but gets no line-break replacement, unlike
            ' Description and Remark.
            If nickname = True Then
                If lst = "" Then
                    lst = lst & qualifyCSV(dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("nickname").ToString)
                Else
                    lst = lst & "|" & qualifyCSV(dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("nickname").ToString)
                End If

            End If

            ' Member category prints "category_desc".
            If MemberCategory = True Then
                If lst = "" Then
                    lst = lst & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("category_desc").ToString

                Else
                    lst = lst & "|" & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("category_desc").ToString

                End If
            End If

            ' Discount prints "discount".
            If Discount = True Then
                If lst = "" Then
                    lst = lst & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("discount").ToString

                Else
                    lst = lst & "|" & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("discount").ToString

                End If
            End If

            ' Discount type prints "discounttype".
            If DiscountType = True Then
                If lst = "" Then
                    lst = lst & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("discounttype").ToString

                Else
                    lst = lst & "|" & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("discounttype").ToString

                End If
            End If

            ' Promo date from prints "efr" via ToString, so a date value follows the current
            ' culture's date format.
            If PrmoDateFrom = True Then
                If lst = "" Then
                    lst = lst & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("efr").ToString

                Else
                    lst = lst & "|" & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("efr").ToString

                End If
            End If

            ' Promo date to prints "eto" the same way.
            If PromoDateTo = True Then
                If lst = "" Then
                    lst = lst & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("eto").ToString

                Else
                    lst = lst & "|" & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("eto").ToString

                End If
            End If

            ' Promo time from prints "time_from".
            If PromoTimeFrom = True Then
                If lst = "" Then
                    lst = lst & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("time_from").ToString

                Else
                    lst = lst & "|" & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("time_from").ToString

                End If
            End If

            ' Promo time to prints "time_to".
            If PromoTimeTo = True Then
                If lst = "" Then
                    lst = lst & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("time_to").ToString

                Else
                    lst = lst & "|" & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("time_to").ToString

                End If
            End If

            ' Weekday promo prints "effective_weekdays" as stored.
            If WeekdayPromo = True Then
                If lst = "" Then
                    lst = lst & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("effective_weekdays").ToString
                Else
                    lst = lst & "|" & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("effective_weekdays").ToString
                End If
            End If
            ' Promo type prints "promo_time_type".
            If PromoType = True Then
                If lst = "" Then
                    lst = lst & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("promo_time_type").ToString
                Else
                    lst = lst & "|" & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("promo_time_type").ToString
                End If
            End If
            ' Force display price prints "membership_fixprice_enable" raw.
            If ForceDisplayPrice = True Then
                If lst = "" Then
                    lst = lst & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("membership_fixprice_enable").ToString
                Else
                    lst = lst & "|" & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("membership_fixprice_enable").ToString
                End If
            End If
            ' Display price value prints "membership_fixprice".
            If DisplayPriceValue = True Then
                If lst = "" Then
                    lst = lst & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("membership_fixprice").ToString
                Else
                    lst = lst & "|" & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("membership_fixprice").ToString
                End If
            End If
            ' Price title prints "price_title".
            If PriceTitle = True Then
                If lst = "" Then
                    lst = lst & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("price_title").ToString
                Else
                    lst = lst & "|" & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("price_title").ToString
                End If
            End If
            ' Qty prints "qty".
            If Qty = True Then
                If lst = "" Then
                    lst = lst & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("qty").ToString
                Else
                    lst = lst & "|" & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("qty").ToString
                End If
            End If
            ' Qty to prints "qtyto".
            If QtyTo = True Then
                If lst = "" Then
                    lst = lst & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("qtyto").ToString
                Else
                    lst = lst & "|" & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("qtyto").ToString
                End If
            End If
            ' Min qty prints "min_qty".
            If MinQty = True Then
                If lst = "" Then
                    lst = lst & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("min_qty").ToString
                Else
                    lst = lst & "|" & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("min_qty").ToString
                End If
            End If
            ' The qty_change code maps 0 to Both, 1 to None, 2 to Increase Only and 3 to Decrease
            ' Only. Any other value leaves the cell empty. Val then CInt means "" becomes 0
            ' (Both), and CInt rounds half to even: "2.6" becomes 3 (Decrease Only) and "2.5"
            ' becomes 2 (Increase Only).
            If QtyChangable = True Then
                Dim rowchange As Integer = CInt(Val(dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("qty_change").ToString))
                Dim lstchange As String = ""
                If rowchange = 0 Then
                    lstchange = "Both"
                ElseIf rowchange = 1 Then
                    lstchange = "None"
                ElseIf rowchange = 2 Then
                    lstchange = "Increase Only"
                ElseIf rowchange = 3 Then
                    lstchange = "Decrease Only"
                End If
                ' The translated word is appended like any other cell.
                If lst = "" Then
                    lst = lst & lstchange

                Else
                    lst = lst & "|" & lstchange

                End If
            End If
            ' Batch prints "batch".
            If Batch = True Then
                If lst = "" Then
                    lst = lst & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("batch").ToString

                Else
                    lst = lst & "|" & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("batch").ToString

                End If
            End If
            ' Order prints "pos_sequence".
            If Order = True Then
                If lst = "" Then
                    lst = lst & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("pos_sequence").ToString

                Else
                    lst = lst & "|" & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("pos_sequence").ToString

                End If
            End If
            ' Remark text gets the same CR+LF to "~~newline~~" substitution and qualifyCSV as
            ' Description.
            If Remark = True Then
                If lst = "" Then
                    lst = lst & qualifyCSV(dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("typenote").ToString.Replace(vbNewLine, "~~newline~~"))
                Else
                    lst = lst & "|" & qualifyCSV(dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("typenote").ToString.Replace(vbNewLine, "~~newline~~"))
                End If
            End If
            ' First level commission prints "sales_agent_comm_entitle".
            If FirstLvlComm = True Then
                If lst = "" Then
                    lst = lst & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("sales_agent_comm_entitle").ToString
                Else
                    lst = lst & "|" & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("sales_agent_comm_entitle").ToString
                End If
            End If

            ' Max commission prints "max_commission".
            If MaxCommission = True Then
                If lst = "" Then
                    lst = lst & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("max_commission").ToString
                Else
                    lst = lst & "|" & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("max_commission").ToString
                End If
            End If
            ' Redeemable prints "redeemable".
            If Redeemable = True Then
                If lst = "" Then
                    lst = lst & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("redeemable").ToString
                Else
                    lst = lst & "|" & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("redeemable").ToString
                End If
            End If
            ' Affiliate model prints "model_name".
            If AffiliateModel = True Then
                If lst = "" Then
                    lst = lst & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("model_name").ToString
                Else
                    lst = lst & "|" & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("model_name").ToString
                End If
            End If
            ' Must change price prints "must_change_price".
            If MustChangePrice = True Then
                If lst = "" Then
                    lst = lst & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("must_change_price").ToString
                Else
                    lst = lst & "|" & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("must_change_price").ToString
                End If
            End If
            ' Must change qty prints "must_change_qty".
            If MushChangeQty = True Then
                If lst = "" Then
                    lst = lst & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("must_change_qty").ToString
                Else
                    lst = lst & "|" & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("must_change_qty").ToString
                End If
            End If
            ' Mfg expiry control prints "mfg_expiry_ctrl".
            If MfgExpCtrl = True Then
                If lst = "" Then
                    lst = lst & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("mfg_expiry_ctrl").ToString
                Else
                    lst = lst & "|" & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("mfg_expiry_ctrl").ToString
                End If
            End If
            ' Custom expiry control prints "custom_expiry_ctrl".
            If CustomExtCtrl = True Then
                If lst = "" Then
                    lst = lst & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("custom_expiry_ctrl").ToString
                Else
                    lst = lst & "|" & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("custom_expiry_ctrl").ToString
                End If
            End If
            ' Auto add locker prints "add_to_locker".
            If AutoAddLocker = True Then
                If lst = "" Then
                    lst = lst & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("add_to_locker").ToString
                Else
                    lst = lst & "|" & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("add_to_locker").ToString
                End If
            End If
            ' Auto petty cash out prints "auto_pettycash_out".
            If AutoPetthCashOut = True Then
                If lst = "" Then
                    lst = lst & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("auto_pettycash_out").ToString
                Else
                    lst = lst & "|" & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("auto_pettycash_out").ToString
                End If
            End If
            ' Qty limit for discount prints "disc_qty_limit".
            If QtyLimitForDisc = True Then
                If lst = "" Then
                    lst = lst & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("disc_qty_limit").ToString
                Else
                    lst = lst & "|" & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("disc_qty_limit").ToString
                End If
            End If
            ' Qty limit for transaction prints "qty_limit".
            If QtyLimitForTrans = True Then
                If lst = "" Then
                    lst = lst & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("qty_limit").ToString
                Else
                    lst = lst & "|" & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("qty_limit").ToString
                End If
            End If
            ' Non profit prints "non_profit".
            If NonProfit = True Then
                If lst = "" Then
                    lst = lst & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("non_profit").ToString
                Else
                    lst = lst & "|" & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("non_profit").ToString
                End If
            End If
            ' Serial control online prints "serial_ctrl_online" without Yes/No conversion.
            If SerialCtrlOnline = True Then
                If lst = "" Then
                    lst = lst & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("serial_ctrl_online").ToString
                Else
                    lst = lst & "|" & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("serial_ctrl_online").ToString
                End If
            End If
            ' The Reload Credit cell is the row's "standard_price" value.
            If ReloadCredit = True Then
                If lst = "" Then
                    lst = lst & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("standard_price").ToString
                Else
                    lst = lst & "|" & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("standard_price").ToString
                End If
            End If
            ' Qty by receipt time prints "qty_by_time".
            If QtyByReceiptTime = True Then
                If lst = "" Then
                    lst = lst & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("qty_by_time").ToString
                Else
                    lst = lst & "|" & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("qty_by_time").ToString
                End If
            End If
            ' Status prints "status".
            If Status = True Then
                If lst = "" Then
                    lst = lst & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("status").ToString
                Else
                    lst = lst & "|" & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("status").ToString
                End If
            End If
            ' Customer check prints "customer_check".
            If CustomerCheck = True Then
                If lst = "" Then
                    lst = lst & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("customer_check").ToString
                Else
                    lst = lst & "|" & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("customer_check").ToString
                End If
            End If
            ' Minimum price prints "min_price".
            If MinimumPrice = True Then
                If lst = "" Then
                    lst = lst & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("min_price").ToString
                Else
                    lst = lst & "|" & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("min_price").ToString
                End If
            End If
            ' Properties prints "properties_name".
            If Properties = True Then
                If lst = "" Then
                    lst = lst & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("properties_name").ToString
                Else
                    lst = lst & "|" & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("properties_name").ToString
                End If
            End If
            ' Button colour prints "item_btn_colour" as stored.
            If ItemBtnColour = True Then
                If lst = "" Then
                    lst = lst & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("item_btn_colour").ToString
                Else
                    lst = lst & "|" & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("item_btn_colour").ToString
                End If
            End If
            ' Auto hide prints "auto_hide".
            If AutoHide = True Then
                If lst = "" Then
                    lst = lst & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("auto_hide").ToString
                Else
                    lst = lst & "|" & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("auto_hide").ToString
                End If
            End If
            ' Options limit prints "options_limit".
            If OptionsLimit = True Then
                If lst = "" Then
                    lst = lst & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("options_limit").ToString
                Else
                    lst = lst & "|" & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("options_limit").ToString
                End If
            End If
            ' Must service by prints "must_service_by".
            If MustServiceBy = True Then
                If lst = "" Then
                    lst = lst & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("must_service_by").ToString
                Else
                    lst = lst & "|" & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("must_service_by").ToString
                End If
            End If
            ' Tourism tax enabled prints its raw value, not Yes or No.
            If TourismTaxEnabled = True Then
                If lst = "" Then
                    lst = lst & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("tourism_tax_enabled").ToString
                Else
                    lst = lst & "|" & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("tourism_tax_enabled").ToString
                End If
            End If
            ' Tourism tax type prints "tourism_tax_type".
            If TourismTaxType = True Then
                If lst = "" Then
                    lst = lst & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("tourism_tax_type").ToString
                Else
                    lst = lst & "|" & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("tourism_tax_type").ToString
                End If
            End If
            ' Tourism tax amount prints "tourism_tax_amount".
            If TourismTaxAmount = True Then
                If lst = "" Then
                    lst = lst & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("tourism_tax_amount").ToString
                Else
                    lst = lst & "|" & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("tourism_tax_amount").ToString
                End If
            End If
            ' Auto add locker days prints "add_to_locker_days".
            If AutoAddLockerDays = True Then
                If lst = "" Then
                    lst = lst & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("add_to_locker_days").ToString
                Else
                    lst = lst & "|" & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("add_to_locker_days").ToString
                End If
            End If
            ' Price code prints "pricecode".
            If PriceCode = True Then
                If lst = "" Then
                    lst = lst & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("pricecode").ToString
                Else
                    lst = lst & "|" & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("pricecode").ToString
                End If
            End If
            ' Price type prints "price_type".
            If PriceType = True Then
                If lst = "" Then
                    lst = lst & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("price_type").ToString
                Else
                    lst = lst & "|" & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("price_type").ToString
                End If
            End If
            ' Price type amount prints "price_type_amount".
            If PriceTypeAmount = True Then
                If lst = "" Then
                    lst = lst & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("price_type_amount").ToString
                Else
                    lst = lst & "|" & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("price_type_amount").ToString
                End If
            End If
            ' Weight prints "weight_kg".
            If Weight = True Then
                If lst = "" Then
                    lst = lst & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("weight_kg").ToString
                Else
                    lst = lst & "|" & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("weight_kg").ToString
                End If
            End If
            ' Length prints "length_m".
            If Length = True Then
                If lst = "" Then
                    lst = lst & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("length_m").ToString
                Else
                    lst = lst & "|" & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("length_m").ToString
                End If
            End If
            ' Height prints "height_m".
            If Height = True Then
                If lst = "" Then
                    lst = lst & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("height_m").ToString
                Else
                    lst = lst & "|" & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("height_m").ToString
                End If
            End If
            ' Width prints "width_m".
            If Width = True Then
                If lst = "" Then
                    lst = lst & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("width_m").ToString
                Else
                    lst = lst & "|" & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("width_m").ToString
                End If
            End If
            ' Item options are fetched with one getItemOptionsList call per row, and the result is
            ' inserted unchanged. A "|" or line break inside that text cannot be told apart from
            ' the row's own separators and line ends.
            If ItemOptions = True Then
                Dim itemuuid As String = dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("itemuuid").ToString
                str_itemoptions = getItemOptionsList(itemuuid)

                If lst = "" Then
                    lst = lst & str_itemoptions
                Else
                    lst = lst & "|" & str_itemoptions
                End If
            End If
            ' Shelf life prints "shelf_life".
            If ShelfLife = True Then
                If lst = "" Then
                    lst = lst & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("shelf_life").ToString
                Else
                    lst = lst & "|" & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("shelf_life").ToString
                End If
            End If
            ' Auto add service by prints "auto_add_serv_by".
            If AutoAddServBy = True Then
                If lst = "" Then
                    lst = lst & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("auto_add_serv_by").ToString
                Else
                    lst = lst & "|" & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("auto_add_serv_by").ToString
                End If
            End If
            ' Auto get weight prints "auto_get_weight".
            If AutoGetWeight = True Then
                If lst = "" Then
                    lst = lst & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("auto_get_weight").ToString
                Else
                    lst = lst & "|" & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("auto_get_weight").ToString
                End If
            End If
            ' Website prints "website".
            If Website = True Then
                If lst = "" Then
                    lst = lst & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("website").ToString
                Else
                    lst = lst & "|" & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("website").ToString
                End If
            End If
            ' Use later prints "uselater".
            If UseLater = True Then
                If lst = "" Then
                    lst = lst & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("uselater").ToString
                Else
                    lst = lst & "|" & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("uselater").ToString
                End If
            End If
            ' Life time quantity prints "life_time_qty".
            If LifeTimeQty = True Then
                If lst = "" Then
                    lst = lst & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("life_time_qty").ToString
                Else
                    lst = lst & "|" & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("life_time_qty").ToString
                End If
            End If
            ' Daily quantity prints "daily_qty".
            If DailyQty = True Then
                If lst = "" Then
                    lst = lst & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("daily_qty").ToString
                Else
                    lst = lst & "|" & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("daily_qty").ToString
                End If
            End If
            ' Must change remark prints "must_change_remark".
            If MustChangeRemark = True Then
                If lst = "" Then
                    lst = lst & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("must_change_remark").ToString
                Else
                    lst = lst & "|" & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("must_change_remark").ToString
                End If
            End If
            ' Workmanship prints "workmanship".
            If Workmanship = True Then
                If lst = "" Then
                    lst = lst & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("workmanship").ToString
                Else
                    lst = lst & "|" & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("workmanship").ToString
                End If
            End If
            ' Sales GL prints the stored "salesglacc" text with no lookup.
            If SalesGL = True Then
                If lst = "" Then
                    lst = lst & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("salesglacc").ToString
                Else
                    lst = lst & "|" & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("salesglacc").ToString
                End If
            End If
            ' Purchase GL prints "purchaseglacc" with no lookup.
            If PurchaseGL = True Then
                If lst = "" Then
                    lst = lst & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("purchaseglacc").ToString
                Else
                    lst = lst & "|" & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("purchaseglacc").ToString
                End If
            End If
            ' COGS GL prints "cogsglacc" with no lookup.
            If COGSGL = True Then
                If lst = "" Then
                    lst = lst & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("cogsglacc").ToString
                Else
                    lst = lst & "|" & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("cogsglacc").ToString
                End If
            End If
            ' Video link prints "video_link".
            If VideoLink = True Then
                If lst = "" Then
                    lst = lst & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("video_link").ToString
                Else
                    lst = lst & "|" & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("video_link").ToString
                End If
            End If
            ' Video duration prints "video_duration".
            If VideoDuration = True Then
                If lst = "" Then
                    lst = lst & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("video_duration").ToString
                Else
                    lst = lst & "|" & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("video_duration").ToString
                End If
            End If
            ' Max commission type prints "max_commission_type".
            If MaxCommissionType = True Then
                If lst = "" Then
                    lst = lst & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("max_commission_type").ToString
                Else
                    lst = lst & "|" & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("max_commission_type").ToString
                End If
            End If
            ' Cannot pay with prepaid prints "block_prepaid".
            If CannotPayWithPrepaid = True Then
                If lst = "" Then
                    lst = lst & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("block_prepaid").ToString
                Else
                    lst = lst & "|" & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("block_prepaid").ToString
                End If
            End If
            ' Tax GL account is resolved by uuid. The first time a uuid appears, getGLAccViaUUID
            ' is called and the result is stored. Later rows with the same uuid read the
            ' dictionary. Example: 50 selected rows sharing one tax_gluuid cause one lookup and 49
            ' cache hits. An empty uuid is looked up once and cached like any other key.
            If TaxGLAcc = True Then
                Dim gl_acc As String = ""

                If dictGLAcc.ContainsKey(dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("tax_gluuid").ToString) Then
                    gl_acc = dictGLAcc(dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("tax_gluuid").ToString)
                Else
                    gl_acc = accountObj.getGLAccViaUUID(dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("tax_gluuid").ToString)
                    dictGLAcc.Add(dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("tax_gluuid").ToString, gl_acc)
                End If

                ' The resolved account text is appended as the Tax Glacc cell.
                If lst = "" Then
                    lst = lst & gl_acc
                Else
                    lst = lst & "|" & gl_acc
                End If
            End If
            If InputTaxEnabled = True Then
                If lst = "" Then
                    lst = lst & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("input_tax_enabled").ToString
                Else
                    lst = lst & "|" & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("input_tax_enabled").ToString
                End If
            End If
            If InputTaxType = True Then
                If lst = "" Then
                    lst = lst & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("input_tax_type").ToString
                Else
                    lst = lst & "|" & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("input_tax_type").ToString
                End If
            End If
            If InputTaxAmount = True Then
                If lst = "" Then
                    lst = lst & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("input_tax_amount").ToString
                Else
                    lst = lst & "|" & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("input_tax_amount").ToString
                End If
            End If
            If InputTaxCode = True Then
                If lst = "" Then
                    lst = lst & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("input_tax_code").ToString
                Else
                    lst = lst & "|" & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("input_tax_code").ToString
                End If
            End If
            ' Input tax GL uses the same dictionary as Tax GL. A uuid already resolved for the Tax
            ' Glacc column of any earlier row is reused here without another lookup, and the
            ' reverse is also true.
            If InputTaxGLAcc = True Then
                Dim input_gl_acc As String = ""

                If dictGLAcc.ContainsKey(dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("input_tax_gluuid").ToString) Then
                    input_gl_acc = dictGLAcc(dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("input_tax_gluuid").ToString)
                Else
                    input_gl_acc = accountObj.getGLAccViaUUID(dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("input_tax_gluuid").ToString)
                    dictGLAcc.Add(dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("input_tax_gluuid").ToString, input_gl_acc)
                End If

                ' The resolved input-tax account text is appended as its cell.
                If lst = "" Then
                    lst = lst & input_gl_acc
                Else
                    lst = lst & "|" & input_gl_acc
                End If
            End If
            ' Priceuuid prints the raw "priceuuid" field.
            If priceid = True Then
                If lst = "" Then
                    lst = lst & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("priceuuid").ToString

                Else
                    lst = lst & "|" & dgwInventory.GetDataRow(dgwInventory.GetSelectedRows(i))("priceuuid").ToString
                End If
            End If
            ' When Blank is on, its underscore strip is always the last cell of each row line.
            If Blank = True Then
                If lst = "" Then
                    lst = lst & "  _________   "
                Else
                    lst = lst & "|" & "  _________   "
                End If
            End If


            ' The counter advances after the row is built, so the progress text and the No cell of
            ' the next row both see the next number.
            itemCount = itemCount + 1
            ' Each row line is followed by a "~~dashline~~" marker line.
            data = data & lst & vbNewLine & "~~dashline~~" & vbNewLine
        Next

        ' Row data is appended once, after the loop, followed by an extra line break.
        strImport = strImport & data & vbNewLine
        ' "~~Double line~~" is the final marker of the result.
        strImport = strImport & "~~Double line~~" & vbNewLine

        ' Closes the wait form opened before the loop, once every selected row has been built.
        SplashScreenManager.CloseForm(False)

        Return strImport
    End Function



End Class
