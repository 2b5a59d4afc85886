' Holds the settings of one item price as plain properties and lays out a DevExpress
' PropertyGridControl that edits them. The settings cover member category, quantity rules, prices,
' discount, recurrence and a promotion schedule. layout must run first: it keeps the grid in
' _propgrid, gives each known row a caption and editor, hooks the price and quantity handlers, and
' moves rows from the default category into Member, Price, Promotion and Recurrence categories.
' The handlers keep totalPrice and unitPrice in step through one effective quantity: 1 when qtyFr
' is below qtyTo, otherwise qtyFr. Each handler on an EditValueChanging event copies the pending
' value into its property before the matching changed handler recalculates, so the recalculation
' sees the new figure.
Imports System.ComponentModel
Imports DevExpress.XtraVerticalGrid

''' <summary>
''' Serves both as the object whose public properties the grid edits and as the owner of the grid's
''' layout and editing logic. Every property reads and writes its backing field directly, with no
''' validation.
''' </summary>
Public Class clsItemPriceProperties
    Private _memberCat As String
    ''' <summary>
    ''' Starts at -1, which is also the lowest value the Min Qty spin editor accepts.
    ''' </summary>
    Private _minQty As Double = -1
    Private _allowQtyToChange As String
    Private _availableToAllBranches As Boolean
    Private _availableToAllMemberCategory As Boolean
    Private _priceTitle As String
    Private _priceCode As String
    Private _pricechangeable As Boolean
    Private _totalPrice As Double
    Private _unitPrice As Double
    ''' <summary>
    ''' With the defaults qtyFr = 1 and qtyTo = -1, the test qtyFr &lt; qtyTo is false, so the
    ''' handlers' effective quantity starts as qtyFr, which is 1.
    ''' </summary>
    Private _qtyFr As Double = 1
    Private _qtyTo As Double = -1
    Private _unit As String
    Private _disc As Double
    Private _discType As String
    ''' <summary>
    ''' Decides whether the discount rows or the member fixed price row is editable, through
    ''' chkMemberFixPriceCheckChange.
    ''' </summary>
    Private _fix_and_force_display_price As Boolean
    Private _MemberFixPrice As Double
    Private _paymentType As String
    Private _initiateAction As String
    Private _expiryAction As String
    Private _membershipCutOffDay As Integer
    Private _membershipCutOffMonth As Integer
    'promotion time
    Private _promoTimeType As String
    ''' <summary>
    ''' Promotion window: start and end date-times and start and end times of day. timeRange_enable
    ''' keeps one of the two pairs read-only. The flags below hold one choice per weekday.
    ''' </summary>
    Private _promoStartDatetime As Date
    Private _promoEndDatetime As Date
    Private _promoStartTime As Date
    Private _promoEndTime As Date
    Private _promoSunday As Boolean
    Private _promoMonday As Boolean
    Private _promoTuesday As Boolean
    Private _promoWednesday As Boolean
    Private _promoThursday As Boolean
    Private _promoFriday As Boolean
    Private _promoSaturday As Boolean

    ''' <summary>
    ''' Set by layout and read by chkMemberFixPriceCheckChange. It is Nothing until layout has run,
    ''' so that handler depends on layout being called first.
    ''' </summary>
    Public _propgrid As DevExpress.XtraVerticalGrid.PropertyGridControl

    ''' <summary>
    ''' Works in four passes: names the default category, adds the four category rows if they are
    ''' missing, gives each recognised child row a caption and editor, then moves recognised rows
    ''' into their categories in a fixed order. The grid must already hold the object's properties,
    ''' because rows are matched by "row" plus a property name. Every moved row is fetched from
    ''' categoryMisc, so those rows must exist there when the move block runs.
    ''' </summary>
    Sub layout(ByRef propgrid As DevExpress.XtraVerticalGrid.PropertyGridControl)

        _propgrid = propgrid

        ' NoSort keeps rows in the order set by the Index assignments below rather than sorting
        ' them alphabetically.
        propgrid.OptionsBehavior.PropertySort = DevExpress.XtraVerticalGrid.PropertySort.NoSort

        ' The first top-level row is treated as the catch-all category and named categoryMisc. The
        ' rest of this method finds it by that name and moves rows out of it.
        If propgrid.Rows("categoryMisc") Is Nothing Then
            propgrid.Rows.Item(0).Name = "categoryMisc"
        End If

        ' Each category row is created fresh but added only when no row of that name exists yet,
        ' so repeated calls do not duplicate categories. When a row of that name already exists,
        ' the new instance stays outside the grid.
        Dim catMember As New DevExpress.XtraVerticalGrid.Rows.CategoryRow
        catMember.Properties.Caption = "Member"
        catMember.Name = "crMember"
        If propgrid.Rows("crMember") Is Nothing Then
            propgrid.Rows.Add(catMember)
            ' Index sets the position among top-level rows: Member 0, Price 1, Promotion 2,
            ' Recurrence 3. categoryMisc is then pushed to 4.
            propgrid.Rows("crMember").Index = 0
        End If

        Dim catPrice As New DevExpress.XtraVerticalGrid.Rows.CategoryRow
        catPrice.Properties.Caption = "Price"
        catPrice.Name = "crPrice"
        If propgrid.Rows("crPrice") Is Nothing Then
            propgrid.Rows.Add(catPrice)
            propgrid.Rows("crPrice").Index = 1
        End If

        Dim catPromotion As New DevExpress.XtraVerticalGrid.Rows.CategoryRow
        catPromotion.Properties.Caption = "Promotion"
        catPromotion.Name = "crPromotion"
        If propgrid.Rows("crPromotion") Is Nothing Then
            propgrid.Rows.Add(catPromotion)
            propgrid.Rows("crPromotion").Index = 2
        End If

        Dim catRecurrence As New DevExpress.XtraVerticalGrid.Rows.CategoryRow
        catRecurrence.Properties.Caption = "Recurrence"
        catRecurrence.Name = "crRecurrence"
        If propgrid.Rows("crRecurrence") Is Nothing Then
            propgrid.Rows.Add(catRecurrence)
            propgrid.Rows("crRecurrence").Index = 3
        End If

        ' categoryMisc goes last, so any rows that are not moved stay at the bottom of the grid.
        propgrid.Rows("categoryMisc").Index = 4


        ' Visits only top-level rows and their direct children. Each child is matched by name and
        ' gets a caption; most also get a new repository editor, registered in
        ' propgrid.RepositoryItems and set as the row's RowEdit. Names without a Case keep the
        ' grid's default caption and editor.
        For Each base As DevExpress.XtraVerticalGrid.Rows.BaseRow In propgrid.Rows

            For Each chbase As DevExpress.XtraVerticalGrid.Rows.BaseRow In base.ChildRows
                Select Case chbase.Name
                    Case "rowmemberCat"
                        chbase.Properties.Caption = "Member Category"
                        ' Lookup editor filled from a clsReportDB table. category_desc is shown
                        ' and membership_category_uuid is hidden but stored, so memberCat receives
                        ' the uuid value rather than the displayed text.
                        Dim db As New clsReportDB

                        Dim reio As New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
                        reio.DataSource = db.getMemberCat_dt
                        reio.Name = "membercat"
                        reio.NullText = ""
                        ' PopulateColumns builds the columns from the data source, so it must come
                        ' before the Columns(...) lookups, which need those column names to exist
                        ' in the table.
                        reio.PopulateColumns()
                        reio.Columns("category_desc").Caption = "Category"
                        reio.Columns("membership_category_uuid").Visible = False
                        reio.DisplayMember = "category_desc"
                        reio.ValueMember = "membership_category_uuid"

                        propgrid.RepositoryItems.Add(reio)
                        chbase.Properties.RowEdit = reio
                    Case "rowminQty"
                        chbase.Properties.Caption = "Min Qty to Qualify"
                        Dim reio As New DevExpress.XtraEditors.Repository.RepositoryItemSpinEdit
                        reio.Name = "nuMinQty"
                        reio.Increment = 1
                        ' Whole-number spinner from -1 to 10000, matching _minQty's starting value
                        ' of -1.
                        reio.MinValue = -1
                        reio.MaxValue = 10000
                        reio.IsFloatValue = False

                        propgrid.RepositoryItems.Add(reio)
                        chbase.Properties.RowEdit = reio
                    Case "rowallowQtyToChange"
                        chbase.Properties.Caption = "Allow Qty To Change"
                        ' Offers Both, Increase, Decrease and None as the text choices for
                        ' allowQtyToChange.
                        Dim reio As New DevExpress.XtraEditors.Repository.RepositoryItemComboBox
                        reio.Name = "allowQtyToChange"
                        reio.NullText = ""
                        reio.Items.Add("Both")
                        reio.Items.Add("Increase")
                        reio.Items.Add("Decrease")
                        reio.Items.Add("None")


                        propgrid.RepositoryItems.Add(reio)
                        chbase.Properties.RowEdit = reio
                    Case "rowavailableToAllBranches"
                        chbase.Properties.Caption = "Available to all branches"
                        Dim reio As New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
                        reio.Name = "availableToAllBranches"


                        propgrid.RepositoryItems.Add(reio)
                        chbase.Properties.RowEdit = reio
                    Case "rowavailableToAllMemberCategory"
                        chbase.Properties.Caption = "Available to all member categories"
                        Dim reio As New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
                        reio.Name = "availableToAllMemberCategory"


                        propgrid.RepositoryItems.Add(reio)
                        chbase.Properties.RowEdit = reio
                    Case "rowpriceTitle"
                        chbase.Properties.Caption = "Price Title"
                    Case "rowpriceCode"
                        chbase.Properties.Caption = "Price Code"
                    Case "rowpricechangable"
                        chbase.Properties.Caption = "Price Changable"
                    Case "rowtotalPrice"
                        chbase.Properties.Caption = "Total Price"
                        ' The numeric mask limits typing to numbers. EditValueChanging stores the
                        ' pending figure in totalPrice first, so calUnitPrice, run on
                        ' EditValueChanged, divides the new total rather than the old one.
                        Dim reio As New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
                        reio.Name = "ttlprice"
                        reio.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric

                        propgrid.RepositoryItems.Add(reio)
                        chbase.Properties.RowEdit = reio

                        ' The order matters: the changing handler writes totalPrice, then the
                        ' changed handler derives unitPrice from it.
                        AddHandler reio.EditValueChanging, AddressOf calTtlPriceChanging
                        AddHandler reio.EditValueChanged, AddressOf calUnitPrice
                    Case "rowunitPrice"
                        chbase.Properties.Caption = "Unit Price"
                        ' Mirrors the Total Price row: calUnitPriceChanging stores the typed unit
                        ' price, then calTtlPrice multiplies it by the effective quantity.
                        Dim reio As New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
                        reio.Name = "uprice"
                        reio.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric

                        propgrid.RepositoryItems.Add(reio)
                        chbase.Properties.RowEdit = reio

                        AddHandler reio.EditValueChanging, AddressOf calUnitPriceChanging
                        AddHandler reio.EditValueChanged, AddressOf calTtlPrice
                    Case "rowqtyFr"
                        chbase.Properties.Caption = "Qty From"
                        ' Decimal spinner with three places ("N3"), from 0.001 to 10000. A Qty
                        ' From entered here is therefore never zero, so dividing a total by qtyFr
                        ' gives a finite unit price.
                        Dim reio As New DevExpress.XtraEditors.Repository.RepositoryItemSpinEdit
                        reio.Name = "nuQtyFr"
                        reio.Increment = 1
                        reio.MinValue = 0.001D
                        reio.MaxValue = 10000
                        reio.IsFloatValue = True
                        reio.DisplayFormat.FormatString = "N3"
                        reio.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
                        reio.EditMask = "N3"

                        ' spinFr writes the pending value into qtyFr before ValueChanged runs
                        ' calItemPriceFr, so the recalculation uses the new quantity.
                        AddHandler reio.EditValueChanging, AddressOf spinFr
                        AddHandler reio.ValueChanged, AddressOf calItemPriceFr

                        propgrid.RepositoryItems.Add(reio)
                        chbase.Properties.RowEdit = reio
                    Case "rowqtyTo"
                        chbase.Properties.Caption = "Qty To"
                        Dim reio As New DevExpress.XtraEditors.Repository.RepositoryItemSpinEdit
                        reio.Name = "nuQtyTo"
                        reio.Increment = 1
                        ' Qty To may go down to -1. Any value that is not above qtyFr makes the
                        ' effective quantity equal qtyFr.
                        reio.MinValue = -1
                        reio.MaxValue = 10000
                        reio.IsFloatValue = True
                        reio.DisplayFormat.FormatString = "N3"
                        reio.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
                        reio.EditMask = "N3"

                        ' Same pairing as Qty From: spinTo updates qtyTo first, then
                        ' calItemPriceTo recalculates the prices.
                        AddHandler reio.EditValueChanging, AddressOf spinTo
                        AddHandler reio.ValueChanged, AddressOf calItemPriceTo

                        propgrid.RepositoryItems.Add(reio)
                        chbase.Properties.RowEdit = reio

                    Case "rowunit"
                        chbase.Properties.Caption = "Unit"
                        Dim db As New clsReportDB
                        ' Unit lookup: the table from getUnit_dt("") shows unitname and stores
                        ' unituuid into the unit property.
                        Dim reio As New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
                        reio.DataSource = db.getUnit_dt("")
                        reio.Name = "unituuid"
                        reio.NullText = ""
                        reio.PopulateColumns()
                        reio.Columns("unitname").Caption = "Unit"
                        reio.Columns("unituuid").Visible = False
                        reio.DisplayMember = "unitname"
                        reio.ValueMember = "unituuid"

                        propgrid.RepositoryItems.Add(reio)
                        chbase.Properties.RowEdit = reio
                    Case "rowdisc"
                        chbase.Properties.Caption = "Discount"

                    Case "rowdiscType"
                        chbase.Properties.Caption = "Discount Type"
                        ' Offers Amount and Percentage. The disc row above has no Case editor, so
                        ' it keeps the grid's default editor for a Double.
                        Dim reio As New DevExpress.XtraEditors.Repository.RepositoryItemComboBox
                        reio.Name = "disctype"
                        reio.NullText = ""
                        reio.Items.Add("Amount")
                        reio.Items.Add("Percentage")

                        propgrid.RepositoryItems.Add(reio)
                        chbase.Properties.RowEdit = reio

                    Case "rowfix_and_force_display_price"
                        chbase.Properties.Caption = "Fix and Force Display Price"
                        Dim reio As New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
                        reio.Name = "availableToAllMemberCategory"


                        propgrid.RepositoryItems.Add(reio)
                        chbase.Properties.RowEdit = reio

                        ' Toggling the check runs chkMemberFixPriceCheckChange, which switches the
                        ' discount rows and the member fixed price row between editable and
                        ' read-only.
                        AddHandler reio.CheckedChanged, AddressOf chkMemberFixPriceCheckChange
                    Case "rowMemberFixPrice"
                        chbase.Properties.Caption = "Member Force Display Price"

                    Case "rowpaymentType"
                        chbase.Properties.Caption = "Payment Type"
                        ' Each recurrence lookup builds its own clsReportDB instance. The payment
                        ' type lookup shows name and stores payment_type_id.
                        Dim dbRecurr As New clsReportDB
                        Dim reioRecurr As New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
                        reioRecurr.DataSource = dbRecurr.getRecurrPaymentType_dt("")
                        reioRecurr.Name = "payment_type_id"
                        reioRecurr.NullText = ""
                        reioRecurr.PopulateColumns()
                        reioRecurr.Columns("name").Caption = "Payment Type"
                        reioRecurr.Columns("payment_type_id").Visible = False
                        reioRecurr.DisplayMember = "name"
                        reioRecurr.ValueMember = "payment_type_id"

                        propgrid.RepositoryItems.Add(reioRecurr)
                        chbase.Properties.RowEdit = reioRecurr

                    Case "rowinitiateAction"
                        chbase.Properties.Caption = "Initiate Action"
                        Dim dbRecurr As New clsReportDB
                        Dim reioRecurr As New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
                        ' Initiate and expiry actions use the same getRecurrAction_dt source and
                        ' columns: act_desc is shown and recurr_actuuid is stored.
                        reioRecurr.DataSource = dbRecurr.getRecurrAction_dt("")
                        reioRecurr.Name = "recurr_actuuid"
                        reioRecurr.NullText = ""
                        reioRecurr.PopulateColumns()
                        reioRecurr.Columns("act_desc").Caption = "Action"
                        reioRecurr.Columns("recurr_actuuid").Visible = False
                        reioRecurr.DisplayMember = "act_desc"
                        reioRecurr.ValueMember = "recurr_actuuid"

                        propgrid.RepositoryItems.Add(reioRecurr)
                        chbase.Properties.RowEdit = reioRecurr

                    Case "rowexpiryAction"
                        chbase.Properties.Caption = "Expiry Action"
                        Dim dbRecurr As New clsReportDB
                        Dim reioRecurr As New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
                        reioRecurr.DataSource = dbRecurr.getRecurrAction_dt("")
                        reioRecurr.Name = "recurr_actuuid"
                        reioRecurr.NullText = ""
                        reioRecurr.PopulateColumns()
                        reioRecurr.Columns("act_desc").Caption = "Action"
                        reioRecurr.Columns("recurr_actuuid").Visible = False
                        reioRecurr.DisplayMember = "act_desc"
                        reioRecurr.ValueMember = "recurr_actuuid"

                        propgrid.RepositoryItems.Add(reioRecurr)
                        chbase.Properties.RowEdit = reioRecurr

                    Case "rowmembershipCutOffDay"
                        chbase.Properties.Caption = "Membership Cut Off Day"
                        Dim reio As New DevExpress.XtraEditors.Repository.RepositoryItemComboBox
                        reio.Name = "cutOffDay"
                        reio.NullText = ""

                        ' Offers the day numbers 1 to 31 as text items; the month list below
                        ' offers 1 to 12 the same way.
                        For k = 1 To 31
                            reio.Items.Add(k.ToString)
                        Next

                        propgrid.RepositoryItems.Add(reio)
                        chbase.Properties.RowEdit = reio

                    Case "rowmembershipCutOffMonth"
                        chbase.Properties.Caption = "Membership Cut Off Month"
                        Dim reio As New DevExpress.XtraEditors.Repository.RepositoryItemComboBox
                        reio.Name = "cutOffMonth"
                        reio.NullText = ""

                        For k = 1 To 12
                            reio.Items.Add(k.ToString)
                        Next

                        propgrid.RepositoryItems.Add(reio)
                        chbase.Properties.RowEdit = reio

                    Case "rowpromoTimeType"
                        chbase.Properties.Caption = "Time Type"
                        ' Offers "Time Range" and "Daily" as the promotion time types.
                        Dim reio As New DevExpress.XtraEditors.Repository.RepositoryItemComboBox
                        reio.Name = "disctype"
                        reio.NullText = ""
                        reio.Items.Add("Time Range")
                        reio.Items.Add("Daily")

                        propgrid.RepositoryItems.Add(reio)
                        chbase.Properties.RowEdit = reio
                    Case "rowpromoStartDatetime"
                        chbase.Properties.Caption = "From"
                        Dim reio As New DevExpress.XtraEditors.Repository.RepositoryItemDateEdit
                        reio.Name = "dtFrom"
                        ' "dd MMM yyyy hh:mm tt" shows the date with a 12-hour time and an AM/PM
                        ' marker. The same pattern is the edit mask, so typed input must follow
                        ' it.
                        reio.DisplayFormat.FormatString = "dd MMM yyyy hh:mm tt"
                        reio.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
                        reio.EditMask = "dd MMM yyyy hh:mm tt"
                        ' Removes the editor's clear button, so the row cannot be blanked from its
                        ' dropdown.
                        reio.ShowClear = False

                        propgrid.RepositoryItems.Add(reio)
                        chbase.Properties.RowEdit = reio
                    Case "rowpromoEndDatetime"
                        chbase.Properties.Caption = "To"
                        Dim reio As New DevExpress.XtraEditors.Repository.RepositoryItemDateEdit
                        reio.Name = "dtTo"
                        reio.DisplayFormat.FormatString = "dd MMM yyyy hh:mm tt"
                        reio.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
                        reio.EditMask = "dd MMM yyyy hh:mm tt"
                        reio.ShowClear = False

                        propgrid.RepositoryItems.Add(reio)
                        chbase.Properties.RowEdit = reio
                    Case "rowpromoStartTime"
                        chbase.Properties.Caption = "From Time"
                        ' Time-only editor with a "hh:mm tt" pattern. promoStartTime and
                        ' promoEndTime are Date values, but only their time of day is shown and
                        ' typed here.
                        Dim reio As New DevExpress.XtraEditors.Repository.RepositoryItemTimeEdit
                        reio.Name = "tFrom"
                        reio.DisplayFormat.FormatString = "hh:mm tt"
                        reio.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
                        reio.EditMask = "hh:mm tt"

                        propgrid.RepositoryItems.Add(reio)
                        chbase.Properties.RowEdit = reio
                    Case "rowpromoEndTime"
                        chbase.Properties.Caption = "To Time"
                        Dim reio As New DevExpress.XtraEditors.Repository.RepositoryItemTimeEdit
                        reio.Name = "tTo"
                        reio.DisplayFormat.FormatString = "hh:mm tt"
                        reio.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
                        reio.EditMask = "hh:mm tt"

                        propgrid.RepositoryItems.Add(reio)
                        chbase.Properties.RowEdit = reio

                    ' One check row per weekday; Monday to Saturday below follow the same pattern.
                    Case "rowpromoSunday"
                        chbase.Properties.Caption = "Sunday"
                        Dim reio As New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
                        reio.Name = "sunday"


                        propgrid.RepositoryItems.Add(reio)
                        chbase.Properties.RowEdit = reio
                    Case "rowpromoMonday"
                        chbase.Properties.Caption = "Monday"
                        Dim reio As New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
                        reio.Name = "monday"


                        propgrid.RepositoryItems.Add(reio)
                        chbase.Properties.RowEdit = reio
                    Case "rowpromoTuesday"
                        chbase.Properties.Caption = "Tuesday"
                        Dim reio As New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
                        reio.Name = "tuesday"


                        propgrid.RepositoryItems.Add(reio)
                        chbase.Properties.RowEdit = reio
                    Case "rowpromoWednesday"
                        chbase.Properties.Caption = "Wednesday"
                        Dim reio As New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
                        reio.Name = "wednesday"


                        propgrid.RepositoryItems.Add(reio)
                        chbase.Properties.RowEdit = reio
                    Case "rowpromoThursday"
                        chbase.Properties.Caption = "Thursday"
                        Dim reio As New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
                        reio.Name = "thursday"


                        propgrid.RepositoryItems.Add(reio)
                        chbase.Properties.RowEdit = reio
                    Case "rowpromoFriday"
                        chbase.Properties.Caption = "Friday"
                        Dim reio As New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
                        reio.Name = "friday"


                        propgrid.RepositoryItems.Add(reio)
                        chbase.Properties.RowEdit = reio
                    Case "rowpromoSaturday"
                        chbase.Properties.Caption = "Saturday"
                        Dim reio As New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
                        reio.Name = "saturday"


                        propgrid.RepositoryItems.Add(reio)
                        chbase.Properties.RowEdit = reio

                    ' The check editor for the row of the price_changeable property, whose backing
                    ' field is _pricechangeable.
                    Case "rowprice_changeable"
                        chbase.Properties.Caption = "Price Changeable"
                        Dim reio As New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
                        reio.Name = "priceC"


                        propgrid.RepositoryItems.Add(reio)
                        chbase.Properties.RowEdit = reio

                End Select
            Next

        Next

        ' The moves run only when catMember was added during this call. If crMember already
        ' existed, the fresh catMember was never added to the grid and its Index is -1.
        If catMember.Index <> -1 Then

            ' Re-asserting the category positions after the editor pass keeps Member first and
            ' Price second.
            catMember.Index = 0
            catPrice.Index = 1

            Dim row As DevExpress.XtraVerticalGrid.Rows.BaseRow

            ' Each row is taken out of categoryMisc, moved under its target category with MoveRow,
            ' then given its Index there. The Index values set the on-screen order; Member
            ' receives five rows at 0 to 4.
            row = propgrid.Rows("categoryMisc").ChildRows("rowmemberCat")
            propgrid.MoveRow(row, catMember, False)
            row.Index = 0
            row = propgrid.Rows("categoryMisc").ChildRows("rowminQty")
            propgrid.MoveRow(row, catMember, False)
            row.Index = 1
            row = propgrid.Rows("categoryMisc").ChildRows("rowallowQtyToChange")
            propgrid.MoveRow(row, catMember, False)
            row.Index = 2
            row = propgrid.Rows("categoryMisc").ChildRows("rowavailableToAllBranches")
            propgrid.MoveRow(row, catMember, False)
            row.Index = 3
            row = propgrid.Rows("categoryMisc").ChildRows("rowavailableToAllMemberCategory")
            propgrid.MoveRow(row, catMember, False)
            row.Index = 4

            ' Price rows at Index 0 to 10: title, code, total, unit price, qty from, qty to, unit,
            ' discount, discount type, fix-and-force flag, member fixed price. The
            ' price_changeable row is not moved, so it stays in categoryMisc at the bottom.
            row = propgrid.Rows("categoryMisc").ChildRows("rowpriceTitle")
            propgrid.MoveRow(row, catPrice, False)
            row.Index = 0
            row = propgrid.Rows("categoryMisc").ChildRows("rowpriceCode")
            propgrid.MoveRow(row, catPrice, False)
            row.Index = 1
            row = propgrid.Rows("categoryMisc").ChildRows("rowtotalPrice")
            propgrid.MoveRow(row, catPrice, False)
            row.Index = 2
            row = propgrid.Rows("categoryMisc").ChildRows("rowunitPrice")
            propgrid.MoveRow(row, catPrice, False)
            row.Index = 3
            row = propgrid.Rows("categoryMisc").ChildRows("rowqtyFr")
            propgrid.MoveRow(row, catPrice, False)
            row.Index = 4
            row = propgrid.Rows("categoryMisc").ChildRows("rowqtyTo")
            propgrid.MoveRow(row, catPrice, False)
            row.Index = 5
            row = propgrid.Rows("categoryMisc").ChildRows("rowunit")
            propgrid.MoveRow(row, catPrice, False)
            row.Index = 6
            row = propgrid.Rows("categoryMisc").ChildRows("rowdisc")
            propgrid.MoveRow(row, catPrice, False)
            row.Index = 7
            row = propgrid.Rows("categoryMisc").ChildRows("rowdiscType")
            propgrid.MoveRow(row, catPrice, False)
            row.Index = 8
            row = propgrid.Rows("categoryMisc").ChildRows("rowfix_and_force_display_price")
            propgrid.MoveRow(row, catPrice, False)
            row.Index = 9
            row = propgrid.Rows("categoryMisc").ChildRows("rowMemberFixPrice")
            propgrid.MoveRow(row, catPrice, False)
            row.Index = 10

            'recurr
            row = propgrid.Rows("categoryMisc").ChildRows("rowpaymentType")
            ' Recurrence order: payment type, initiate action, expiry action, cut-off day, cut-off
            ' month.
            propgrid.MoveRow(row, catRecurrence, False)
            row.Index = 1
            row = propgrid.Rows("categoryMisc").ChildRows("rowinitiateAction")
            propgrid.MoveRow(row, catRecurrence, False)
            row.Index = 2
            row = propgrid.Rows("categoryMisc").ChildRows("rowexpiryAction")
            propgrid.MoveRow(row, catRecurrence, False)
            row.Index = 3
            row = propgrid.Rows("categoryMisc").ChildRows("rowmembershipCutOffDay")
            propgrid.MoveRow(row, catRecurrence, False)
            row.Index = 4
            row = propgrid.Rows("categoryMisc").ChildRows("rowmembershipCutOffMonth")
            propgrid.MoveRow(row, catRecurrence, False)
            row.Index = 5

            'promotion
            row = propgrid.Rows("categoryMisc").ChildRows("rowpromoTimeType")
            ' Promotion order: time type, date-time From and To, time From and To, then Sunday to
            ' Saturday.
            propgrid.MoveRow(row, catPromotion, False)
            row.Index = 1
            row = propgrid.Rows("categoryMisc").ChildRows("rowpromoStartDatetime")
            propgrid.MoveRow(row, catPromotion, False)
            row.Index = 2
            row = propgrid.Rows("categoryMisc").ChildRows("rowpromoEndDatetime")
            propgrid.MoveRow(row, catPromotion, False)
            row.Index = 3
            row = propgrid.Rows("categoryMisc").ChildRows("rowpromoStartTime")
            propgrid.MoveRow(row, catPromotion, False)
            row.Index = 4
            row = propgrid.Rows("categoryMisc").ChildRows("rowpromoEndTime")
            propgrid.MoveRow(row, catPromotion, False)
            row.Index = 5
            row = propgrid.Rows("categoryMisc").ChildRows("rowpromoSunday")
            propgrid.MoveRow(row, catPromotion, False)
            row.Index = 6
            row = propgrid.Rows("categoryMisc").ChildRows("rowpromoMonday")
            propgrid.MoveRow(row, catPromotion, False)
            row.Index = 7
            row = propgrid.Rows("categoryMisc").ChildRows("rowpromoTuesday")
            propgrid.MoveRow(row, catPromotion, False)
            row.Index = 8
            row = propgrid.Rows("categoryMisc").ChildRows("rowpromoWednesday")
            propgrid.MoveRow(row, catPromotion, False)
            row.Index = 9
            row = propgrid.Rows("categoryMisc").ChildRows("rowpromoThursday")
            propgrid.MoveRow(row, catPromotion, False)
            row.Index = 10
            row = propgrid.Rows("categoryMisc").ChildRows("rowpromoFriday")
            propgrid.MoveRow(row, catPromotion, False)
            row.Index = 11
            row = propgrid.Rows("categoryMisc").ChildRows("rowpromoSaturday")
            propgrid.MoveRow(row, catPromotion, False)
            row.Index = 12

        End If

    End Sub

    ''' <summary>
    ''' When fix_and_force_display_price is True, the discount and discount type rows become
    ''' read-only and the member fixed price row editable; when False, the reverse. This way only
    ''' one of the two pricing routes is editable at a time. It reads the property rather than the
    ''' check editor, and it uses _propgrid, so layout must already have run.
    ''' </summary>
    Sub chkMemberFixPriceCheckChange()
        If fix_and_force_display_price Then
            _propgrid.Rows("rowdiscType").Properties.ReadOnly = True
            _propgrid.Rows("rowdisc").Properties.ReadOnly = True
            _propgrid.Rows("rowMemberFixPrice").Properties.ReadOnly = False
        Else

            _propgrid.Rows("rowdiscType").Properties.ReadOnly = False
            _propgrid.Rows("rowdisc").Properties.ReadOnly = False
            _propgrid.Rows("rowMemberFixPrice").Properties.ReadOnly = True
        End If
    End Sub

    ''' <summary>
    ''' Stores the unit price being typed while the edit is still pending, so calTtlPrice, on the
    ''' following EditValueChanged, multiplies the new figure. e.NewValue is an Object converted to
    ''' Double on assignment.
    ''' </summary>
    Private Sub calUnitPriceChanging(sender As Object, e As DevExpress.XtraEditors.Controls.ChangingEventArgs)

        unitPrice = e.NewValue

    End Sub

    ''' <summary>
    ''' Runs after a Total Price edit and divides totalPrice by the effective quantity. Example:
    ''' totalPrice 30, qtyFr 3, qtyTo -1 gives qty 3 (3 &lt; -1 is false) and unitPrice 10. With
    ''' qtyFr 2 and qtyTo 5, qty is 1 and unitPrice becomes 30.
    ''' </summary>
    Private Sub calUnitPrice(sender As Object, e As EventArgs)

        Dim newUnitPrice As Double


        ' Effective quantity: 1 when qtyFr is below qtyTo, otherwise qtyFr. calUnitPrice,
        ' calTtlPrice, calItemPriceFr and calItemPriceTo all use this same rule.
        Dim qty As Double = If(qtyFr < qtyTo, 1, qtyFr)
        newUnitPrice = totalPrice / qty

        ' Writes unitPrice only when the computed value differs from the current one.
        If Not newUnitPrice = unitPrice Then
            unitPrice = newUnitPrice
        End If
    End Sub

    ''' <summary>
    ''' Stores the total being typed before EditValueChanged runs calUnitPrice, so the division uses
    ''' the new total.
    ''' </summary>
    Private Sub calTtlPriceChanging(sender As Object, e As DevExpress.XtraEditors.Controls.ChangingEventArgs)

        totalPrice = e.NewValue

    End Sub

    ''' <summary>
    ''' Runs after a Unit Price edit and multiplies unitPrice by the effective quantity. Example:
    ''' unitPrice 2.5, qtyFr 4, qtyTo -1 gives qty 4 and totalPrice 10.
    ''' </summary>
    Private Sub calTtlPrice(sender As Object, e As EventArgs)

        Dim ttlPrice As Double


        Dim qty As Double = If(qtyFr < qtyTo, 1, qtyFr)
        ttlPrice = unitPrice * qty

        ' Writes whenever unitPrice is non-zero. When unitPrice is 0, ttlPrice is 0, so it writes
        ' only if totalPrice is not already 0; a zero unit price thus resets a non-zero total to
        ' 0.
        If unitPrice <> 0 Or Not ttlPrice = totalPrice Then
            totalPrice = ttlPrice
        End If
    End Sub

    ''' <summary>
    ''' Records the pending Qty From value so calItemPriceFr, on ValueChanged, works with the new
    ''' quantity.
    ''' </summary>
    Private Sub spinFr(sender As Object, e As DevExpress.XtraEditors.Controls.ChangingEventArgs)

        qtyFr = e.NewValue

    End Sub

    ''' <summary>
    ''' After a Qty From change, a positive unitPrice takes precedence and totalPrice is recomputed.
    ''' Only when unitPrice is 0 or below but totalPrice is positive is the unit price derived
    ''' instead; when both are 0 or below, nothing changes. Example: unitPrice 5, qtyFr changed to
    ''' 4, qtyTo -1 gives totalPrice 20.
    ''' </summary>
    Private Sub calItemPriceFr(sender As Object, e As EventArgs)

        Dim qty As Double = If(qtyFr < qtyTo, 1, qtyFr)

        If unitPrice > 0 Then
            totalPrice = unitPrice * qty
        ElseIf totalPrice > 0 Then
            unitPrice = totalPrice / qty
        End If

    End Sub

    ''' <summary>
    ''' Records the pending Qty To value before calItemPriceTo runs on ValueChanged.
    ''' </summary>
    Private Sub spinTo(sender As Object, e As DevExpress.XtraEditors.Controls.ChangingEventArgs)

        qtyTo = e.NewValue

    End Sub

    ''' <summary>
    ''' Same rule as calItemPriceFr, triggered by the Qty To spinner. Raising qtyTo above qtyFr
    ''' switches the effective quantity to 1. Example: qtyFr 4, unitPrice 5, qtyTo changed from -1
    ''' to 10 gives qty 1 and totalPrice 5.
    ''' </summary>
    Private Sub calItemPriceTo(sender As Object, e As EventArgs)

        Dim qty As Double = If(qtyFr < qtyTo, 1, qtyFr)

        If unitPrice > 0 Then
            totalPrice = unitPrice * qty
        ElseIf totalPrice > 0 Then
            unitPrice = totalPrice / qty
        End If

    End Sub

    ''' <summary>
    ''' The properties below pass values straight to their fields. layout and timeRange_enable find
    ''' grid rows by "row" plus these names, so renaming a property breaks the matching there.
    ''' </summary>
    Public Property paymentType As String
        Get
            Return _paymentType
        End Get
        Set(ByVal aValue As String)
            _paymentType = aValue
        End Set
    End Property
    Public Property price_changeable As Boolean

        Get
            Return _pricechangeable
        End Get
        Set(ByVal aValue As Boolean)
            _pricechangeable = aValue
        End Set

    End Property
    Public Property initiateAction As String
        Get
            Return _initiateAction
        End Get
        Set(ByVal aValue As String)
            _initiateAction = aValue
        End Set
    End Property
    Public Property expiryAction As String
        Get
            Return _expiryAction
        End Get
        Set(ByVal aValue As String)
            _expiryAction = aValue
        End Set
    End Property
    ''' <summary>
    ''' Integer cut-off day; the grid offers it as the text items 1 to 31.
    ''' </summary>
    Public Property membershipCutOffDay As Integer
        Get
            Return _membershipCutOffDay
        End Get
        Set(ByVal aValue As Integer)
            _membershipCutOffDay = aValue
        End Set
    End Property
    ''' <summary>
    ''' Integer cut-off month; the grid offers it as the text items 1 to 12.
    ''' </summary>
    Public Property membershipCutOffMonth As Integer
        Get
            Return _membershipCutOffMonth
        End Get
        Set(ByVal aValue As Integer)
            _membershipCutOffMonth = aValue
        End Set
    End Property
    ''' <summary>
    ''' Receives the membership_category_uuid value chosen in the Member Category lookup.
    ''' </summary>
    Public Property memberCat As String
        Get
            Return _memberCat
        End Get
        Set(ByVal aValue As String)
            _memberCat = aValue
        End Set
    End Property
    ''' <summary>
    ''' Backed by _minQty, which starts at -1.
    ''' </summary>
    Public Property minQty As Double
        Get
            Return _minQty
        End Get
        Set(ByVal aValue As Double)
            _minQty = aValue
        End Set
    End Property

    Public Property allowQtyToChange As String
        Get
            Return _allowQtyToChange
        End Get
        Set(ByVal aValue As String)
            _allowQtyToChange = aValue
        End Set
    End Property

    Public Property availableToAllBranches As Boolean
        Get
            Return _availableToAllBranches
        End Get
        Set(ByVal aValue As Boolean)
            _availableToAllBranches = aValue
        End Set
    End Property
    Public Property availableToAllMemberCategory As Boolean
        Get
            Return _availableToAllMemberCategory
        End Get
        Set(ByVal aValue As Boolean)
            _availableToAllMemberCategory = aValue
        End Set
    End Property

    ''' <summary>
    ''' Editable in the grid only while fix_and_force_display_price is True, once
    ''' chkMemberFixPriceCheckChange has run.
    ''' </summary>
    Public Property MemberFixPrice As Double
        Get
            Return _MemberFixPrice
        End Get
        Set(ByVal aValue As Double)
            _MemberFixPrice = aValue
        End Set
    End Property

    ''' <summary>
    ''' Receives the unituuid chosen in the Unit lookup.
    ''' </summary>
    Public Property unit As String
        Get
            Return _unit
        End Get
        Set(ByVal aValue As String)
            _unit = aValue
        End Set
    End Property

    Public Property discType As String
        Get
            Return _discType
        End Get
        Set(ByVal aValue As String)
            _discType = aValue
        End Set
    End Property

    Public Property disc As Double
        Get
            Return _disc
        End Get
        Set(ByVal aValue As Double)
            _disc = aValue
        End Set
    End Property

    ''' <summary>
    ''' Setting this in code does not run chkMemberFixPriceCheckChange; only the check editor's
    ''' CheckedChanged event does, so read-only states change only from grid edits.
    ''' </summary>
    Public Property fix_and_force_display_price As Boolean
        Get
            Return _fix_and_force_display_price
        End Get
        Set(ByVal aValue As Boolean)

            _fix_and_force_display_price = aValue

        End Set
    End Property

    Public Property priceTitle As String
        Get
            Return _priceTitle
        End Get
        Set(ByVal aValue As String)
            _priceTitle = aValue
        End Set
    End Property

    Public Property priceCode As String
        Get
            Return _priceCode
        End Get
        Set(ByVal aValue As String)
            _priceCode = aValue
        End Set
    End Property

    ''' <summary>
    ''' Set both by grid edits and by the recalculation handlers. Assigning it here triggers no
    ''' recalculation, so unitPrice is not updated from code.
    ''' </summary>
    Public Property totalPrice As Double
        Get
            Return _totalPrice
        End Get
        Set(ByVal aValue As Double)
            _totalPrice = aValue
        End Set
    End Property

    ''' <summary>
    ''' Set both by grid edits and by the recalculation handlers, which divide totalPrice by the
    ''' effective quantity to produce it.
    ''' </summary>
    Public Property unitPrice As Double
        Get
            Return _unitPrice
        End Get
        Set(ByVal aValue As Double)
            _unitPrice = aValue
        End Set
    End Property

    ''' <summary>
    ''' Starts at -1. Any value not greater than qtyFr makes the effective quantity qtyFr; a larger
    ''' value makes it 1.
    ''' </summary>
    Public Property qtyTo As Double
        Get
            Return _qtyTo
        End Get
        Set(ByVal aValue As Double)
            _qtyTo = aValue
        End Set
    End Property

    ''' <summary>
    ''' Starts at 1. It is the effective quantity whenever it is not below qtyTo.
    ''' </summary>
    Public Property qtyFr As Double
        Get
            Return _qtyFr
        End Get
        Set(ByVal aValue As Double)
            _qtyFr = aValue
        End Set
    End Property

    Public Property promoTimeType As String
        Get
            Return _promoTimeType
        End Get
        Set(ByVal aValue As String)
            _promoTimeType = aValue
        End Set
    End Property
    ''' <summary>
    ''' Editable only while timeRange_enable was last called with enable True.
    ''' </summary>
    Public Property promoStartDatetime As Date
        Get
            Return _promoStartDatetime
        End Get
        Set(ByVal aValue As Date)
            _promoStartDatetime = aValue
        End Set
    End Property
    Public Property promoEndDatetime As Date
        Get
            Return _promoEndDatetime
        End Get
        Set(ByVal aValue As Date)
            _promoEndDatetime = aValue
        End Set
    End Property
    ''' <summary>
    ''' Time-of-day value, editable only while timeRange_enable was last called with enable False.
    ''' </summary>
    Public Property promoStartTime As Date
        Get
            Return _promoStartTime
        End Get
        Set(ByVal aValue As Date)
            _promoStartTime = aValue
        End Set
    End Property
    Public Property promoEndTime As Date
        Get
            Return _promoEndTime
        End Get
        Set(ByVal aValue As Date)
            _promoEndTime = aValue
        End Set
    End Property
    Public Property promoSunday As Boolean
        Get
            Return _promoSunday
        End Get
        Set(ByVal aValue As Boolean)
            _promoSunday = aValue
        End Set
    End Property
    Public Property promoMonday As Boolean
        Get
            Return _promoMonday
        End Get
        Set(ByVal aValue As Boolean)
            _promoMonday = aValue
        End Set
    End Property
    Public Property promoTuesday As Boolean
        Get
            Return _promoTuesday
        End Get
        Set(ByVal aValue As Boolean)
            _promoTuesday = aValue
        End Set
    End Property
    Public Property promoWednesday As Boolean
        Get
            Return _promoWednesday
        End Get
        Set(ByVal aValue As Boolean)
            _promoWednesday = aValue
        End Set
    End Property
    Public Property promoThursday As Boolean
        Get
            Return _promoThursday
        End Get
        Set(ByVal aValue As Boolean)
            _promoThursday = aValue
        End Set
    End Property
    Public Property promoFriday As Boolean
        Get
            Return _promoFriday
        End Get
        Set(ByVal aValue As Boolean)
            _promoFriday = aValue
        End Set
    End Property
    Public Property promoSaturday As Boolean
        Get
            Return _promoSaturday
        End Get
        Set(ByVal aValue As Boolean)
            _promoSaturday = aValue
        End Set
    End Property
    ''' <summary>
    ''' With enable True, the From and To date-time rows become editable and the From Time and To
    ''' Time rows read-only; with False, the reverse. This keeps one kind of promotion window
    ''' editable at a time. Like layout, it scans only top-level rows and their direct children,
    ''' which is where layout places these rows.
    ''' </summary>
    Sub timeRange_enable(enable As Boolean, ByRef propgrid As DevExpress.XtraVerticalGrid.PropertyGridControl)
        For Each base As DevExpress.XtraVerticalGrid.Rows.BaseRow In propgrid.Rows
            For Each chbase As DevExpress.XtraVerticalGrid.Rows.BaseRow In base.ChildRows
                If chbase.Name = "rowpromoStartDatetime" Then
                    chbase.Properties.ReadOnly = Not enable

                End If
                If chbase.Name = "rowpromoEndDatetime" Then

                    chbase.Properties.ReadOnly = Not enable
                End If
                If chbase.Name = "rowpromoStartTime" Then


                    ' Set to enable rather than Not enable, so the time-of-day rows are always the
                    ' opposite of the date-time rows.
                    chbase.Properties.ReadOnly = enable
                End If
                If chbase.Name = "rowpromoEndTime" Then

                    chbase.Properties.ReadOnly = enable
                End If

            Next

        Next
    End Sub

End Class
