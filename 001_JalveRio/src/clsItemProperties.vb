' Holds the editable settings of one inventory item and presents them in a DevExpress
' PropertyGridControl. The grid is expected to arrive already holding one row per public property,
' named "row" plus the property name, under a single first category; layout then captions those
' rows, attaches editors, and moves them into themed category rows. The setters for batch,
' physical_check, serialControl and serial_Ctrl_online keep a chain of dependent flags consistent,
' and the *_enable methods toggle matching grid rows. Event handlers attached in layout convert a
' weight entry to kilograms and manage the photo file: capture, pick, view and delete, with an
' optional server upload and download.
Imports DevExpress.XtraVerticalGrid
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.Utils
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraVerticalGrid.Rows
Imports DevExpress.Images
Imports DevExpress.XtraSplashScreen
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraPrinting.Control
Imports System.Windows.Forms
Imports DevExpress.XtraEditors

''' <summary>
''' Field values persist between items until reset is called. The grid reference in _propgrid is not
''' cleared by reset.
''' </summary>
Public Class clsItemProperties
    ''' <summary>
    ''' An empty value means no item id. The image reset branch skips the server path update in that
    ''' case, and the upload and download URLs concatenate this value directly as their itemuuid
    ''' query parameter.
    ''' </summary>
    Private _itemuuid As String
    ''' <summary>
    ''' Local path of the item's photo. The camera and picker branches set it to the path returned
    ''' by copyPhotoToPOS, openOri and the view button open it, and the reset button deletes that
    ''' file and empties this field.
    ''' </summary>
    Private _img_loc As String
    Private _max_level As Integer
    Private _re_order As Integer
    Private _nickname As String
    Private _batch As String
    ''' <summary>
    ''' Shown in the Limit category next to max_level and re_order.
    ''' </summary>
    Private _options_limit As Integer
    Private _physicalcheck As Boolean
    ''' <summary>
    ''' The *_enable fields record whether the matching grid row should be editable or visible. The
    ''' *_enable methods read them to decide ReadOnly or Visible, then overwrite them with their
    ''' argument. reset sets them all to False.
    ''' </summary>
    Private _physicalcheck_enable As Boolean
    Private _serialCtrl As Boolean
    Private _serialCtrl_enable As Boolean
    Private _serialCtrlonline As Boolean
    Private _serialCtrlonline_enable As Boolean
    Private _consignmentproduct As Boolean
    Private _redeemableusingpoints As Boolean
    Private _blockFromPrepaid As Boolean
    Private _displayatposmarket As Boolean
    Private _provide1stlevelemployeecomm As Boolean
    Private _provide1stlevelemployeecomm_enable As Boolean
    ''' <summary>
    ''' Holds either a percentage or an amount. Which one is chosen through max_commission_type,
    ''' whose combobox offers "", Percentage and Amount.
    ''' </summary>
    Private _provide1stlevelemployeecommvalue As Double
    Private _max_commission_type As String
    Private _availabletoallbranches As Boolean
    Private _availabletoallmembercategories As Boolean
    Private _mustchangepriceonthefly As Boolean
    Private _mustchangequantityonthefly As Boolean
    Private _calculatequantityfromreceiptissuetime As Boolean
    Private _autopettycashouteachtransaction As Boolean
    Private _autohideenablerequired As Boolean
    Private _mustinsertservicebyonthefly As Boolean
    Private _autoaddtolocker As Boolean
    ''' <summary>
    ''' Counts the days used with auto_add_to_locker, per the caption layout gives this row.
    ''' </summary>
    Private _autoaddtolockernumber As Integer
    Private _pricechangeable As Boolean
    Private _customercheck As Boolean
    Private _mfgexpirycontrol As Boolean
    Private _customexpirycontrol As Boolean
    Private _nonprofit As Boolean
    Private _pos_sequence As Integer
    ''' <summary>
    ''' Stored as a String because weight_calculator writes FormatNumber output here: ten decimals
    ''' and no digit grouping.
    ''' </summary>
    Private _weight_kg As String
    ''' <summary>
    ''' _weight_select and _weight_unit are only the calculator's inputs. They are combined into
    ''' _weight_kg by weight_calculator and by nothing else here.
    ''' </summary>
    Private _weight_select As Double
    Private _weight_unit As String
    Private _length_m As Double
    Private _height_m As Double
    Private _width_m As Double
    Private _shelf_life As Integer
    Private _auto_add_serv_by As Boolean
    ''' <summary>
    ''' Both qty limits are edited through spin editors restricted to whole numbers from -1 to 100.
    ''' </summary>
    Private _disc_qty_limit As Integer
    Private _qty_limit As Integer
    ''' <summary>
    ''' Replaced by the image loaded from disk after a camera capture or file pick, and by the
    ''' noPhoto resource after an image reset.
    ''' </summary>
    Private _photo As Bitmap
    Private _auto_get_weight As Boolean
    Private _web_site As String
    Private _uselater As Boolean
    Private _life_time_qty As Double
    Private _daily_qty As Double
    Private _must_change_remark As Boolean
    Private _workmanship As Double
    Private _video_link As String
    Private _video_duration As Integer
    ''' <summary>
    ''' Set by layout or setPropGrid. The photo handlers write the new image back through it, so one
    ''' of those calls must come before any photo context button is clicked.
    ''' </summary>
    Private _propgrid As PropertyGridControl
    ''' <summary>
    ''' Edits in the grid reach weight_calculator through EditValueChanging before this setter runs.
    ''' So the handler reads the pending value from the event and the other calculator input from
    ''' here or from weight_unit.
    ''' </summary>
    Public Property weight_select As Double
        Get
            Return Me._weight_select
        End Get
        Set(value As Double)
            Me._weight_select = value
        End Set
    End Property
    ''' <summary>
    ''' Expected to be "", Gram, Carat or Pound, the items of the combobox layout attaches.
    ''' weight_calculator converts only those three named units.
    ''' </summary>
    Public Property weight_unit As String
        Get
            Return Me._weight_unit
        End Get
        Set(value As String)
            Me._weight_unit = value
        End Set
    End Property
    ''' <summary>
    ''' Shown under Membership with the caption about not being payable with prepaid.
    ''' </summary>
    Public Property block_from_prepaid As Boolean
        Get
            Return Me._blockFromPrepaid
        End Get
        Set(value As Boolean)
            Me._blockFromPrepaid = value
        End Set
    End Property
    ''' <summary>
    ''' Captioned as a video link in layout. It stays under categoryMisc because layout never moves
    ''' its row.
    ''' </summary>
    Public Property video_link As String
        Get
            Return Me._video_link
        End Get
        Set(value As String)
            Me._video_link = value
        End Set
    End Property
    Public Property video_duration As Integer
        Get
            Return Me._video_duration
        End Get
        Set(value As Integer)
            Me._video_duration = value
        End Set
    End Property
    Public Property workmanship As Double
        Get
            Return Me._workmanship
        End Get
        Set(value As Double)
            Me._workmanship = value
        End Set
    End Property
    ''' <summary>
    ''' Captioned as requiring a remark on the fly, and moved to the On The Fly category.
    ''' </summary>
    Public Property must_change_remark As Boolean
        Get
            Return Me._must_change_remark
        End Get
        Set(value As Boolean)
            Me._must_change_remark = value
        End Set
    End Property
    Public Property daily_qty As Double
        Get
            Return Me._daily_qty
        End Get
        Set(value As Double)
            Me._daily_qty = value
        End Set
    End Property
    Public Property life_time_qty As Double
        Get
            Return Me._life_time_qty
        End Get
        Set(value As Double)
            Me._life_time_qty = value
        End Set
    End Property
    Public Property web_site As String
        Get
            Return Me._web_site
        End Get
        Set(value As String)
            Me._web_site = value
        End Set
    End Property
    ''' <summary>
    ''' Cleared whenever physical_check is set to False. No setter here sets it to True as a side
    ''' effect.
    ''' </summary>
    Public Property uselater As Boolean
        Get
            Return Me._uselater
        End Get
        Set(value As Boolean)
            Me._uselater = value
        End Set
    End Property
    ''' <summary>
    ''' The grid row for this property is hidden by layout, so it can only be set from code.
    ''' </summary>
    Public Property itemuuid As String
        Get
            Return Me._itemuuid
        End Get
        Set(value As String)
            Me._itemuuid = value
        End Set
    End Property
    ''' <summary>
    ''' Its grid row is hidden, but it still gets a button that opens the file at the stored path.
    ''' </summary>
    Public Property img_loc As String
        Get
            Return Me._img_loc
        End Get
        Set(value As String)
            Me._img_loc = value
        End Set
    End Property
    ''' <summary>
    ''' The declared type is Bitmap. The photo handlers assign the Image returned by
    ''' Image.FromStream.
    ''' </summary>
    Public Property photo As Bitmap
        Get
            Return Me._photo
        End Get
        Set(value As Bitmap)
            Me._photo = value
        End Set
    End Property
    ''' <summary>
    ''' Written by weight_calculator as formatted text. Its row is captioned as kilograms and sits
    ''' under Measurements.
    ''' </summary>
    Public Property weight_kg As String
        Get
            Return Me._weight_kg
        End Get
        Set(value As String)
            Me._weight_kg = value
        End Set
    End Property
    Public Property length_m As Double
        Get
            Return Me._length_m
        End Get
        Set(value As Double)
            Me._length_m = value
        End Set
    End Property
    Public Property height_m As Double
        Get
            Return Me._height_m
        End Get
        Set(value As Double)
            Me._height_m = value
        End Set
    End Property
    Public Property width_m As Double
        Get
            Return Me._width_m
        End Get
        Set(value As Double)
            Me._width_m = value
        End Set
    End Property
    Public Property shelf_life As Integer
        Get
            Return Me._shelf_life
        End Get
        Set(value As Integer)
            Me._shelf_life = value
        End Set
    End Property
    Public Property auto_add_serv_by As Boolean
        Get
            Return Me._auto_add_serv_by
        End Get
        Set(value As Boolean)
            Me._auto_add_serv_by = value
        End Set
    End Property
    Public Property auto_get_weight As Boolean
        Get
            Return Me._auto_get_weight
        End Get
        Set(value As Boolean)
            Me._auto_get_weight = value
        End Set
    End Property
    ''' <summary>
    ''' max_level, re_order and options_limit are the three rows moved into the Limit category.
    ''' </summary>
    Public Property max_level As Integer
        Get
            Return Me._max_level
        End Get
        Set(value As Integer)
            Me._max_level = value
        End Set
    End Property
    Public Property re_order As Integer
        Get
            Return Me._re_order
        End Get
        Set(value As Integer)
            Me._re_order = value
        End Set
    End Property
    Public Property options_limit As Integer
        Get
            Return Me._options_limit
        End Get
        Set(value As Integer)
            Me._options_limit = value
        End Set
    End Property
    ''' <summary>
    ''' Batch modes "Manual Select" and "Auto Fifo" force physical checking. Example: batch set to
    ''' "Auto Fifo" while _physicalcheck is False turns physical check on and clears both serial
    ''' flags. If physical check is already on, the serial flags are left as they were. "" and
    ''' "Ignore" change nothing else.
    ''' </summary>
    Public Property batch As String
        Get
            Return Me._batch
        End Get
        Set(value As String)
            Me._batch = value
            ' Or and And do not short-circuit here, but both sides are plain field comparisons, so
            ' evaluating all of them has no side effect.
            If (Me._batch = "Manual Select" Or Me._batch = "Auto Fifo") And Me._physicalcheck = False Then
                Me._physicalcheck = True
                Me._serialCtrl = False
                Me._serialCtrlonline = False
            End If
        End Set
    End Property
    Public Property nickname As String
        Get
            Return Me._nickname
        End Get
        Set(value As String)
            Me._nickname = value
        End Set
    End Property
    Public Property pos_sequence As Integer
        Get
            Return Me._pos_sequence
        End Get
        Set(value As Integer)
            Me._pos_sequence = value
        End Set
    End Property
    ''' <summary>
    ''' Turning physical check off also turns off serial control, online serial control and
    ''' use-later, since those setters treat physical check as their prerequisite. Turning it on
    ''' changes nothing else.
    ''' </summary>
    Public Property physical_check As Boolean
        Get
            Return Me._physicalcheck
        End Get
        Set(value As Boolean)
            Me._physicalcheck = value
            If Me._physicalcheck = False Then
                Me._serialCtrlonline = False
                Me._serialCtrl = False
                Me._uselater = False
            End If
        End Set
    End Property
    ''' <summary>
    ''' Serial control needs physical check, so enabling it switches physical check on. Disabling it
    ''' drops online serial control, which in turn needs serial control.
    ''' </summary>
    Public Property serialControl As Boolean
        Get
            Return Me._serialCtrl
        End Get
        Set(value As Boolean)
            Me._serialCtrl = value
            If Me._serialCtrl Then
                Me._physicalcheck = True
            End If
            If Not Me._serialCtrl Then
                Me._serialCtrlonline = False
            End If
        End Set
    End Property
    ''' <summary>
    ''' Online serial control sits at the top of the chain, so enabling it switches on both serial
    ''' control and physical check. Disabling it leaves both as they are.
    ''' </summary>
    Public Property serial_Ctrl_online As Boolean
        Get
            Return Me._serialCtrlonline
        End Get
        Set(value As Boolean)
            Me._serialCtrlonline = value
            If Me._serialCtrlonline Then
                Me._physicalcheck = True
                Me._serialCtrl = True
            End If
        End Set
    End Property
    Public Property consignment_product As Boolean
        Get
            Return Me._consignmentproduct
        End Get
        Set(value As Boolean)
            Me._consignmentproduct = value
        End Set
    End Property
    Public Property redeemable_using_points As Boolean
        Get
            Return Me._redeemableusingpoints
        End Get
        Set(value As Boolean)
            Me._redeemableusingpoints = value
        End Set
    End Property
    Public Property display_at_posmarket As Boolean
        Get
            Return Me._displayatposmarket
        End Get
        Set(value As Boolean)
            Me._displayatposmarket = value
        End Set
    End Property
    ''' <summary>
    ''' A True value also marks the row as enabled, so a later provide_1st_level_employeecomm_enable
    ''' call shows the row. Setting False leaves the enable flag untouched.
    ''' </summary>
    Public Property provide_1st_level_employeecomm As Boolean
        Get
            Return Me._provide1stlevelemployeecomm
        End Get
        Set(value As Boolean)
            Me._provide1stlevelemployeecomm = value
            If value Then
                Me._provide1stlevelemployeecomm_enable = True
            End If
        End Set
    End Property
    Public Property provide_1st_level_employeecomm_value As Double
        Get
            Return Me._provide1stlevelemployeecommvalue
        End Get
        Set(value As Double)
            Me._provide1stlevelemployeecommvalue = value
        End Set
    End Property
    ''' <summary>
    ''' Must match one of "", Percentage or Amount to show as a combobox choice in the grid.
    ''' </summary>
    Public Property max_commission_type As String
        Get
            Return Me._max_commission_type
        End Get
        Set(value As String)
            Me._max_commission_type = value
        End Set
    End Property
    Public Property available_to_all_branches As Boolean
        Get
            Return Me._availabletoallbranches
        End Get
        Set(value As Boolean)
            Me._availabletoallbranches = value
        End Set
    End Property
    Public Property available_to_all_member_categories As Boolean
        Get
            Return Me._availabletoallmembercategories
        End Get
        Set(value As Boolean)
            Me._availabletoallmembercategories = value
        End Set
    End Property
    Public Property must_change_price_on_the_fly As Boolean
        Get
            Return Me._mustchangepriceonthefly
        End Get
        Set(value As Boolean)
            Me._mustchangepriceonthefly = value
        End Set
    End Property
    Public Property must_change_quantity_on_the_fly As Boolean
        Get
            Return Me._mustchangequantityonthefly
        End Get
        Set(value As Boolean)
            Me._mustchangequantityonthefly = value
        End Set
    End Property
    ''' <summary>
    ''' Its caption gives the unit as hours. The row moves to the category captioned Auto.
    ''' </summary>
    Public Property calculate_quantity_from_receipt_issue_time As Boolean
        Get
            Return Me._calculatequantityfromreceiptissuetime
        End Get
        Set(value As Boolean)
            Me._calculatequantityfromreceiptissuetime = value
        End Set
    End Property
    Public Property autopetty_cash_out_each_transaction As Boolean
        Get
            Return Me._autopettycashouteachtransaction
        End Get
        Set(value As Boolean)
            Me._autopettycashouteachtransaction = value
        End Set
    End Property
    Public Property auto_hide_enable_required As Boolean
        Get
            Return Me._autohideenablerequired
        End Get
        Set(value As Boolean)
            Me._autohideenablerequired = value
        End Set
    End Property
    Public Property must_insert_service_by_onthe_fly As Boolean
        Get
            Return Me._mustinsertservicebyonthefly
        End Get
        Set(value As Boolean)
            Me._mustinsertservicebyonthefly = value
        End Set
    End Property
    ''' <summary>
    ''' Paired with auto_add_to_locker_number. Both rows are moved to the category captioned Auto.
    ''' </summary>
    Public Property auto_add_to_locker As Boolean
        Get
            Return Me._autoaddtolocker
        End Get
        Set(value As Boolean)
            Me._autoaddtolocker = value
        End Set
    End Property
    Public Property auto_add_to_locker_number As Integer
        Get
            Return Me._autoaddtolockernumber
        End Get
        Set(value As Integer)
            Me._autoaddtolockernumber = value
        End Set
    End Property
    Public Property price_changeable As Boolean
        Get
            Return Me._pricechangeable
        End Get
        Set(value As Boolean)
            Me._pricechangeable = value
        End Set
    End Property
    Public Property customer_check As Boolean
        Get
            Return Me._customercheck
        End Get
        Set(value As Boolean)
            Me._customercheck = value
        End Set
    End Property
    Public Property mfg_expiry_control As Boolean
        Get
            Return Me._mfgexpirycontrol
        End Get
        Set(value As Boolean)
            Me._mfgexpirycontrol = value
        End Set
    End Property
    Public Property custom_expiry_control As Boolean
        Get
            Return Me._customexpirycontrol
        End Get
        Set(value As Boolean)
            Me._customexpirycontrol = value
        End Set
    End Property
    Public Property non_profit As Boolean
        Get
            Return Me._nonprofit
        End Get
        Set(value As Boolean)
            Me._nonprofit = value
        End Set
    End Property
    ''' <summary>
    ''' Limited in the grid to whole numbers from -1 to 100 by the spin editor layout attaches.
    ''' </summary>
    Public Property disc_qty_limit As Integer
        Get
            Return Me._disc_qty_limit
        End Get
        Set(value As Integer)
            Me._disc_qty_limit = value
        End Set
    End Property
    Public Property qty_limit As Integer
        Get
            Return Me._qty_limit
        End Get
        Set(value As Integer)
            Me._qty_limit = value
        End Set
    End Property
    ''' <summary>
    ''' Clears every field back to empty text, zero, False or Nothing, including all *_enable flags.
    ''' Call it before loading another item. The grid reference and the grid's rows are not touched,
    ''' so the grid shows the cleared values only once it rereads them.
    ''' </summary>
    Public Sub reset()
        Me._itemuuid = "" : Me._img_loc = "" : Me._max_level = 0 : Me._re_order = 0 : Me._nickname = "" : Me._batch = "" : Me._options_limit = 0
        Me._physicalcheck = False : Me._physicalcheck_enable = False
        Me._serialCtrl = False : Me._serialCtrl_enable = False
        Me._serialCtrlonline = False : Me._serialCtrlonline_enable = False
        Me._consignmentproduct = False : Me._redeemableusingpoints = False : Me._blockFromPrepaid = False : Me._displayatposmarket = False : Me._provide1stlevelemployeecomm = False : Me._provide1stlevelemployeecomm_enable = False : Me._provide1stlevelemployeecommvalue = 0
        Me._availabletoallbranches = False : Me._availabletoallmembercategories = False : Me._mustchangepriceonthefly = False : Me._mustchangequantityonthefly = False : Me._calculatequantityfromreceiptissuetime = False : Me._autopettycashouteachtransaction = False : Me._autohideenablerequired = False
        Me._mustinsertservicebyonthefly = False
        Me._autoaddtolocker = False : Me._autoaddtolockernumber = 0
        Me._pricechangeable = False : Me._customercheck = False : Me._mfgexpirycontrol = False : Me._customexpirycontrol = False : Me._nonprofit = False
        Me._pos_sequence = 0
        Me._weight_kg = 0 : Me._weight_select = 0 : Me._weight_unit = "" : Me._length_m = 0 : Me._height_m = 0 : Me._width_m = 0
        Me._shelf_life = 0
        Me._auto_add_serv_by = False : Me._disc_qty_limit = 0 : Me._qty_limit = 0
        Me._photo = Nothing : Me._auto_get_weight = False : Me._web_site = "" : Me._uselater = False : Me._life_time_qty = 0 : Me._daily_qty = 0 : Me._must_change_remark = False : Me._workmanship = 0
        Me._video_link = "" : Me._video_duration = 0
    End Sub
    ''' <summary>
    ''' Lighter alternative to layout: stores the grid for the photo handlers and sets the header
    ''' width, without adding categories or editors.
    ''' </summary>
    Public Sub setPropGrid(ByRef propgrid As PropertyGridControl)
        Me._propgrid = propgrid

        propgrid.RowHeaderWidth = 100
    End Sub
    ''' <summary>
    ''' Restructures an already populated grid in three phases: create any missing category rows,
    ''' give each known property row a caption and editor, then move rows out of categoryMisc. Row
    ''' names are matched as exact strings, so renaming a property requires renaming its Case and
    ''' MoveRow entries to match.
    ''' </summary>
    Public Sub layout(ByRef propgrid As PropertyGridControl)
        Dim categoryPic As CategoryRow
        Dim categoryminmax As CategoryRow
        Dim categoryDisplay As CategoryRow
        Dim categoryMms As CategoryRow
        Dim categoryComm As CategoryRow
        Dim categoryManual As CategoryRow
        Dim categoryFly As CategoryRow
        Dim categoryMembership As CategoryRow
        Dim primaryCategoryRow As BaseRow

        ' Stored first so the handlers attached below can reach the grid later.
        Me._propgrid = propgrid

        'set custom width
        propgrid.RowHeaderWidth = 150
        propgrid.OptionsBehavior.PropertySort = DevExpress.XtraVerticalGrid.PropertySort.NoSort 'not to sort alphabetically
        propgrid.ShowButtonMode = ShowButtonModeEnum.ShowForFocusedRow 'show edit button on selected only

        'all row should be under category row, default find the first
        If propgrid.Rows.Item("categoryMisc") Is Nothing Then
            ' Rows.Item(name) returns Nothing when no row has that name. The first top-level row
            ' is taken to be the category that holds every property row, and renaming it lets the
            ' later lookups and moves find it by name.
            propgrid.Rows.Item(0).Name = "categoryMisc"
        End If

        'add another category row and move photo row under it
        categoryPic = New DevExpress.XtraVerticalGrid.Rows.CategoryRow
        ' Each category row is created fresh on every call, but it is added only when no row with
        ' its name exists yet. Name must be set before the lookup so that a newly added row is
        ' found under it.
        categoryPic.Properties.Caption = "Picture"
        categoryPic.Name = "Picture"
        If propgrid.Rows.Item("Picture") Is Nothing Then
            propgrid.Rows.Add(categoryPic)
        End If
        ' Index 0 places Picture above every other top-level row, including categoryMisc.
        propgrid.Rows.Item("Picture").Index = 0

        ' The remaining categories are appended in this order after the existing rows: Limit,
        ' Display, On The Fly, Auto, Commission, Membership, Measurements.
        categoryminmax = New DevExpress.XtraVerticalGrid.Rows.CategoryRow
        categoryminmax.Properties.Caption = "Limit"
        categoryminmax.Name = "limit"
        If propgrid.Rows.Item("limit") Is Nothing Then
            propgrid.Rows.Add(categoryminmax)
        End If

        categoryDisplay = New DevExpress.XtraVerticalGrid.Rows.CategoryRow
        categoryDisplay.Properties.Caption = "Display"
        categoryDisplay.Name = "display"
        If propgrid.Rows.Item("display") Is Nothing Then
            propgrid.Rows.Add(categoryDisplay)
        End If


        categoryFly = New DevExpress.XtraVerticalGrid.Rows.CategoryRow
        categoryFly.Properties.Caption = "On The Fly"
        categoryFly.Name = "OnTheFly"
        If propgrid.Rows.Item("OnTheFly") Is Nothing Then
            propgrid.Rows.Add(categoryFly)
        End If

        categoryManual = New DevExpress.XtraVerticalGrid.Rows.CategoryRow
        ' The variable is called categoryManual, but its caption and name are "Auto". The moves
        ' below target it for batch, use-later and several automatic options.
        categoryManual.Properties.Caption = "Auto"
        categoryManual.Name = "Auto"
        If propgrid.Rows.Item("Auto") Is Nothing Then
            propgrid.Rows.Add(categoryManual)
        End If

        categoryComm = New DevExpress.XtraVerticalGrid.Rows.CategoryRow
        categoryComm.Properties.Caption = "Commission"
        categoryComm.Name = "Commission"
        If propgrid.Rows.Item("Commission") Is Nothing Then
            propgrid.Rows.Add(categoryComm)
        End If

        categoryMembership = New DevExpress.XtraVerticalGrid.Rows.CategoryRow
        categoryMembership.Properties.Caption = "Membership"
        categoryMembership.Name = "Membership"
        If propgrid.Rows.Item("Membership") Is Nothing Then
            propgrid.Rows.Add(categoryMembership)
        End If

        categoryMms = New DevExpress.XtraVerticalGrid.Rows.CategoryRow
        categoryMms.Properties.Caption = "Measurements"
        categoryMms.Name = "measurements"
        If propgrid.Rows.Item("measurements") Is Nothing Then
            propgrid.Rows.Add(categoryMms)
        End If


        ' This loop only sets captions and editors. Moving rows is deferred until after it,
        ' because MoveRow would change the ChildRows collection while it is being enumerated.
        ' Child rows whose names match no Case keep their generated captions and default editors.
        For Each c1 As BaseRow In propgrid.Rows.Item("categoryMisc").ChildRows
            Select Case c1.Name
                Case "rowmax_level"
                    c1.Properties.Caption = "Max Level"
                Case "rowre_order"
                    c1.Properties.Caption = "Re-Order"
                Case "rowoptions_limit"
                    c1.Properties.Caption = "Options Limit"
                Case "rowbatch"
                    c1.Properties.Caption = "Batch"
                    ' The combobox strings must match the literals the batch setter tests. "Auto
                    ' Fifo" and "Manual Select" force physical check, while "" and "Ignore" do
                    ' not.
                    Dim combobox_batch As New RepositoryItemComboBox
                    combobox_batch.Name = "cbobatch"
                    combobox_batch.Items.Add("")
                    combobox_batch.Items.Add("Auto Fifo")
                    combobox_batch.Items.Add("Manual Select")
                    combobox_batch.Items.Add("Ignore")
                    ' Every custom editor is added to the grid's RepositoryItems before being
                    ' assigned as the row's RowEdit, the same pattern used for each checkbox
                    ' below.
                    propgrid.RepositoryItems.Add(combobox_batch)
                    c1.Properties.RowEdit = combobox_batch
                Case "rownickname"
                    c1.Properties.Caption = "Nick Name"
                Case "rowphysical_check"
                    ' vbNewLine splits the caption over four lines, and the height of 50 below
                    ' gives the row room to show them within the header width.
                    c1.Properties.Caption = "Physical Check" & vbNewLine & "(Edit Will No Longer" & vbNewLine & "Be Allowed Once" & vbNewLine & "Decided At New Item)"
                    Dim checkbox_pc As New RepositoryItemCheckEdit
                    checkbox_pc.Name = "physical_check"
                    propgrid.RepositoryItems.Add(checkbox_pc)
                    c1.Properties.RowEdit = checkbox_pc
                    c1.Height = 50
                ' Each checkbox row maps a Boolean property to a RepositoryItemCheckEdit. The
                ' editor Name is set but nothing shown here reads it.
                Case "rowserialControl"
                    c1.Properties.Caption = "Serial Control"
                    Dim checkbox_scc As New RepositoryItemCheckEdit
                    checkbox_scc.Name = "serialControl"
                    propgrid.RepositoryItems.Add(checkbox_scc)
                    c1.Properties.RowEdit = checkbox_scc
                Case "rowserial_Ctrl_online"
                    c1.Properties.Caption = "Serial Control Online"
                    Dim checkbox_sccOnline As New RepositoryItemCheckEdit
                    checkbox_sccOnline.Name = "serial_Ctrl_online"
                    propgrid.RepositoryItems.Add(checkbox_sccOnline)
                    c1.Properties.RowEdit = checkbox_sccOnline
                Case "rowconsignment_product"
                    c1.Properties.Caption = "Consignment Product"
                    Dim checkbox_consignment As New RepositoryItemCheckEdit
                    checkbox_consignment.Name = "consignment_product"
                    propgrid.RepositoryItems.Add(checkbox_consignment)
                    c1.Properties.RowEdit = checkbox_consignment
                Case "rowredeemable_using_points"
                    c1.Properties.Caption = "Redeemable Using " & vbNewLine & "Points"
                    Dim checkbox_chkredeemable_using_points As New RepositoryItemCheckEdit
                    checkbox_chkredeemable_using_points.Name = "chkredeemable_using_points"
                    propgrid.RepositoryItems.Add(checkbox_chkredeemable_using_points)
                    c1.Properties.RowEdit = checkbox_chkredeemable_using_points
                Case "rowblock_from_prepaid"
                    c1.Properties.Caption = "Cannot Be Paid " & vbNewLine & "With Prepaid"
                    Dim checkbox_chkblock_from_prepaid As New RepositoryItemCheckEdit
                    checkbox_chkblock_from_prepaid.Name = "chkrowblock_from_prepaid"
                    propgrid.RepositoryItems.Add(checkbox_chkblock_from_prepaid)
                    c1.Properties.RowEdit = checkbox_chkblock_from_prepaid
                Case "rowdisplay_at_posmarket"
                    ' Caption and checkbox only. This row is later moved to the category captioned
                    ' Auto, not Display.
                    c1.Properties.Caption = "Display at " & vbNewLine & "Shopfront.example"
                    Dim checkbox_display_at_posmarket As New RepositoryItemCheckEdit
                    checkbox_display_at_posmarket.Name = "display_at_posmarket"
                    propgrid.RepositoryItems.Add(checkbox_display_at_posmarket)
                    c1.Properties.RowEdit = checkbox_display_at_posmarket
                Case "rowprovide_1st_level_employeecomm"
                    c1.Properties.Caption = "Provide 1st Level " & vbNewLine & "Employee Commission"
                    Dim checkbox_provide_1st_level_employeecomm As New RepositoryItemCheckEdit
                    checkbox_provide_1st_level_employeecomm.Name = "provide_1st_level_employeecomm"
                    propgrid.RepositoryItems.Add(checkbox_provide_1st_level_employeecomm)
                    c1.Properties.RowEdit = checkbox_provide_1st_level_employeecomm
                Case "rowprovide_1st_level_employeecomm_value"
                    c1.Properties.Caption = "1st Level Commission " & vbNewLine & "Percentage/Amount"
                Case "rowmax_commission_type"
                    c1.Properties.Caption = "Commission Type"
                    ' Offers "", Percentage or Amount. This choice decides how
                    ' provide_1st_level_employeecomm_value is read, per its caption.
                    Dim combobox_max_commission_type As New RepositoryItemComboBox
                    combobox_max_commission_type.Name = "cboMaxCommType"
                    combobox_max_commission_type.Items.Add("")
                    combobox_max_commission_type.Items.Add("Percentage")
                    combobox_max_commission_type.Items.Add("Amount")
                    propgrid.RepositoryItems.Add(combobox_max_commission_type)
                    c1.Properties.RowEdit = combobox_max_commission_type
                Case "rowavailable_to_all_branches"
                    c1.Properties.Caption = "Available To All " & vbNewLine & "Branches"
                    Dim checkbox_available_to_all_branches As New RepositoryItemCheckEdit
                    checkbox_available_to_all_branches.Name = "available_to_all_branches"
                    propgrid.RepositoryItems.Add(checkbox_available_to_all_branches)
                    c1.Properties.RowEdit = checkbox_available_to_all_branches
                Case "rowavailable_to_all_member_categories"
                    c1.Properties.Caption = "Available To All " & vbNewLine & "Member Categories"
                    Dim checkbox_available_to_all_member_categories As New RepositoryItemCheckEdit
                    checkbox_available_to_all_member_categories.Name = "available_to_all_member_categories"
                    propgrid.RepositoryItems.Add(checkbox_available_to_all_member_categories)
                    c1.Properties.RowEdit = checkbox_available_to_all_member_categories
                Case "rowmust_change_price_on_the_fly"
                    c1.Properties.Caption = "Must Change Price " & vbNewLine & "On The Fly"
                    Dim checkbox_must_change_price_on_the_fly As New RepositoryItemCheckEdit
                    checkbox_must_change_price_on_the_fly.Name = "must_change_price_on_the_fly"
                    propgrid.RepositoryItems.Add(checkbox_must_change_price_on_the_fly)
                    c1.Properties.RowEdit = checkbox_must_change_price_on_the_fly
                Case "rowmust_change_quantity_on_the_fly"
                    c1.Properties.Caption = "Must Change Quantity " & vbNewLine & "On The Fly"
                    Dim checkbox_must_change_quantity_on_the_fly As New RepositoryItemCheckEdit
                    checkbox_must_change_quantity_on_the_fly.Name = "must_change_quantity_on_the_fly"
                    propgrid.RepositoryItems.Add(checkbox_must_change_quantity_on_the_fly)
                    c1.Properties.RowEdit = checkbox_must_change_quantity_on_the_fly
                Case "rowcalculate_quantity_from_receipt_issue_time"
                    c1.Properties.Caption = "Calc Qty From Receipt " & vbNewLine & "Issue Time (Hour)"
                    Dim checkbox_calculate_quantity_from_receipt_issue_time As New RepositoryItemCheckEdit
                    checkbox_calculate_quantity_from_receipt_issue_time.Name = "calculate_quantity_from_receipt_issue_time"
                    propgrid.RepositoryItems.Add(checkbox_calculate_quantity_from_receipt_issue_time)
                    c1.Properties.RowEdit = checkbox_calculate_quantity_from_receipt_issue_time
                Case "rowautopetty_cash_out_each_transaction"
                    c1.Properties.Caption = "Auto Petty Cash Out " & vbNewLine & "Each Transaction"
                    Dim checkbox_autopettycashouteachtransaction As New RepositoryItemCheckEdit
                    checkbox_autopettycashouteachtransaction.Name = "autopetty_cash_out_each_transaction"
                    propgrid.RepositoryItems.Add(checkbox_autopettycashouteachtransaction)
                    c1.Properties.RowEdit = checkbox_autopettycashouteachtransaction
                Case "rowauto_hide_enable_required"
                    c1.Properties.Caption = "Auto Hide (Enable " & vbNewLine & "Column Required)"
                    Dim checkbox_auto_hide_enable_required As New RepositoryItemCheckEdit
                    checkbox_auto_hide_enable_required.Name = "auto_hide_enable_required"
                    propgrid.RepositoryItems.Add(checkbox_auto_hide_enable_required)
                    c1.Properties.RowEdit = checkbox_auto_hide_enable_required
                Case "rowmust_insert_service_by_onthe_fly"
                    c1.Properties.Caption = "Must Insert Service By " & vbNewLine & "On The Fly"
                    Dim checkbox_must_insert_service_by_onthe_fly As New RepositoryItemCheckEdit
                    checkbox_must_insert_service_by_onthe_fly.Name = "must_insert_service_by_onthe_fly"
                    propgrid.RepositoryItems.Add(checkbox_must_insert_service_by_onthe_fly)
                    c1.Properties.RowEdit = checkbox_must_insert_service_by_onthe_fly
                Case "rowauto_add_to_locker"
                    c1.Properties.Caption = "Auto Add To Locker"
                    Dim checkbox_auto_add_to_locker As New RepositoryItemCheckEdit
                    checkbox_auto_add_to_locker.Name = "auto_add_to_locker"
                    propgrid.RepositoryItems.Add(checkbox_auto_add_to_locker)
                    c1.Properties.RowEdit = checkbox_auto_add_to_locker
                Case "rowauto_add_to_locker_number"
                    c1.Properties.Caption = "Auto Add To Locker " & vbNewLine & "Days"
                Case "rowprice_changeable"
                    c1.Properties.Caption = "Price Changeable"
                    Dim checkbox_price_changeable As New RepositoryItemCheckEdit
                    checkbox_price_changeable.Name = "price_changeable"
                    propgrid.RepositoryItems.Add(checkbox_price_changeable)
                    c1.Properties.RowEdit = checkbox_price_changeable
                Case "rowcustomer_check"
                    c1.Properties.Caption = "Select Contact " & vbNewLine & "Required"
                    Dim checkbox_customer_check As New RepositoryItemCheckEdit
                    checkbox_customer_check.Name = "customer_check"
                    propgrid.RepositoryItems.Add(checkbox_customer_check)
                    c1.Properties.RowEdit = checkbox_customer_check
                Case "rowmfg_expiry_control"
                    c1.Properties.Caption = "Mfg Expiry Control"
                    Dim checkbox_mfg_expiry_control As New RepositoryItemCheckEdit
                    checkbox_mfg_expiry_control.Name = "mfg_expiry_control"
                    propgrid.RepositoryItems.Add(checkbox_mfg_expiry_control)
                    c1.Properties.RowEdit = checkbox_mfg_expiry_control
                Case "rowcustom_expiry_control"
                    c1.Properties.Caption = "Custom Expiry Control"
                    Dim checkbox_custom_expiry_control As New RepositoryItemCheckEdit
                    checkbox_custom_expiry_control.Name = "custom_expiry_control"
                    propgrid.RepositoryItems.Add(checkbox_custom_expiry_control)
                    c1.Properties.RowEdit = checkbox_custom_expiry_control
                Case "rownon_profit"
                    c1.Properties.Caption = "Non Profit"
                    Dim checkbox_non_profit As New RepositoryItemCheckEdit
                    checkbox_non_profit.Name = "non_profit"
                    propgrid.RepositoryItems.Add(checkbox_non_profit)
                    c1.Properties.RowEdit = checkbox_non_profit
                Case "rowpos_sequence"
                    c1.Properties.Caption = "Order (-1 top, -2 hide)"
                Case "rowweight_kg"
                    c1.Properties.Caption = "Weight(KG)"
                Case "rowweight_select"
                    c1.Properties.Caption = "(Calculator for KG)" & vbNewLine & "Weight" & vbNewLine & "(Select Unit Below)"
                    ' A plain text editor is used so any typed number can be passed through Val in
                    ' weight_calculator. The height of 45 fits the three-line caption.
                    Dim calcselect As New RepositoryItemTextEdit
                    calcselect.Name = "txtCalcSelect"
                    propgrid.RepositoryItems.Add(calcselect)
                    c1.Properties.RowEdit = calcselect
                    c1.Height = 45
                    ' EditValueChanging fires before the new value is committed, so
                    ' weight_calculator gets the proposed text in e.NewValue.
                    AddHandler calcselect.EditValueChanging, AddressOf weight_calculator
                Case "rowweight_unit"
                    c1.Properties.Caption = "Unit of Measurement"
                    ' The unit names here must match the literals in weight_calculator. Choosing
                    ' "" falls into the handler's numeric branch, gives Val("") = 0, and skips
                    ' conversion.
                    Dim calcUnit As New RepositoryItemComboBox
                    calcUnit.Name = "cboCalcUnit"
                    calcUnit.Items.Add("")
                    calcUnit.Items.Add("Gram")
                    calcUnit.Items.Add("Carat")
                    calcUnit.Items.Add("Pound")
                    propgrid.RepositoryItems.Add(calcUnit)
                    c1.Properties.RowEdit = calcUnit
                    ' The same handler serves both calculator rows. It tells them apart by whether
                    ' the new value is one of the three unit names.
                    AddHandler calcUnit.EditValueChanging, AddressOf weight_calculator
                Case "rowlength_m"
                    c1.Properties.Caption = "Length(M)"
                Case "rowheight_m"
                    c1.Properties.Caption = "Height(M)"
                Case "rowwidth_m"
                    c1.Properties.Caption = "Width(M)"
                Case "rowshelf_life"
                    c1.Properties.Caption = "Shelf Life"
                Case "rowauto_add_serv_by"
                    c1.Properties.Caption = "Auto Add Service By"
                    Dim checkbox_auto_add_serv_by As New RepositoryItemCheckEdit
                    checkbox_auto_add_serv_by.Name = "auto_add_serv_by"
                    propgrid.RepositoryItems.Add(checkbox_auto_add_serv_by)
                    c1.Properties.RowEdit = checkbox_auto_add_serv_by
                Case "rowauto_get_weight"
                    c1.Properties.Caption = "Auto Get Weight"
                    Dim checkbox_auto_get_weight As New RepositoryItemCheckEdit
                    checkbox_auto_get_weight.Name = "auto_get_weight"
                    propgrid.RepositoryItems.Add(checkbox_auto_get_weight)
                    c1.Properties.RowEdit = checkbox_auto_get_weight
                Case "rowdisc_qty_limit"
                    c1.Properties.Caption = "Qty Limit for Discount " & vbNewLine & "Item"
                    ' Integer-only spin editor stepping by 1 and clamped to -1..100.
                    Dim spineditDiscQtyLimit As New RepositoryItemSpinEdit
                    spineditDiscQtyLimit.Name = "nuDiscQtyLimit"
                    spineditDiscQtyLimit.Increment = 1
                    spineditDiscQtyLimit.MinValue = -1
                    spineditDiscQtyLimit.MaxValue = 100
                    spineditDiscQtyLimit.IsFloatValue = False
                    propgrid.RepositoryItems.Add(spineditDiscQtyLimit)
                    c1.Properties.RowEdit = spineditDiscQtyLimit
                Case "rowqty_limit"
                    c1.Properties.Caption = "Qty Limit for " & vbNewLine & "Transaction"
                    ' A separate editor instance with the same settings and the same Name as the
                    ' discount limit editor above. Each row gets its own copy.
                    Dim spineditDiscQtyLimit As New RepositoryItemSpinEdit
                    spineditDiscQtyLimit.Name = "nuDiscQtyLimit"
                    spineditDiscQtyLimit.Increment = 1
                    spineditDiscQtyLimit.MinValue = -1
                    spineditDiscQtyLimit.MaxValue = 100
                    spineditDiscQtyLimit.IsFloatValue = False
                    propgrid.RepositoryItems.Add(spineditDiscQtyLimit)
                    c1.Properties.RowEdit = spineditDiscQtyLimit
                Case "rowphoto"
                    c1.Properties.Caption = "Image " & vbNewLine & "(150px * 150px)"
                    ' Squeeze scales the picture to fit the 150-pixel row. ShowMenu False removes
                    ' the built-in context menu, leaving the four context buttons below as the
                    ' only image actions.
                    Dim photoEdit As New RepositoryItemPictureEdit
                    photoEdit.Name = "itemImg"
                    photoEdit.SizeMode = Controls.PictureSizeMode.Squeeze
                    photoEdit.ShowMenu = False
                    ' Each context button's Name is the key itemPic_ContextButtonClick switches
                    ' on, so the two sets of strings must stay identical.
                    Dim cbtnGetCamera As New ContextButton
                    cbtnGetCamera.Name = "cbtnGetCamera"
                    cbtnGetCamera.ImageOptions.Image = My.Resources.camera32
                    cbtnGetCamera.Visibility = ContextItemVisibility.Visible
                    cbtnGetCamera.Alignment = DevExpress.Utils.ContextItemAlignment.FarTop
                    cbtnGetCamera.ToolTip = "Get Camera"
                    cbtnGetCamera.Height = 30
                    cbtnGetCamera.Width = 30
                    photoEdit.ContextButtons.Add(cbtnGetCamera)

                    Dim cbtnGetImage As New ContextButton
                    cbtnGetImage.Name = "cbtnGetImage"
                    ' The icons come from DevExpress's ImageResourceCache by resource path, except
                    ' the camera icon, which is a project resource.
                    cbtnGetImage.ImageOptions.Image = DevExpress.Images.ImageResourceCache.Default.GetImage("images/actions/open_32x32.png")
                    cbtnGetImage.Visibility = ContextItemVisibility.Visible
                    cbtnGetImage.Alignment = DevExpress.Utils.ContextItemAlignment.FarTop
                    cbtnGetImage.ToolTip = "Get Image"
                    cbtnGetImage.Height = 30
                    cbtnGetImage.Width = 30
                    photoEdit.ContextButtons.Add(cbtnGetImage)

                    Dim cbtnViewImage As New ContextButton
                    cbtnViewImage.Name = "cbtnViewImage"
                    cbtnViewImage.ImageOptions.Image = DevExpress.Images.ImageResourceCache.Default.GetImage("images/zoom/zoom_32x32.png")
                    cbtnViewImage.Visibility = ContextItemVisibility.Visible
                    cbtnViewImage.Alignment = DevExpress.Utils.ContextItemAlignment.FarTop
                    cbtnViewImage.ToolTip = "View Image"
                    cbtnViewImage.Height = 30
                    cbtnViewImage.Width = 30
                    photoEdit.ContextButtons.Add(cbtnViewImage)

                    Dim cbtnResetImage As New ContextButton
                    cbtnResetImage.Name = "cbtnResetImage"
                    cbtnResetImage.ImageOptions.Image = DevExpress.Images.ImageResourceCache.Default.GetImage("images/actions/refresh_32x32.png")
                    cbtnResetImage.Visibility = ContextItemVisibility.Visible
                    cbtnResetImage.Alignment = DevExpress.Utils.ContextItemAlignment.FarTop
                    cbtnResetImage.ToolTip = "Reset"
                    cbtnResetImage.Height = 30
                    cbtnResetImage.Width = 30
                    photoEdit.ContextButtons.Add(cbtnResetImage)

                    propgrid.RepositoryItems.Add(photoEdit)
                    c1.Properties.RowEdit = photoEdit
                    ' The photo row is collapsed and given a fixed height of 150 to match the
                    ' image size in its caption.
                    c1.Expanded = False
                    c1.Height = 150
                    ' A single handler serves all four context buttons and dispatches by
                    ' e.Item.Name.
                    AddHandler photoEdit.ContextButtonClick, AddressOf Me.itemPic_ContextButtonClick
                Case "rowimg_loc"
                    ' Hidden from the user, but it keeps a button editor whose click opens the
                    ' stored file through openOri.
                    c1.Visible = False
                    c1.Properties.Caption = "Photo Path"
                    Dim btnImg_loc As New RepositoryItemButtonEdit
                    btnImg_loc.Name = "btnOpenOri"
                    btnImg_loc.Buttons.Add(New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Glyph, "open"))
                    propgrid.RepositoryItems.Add(btnImg_loc)
                    c1.Properties.RowEdit = btnImg_loc
                    AddHandler btnImg_loc.ButtonClick, AddressOf openOri
                Case "rowitemuuid"
                    ' The item id stays hidden so it cannot be edited in the grid.
                    c1.Visible = False
                Case "rowuselater"
                    ' Set Visible explicitly so the row shows even if it had been hidden before.
                    c1.Visible = True
                    c1.Properties.Caption = "Use Later"
                    Dim chkuselater As New RepositoryItemCheckEdit
                    chkuselater.Name = "auto_uselater"
                    propgrid.RepositoryItems.Add(chkuselater)
                    c1.Properties.RowEdit = chkuselater
                Case "rowweb_site"
                    c1.Properties.Caption = "Website"
                Case "rowlife_time_qty"
                    c1.Properties.Caption = "Life Time Quantity"
                Case "rowdaily_qty"
                    c1.Properties.Caption = "Daily Quantity"
                Case "rowmust_change_remark"
                    c1.Properties.Caption = "Must Insert Remark " & vbNewLine & "On The Fly"
                    Dim checkbox_must_change_remark As New RepositoryItemCheckEdit
                    checkbox_must_change_remark.Name = "chkmust_change_remark"
                    propgrid.RepositoryItems.Add(checkbox_must_change_remark)
                    c1.Properties.RowEdit = checkbox_must_change_remark
                Case "rowworkmanship"
                    c1.Properties.Caption = "Workmanship"

                Case "rowvideo_link"
                    c1.Properties.Caption = "Youtube Link"

                Case "rowvideo_duration"
                    c1.Properties.Caption = "Video Duration"
            End Select
        Next
        ' From here on, each lookup pulls a named child out of categoryMisc and moves it into a
        ' target category. Rows not listed stay in categoryMisc, for example physical check, both
        ' serial controls, consignment, price changeable, the qty limits, pos_sequence and
        ' shelf_life.
        primaryCategoryRow = propgrid.Rows.Item("categoryMisc").ChildRows("rowphoto")
        ' The local category objects are used as move targets, so they are the instances created
        ' in this call.
        propgrid.MoveRow(primaryCategoryRow, categoryPic, False)
        primaryCategoryRow = propgrid.Rows.Item("categoryMisc").ChildRows("rowimg_loc")
        propgrid.MoveRow(primaryCategoryRow, categoryPic, False)
        primaryCategoryRow = propgrid.Rows.Item("categoryMisc").ChildRows("rowmax_level")
        propgrid.MoveRow(primaryCategoryRow, categoryminmax, False)
        primaryCategoryRow = propgrid.Rows.Item("categoryMisc").ChildRows("rowre_order")
        propgrid.MoveRow(primaryCategoryRow, categoryminmax, False)
        primaryCategoryRow = propgrid.Rows.Item("categoryMisc").ChildRows("rowoptions_limit")
        propgrid.MoveRow(primaryCategoryRow, categoryminmax, False)
        primaryCategoryRow = propgrid.Rows.Item("categoryMisc").ChildRows("rowbatch")
        propgrid.MoveRow(primaryCategoryRow, categoryManual, False)
        primaryCategoryRow = propgrid.Rows.Item("categoryMisc").ChildRows("rownickname")
        propgrid.MoveRow(primaryCategoryRow, categoryDisplay, False)
        ' Redeemable-with-points, blocked-from-prepaid and available-to-all-member-categories go
        ' to Membership. Available-to-all-branches stays in categoryMisc.
        primaryCategoryRow = propgrid.Rows.Item("categoryMisc").ChildRows("rowredeemable_using_points")
        propgrid.MoveRow(primaryCategoryRow, categoryMembership, False)
        primaryCategoryRow = propgrid.Rows.Item("categoryMisc").ChildRows("rowblock_from_prepaid")
        propgrid.MoveRow(primaryCategoryRow, categoryMembership, False)
        primaryCategoryRow = propgrid.Rows.Item("categoryMisc").ChildRows("rowdisplay_at_posmarket")
        propgrid.MoveRow(primaryCategoryRow, categoryManual, False)
        ' The commission flag, its value and the commission type are grouped under Commission.
        primaryCategoryRow = propgrid.Rows.Item("categoryMisc").ChildRows("rowprovide_1st_level_employeecomm")
        propgrid.MoveRow(primaryCategoryRow, categoryComm, False)
        primaryCategoryRow = propgrid.Rows.Item("categoryMisc").ChildRows("rowprovide_1st_level_employeecomm_value")
        propgrid.MoveRow(primaryCategoryRow, categoryComm, False)
        primaryCategoryRow = propgrid.Rows.Item("categoryMisc").ChildRows("rowmax_commission_type")
        propgrid.MoveRow(primaryCategoryRow, categoryComm, False)
        primaryCategoryRow = propgrid.Rows.Item("categoryMisc").ChildRows("rowavailable_to_all_member_categories")
        propgrid.MoveRow(primaryCategoryRow, categoryMembership, False)
        primaryCategoryRow = propgrid.Rows.Item("categoryMisc").ChildRows("rowmust_change_price_on_the_fly")
        propgrid.MoveRow(primaryCategoryRow, categoryFly, False)
        primaryCategoryRow = propgrid.Rows.Item("categoryMisc").ChildRows("rowmust_change_quantity_on_the_fly")
        propgrid.MoveRow(primaryCategoryRow, categoryFly, False)
        primaryCategoryRow = propgrid.Rows.Item("categoryMisc").ChildRows("rowuselater")
        propgrid.MoveRow(primaryCategoryRow, categoryManual, False)
        primaryCategoryRow = propgrid.Rows.Item("categoryMisc").ChildRows("rowcalculate_quantity_from_receipt_issue_time")
        propgrid.MoveRow(primaryCategoryRow, categoryManual, False)
        primaryCategoryRow = propgrid.Rows.Item("categoryMisc").ChildRows("rowautopetty_cash_out_each_transaction")
        propgrid.MoveRow(primaryCategoryRow, categoryManual, False)
        primaryCategoryRow = propgrid.Rows.Item("categoryMisc").ChildRows("rowauto_hide_enable_required")
        propgrid.MoveRow(primaryCategoryRow, categoryManual, False)
        primaryCategoryRow = propgrid.Rows.Item("categoryMisc").ChildRows("rowmust_insert_service_by_onthe_fly")
        propgrid.MoveRow(primaryCategoryRow, categoryFly, False)
        primaryCategoryRow = propgrid.Rows.Item("categoryMisc").ChildRows("rowauto_add_to_locker")
        propgrid.MoveRow(primaryCategoryRow, categoryManual, False)
        primaryCategoryRow = propgrid.Rows.Item("categoryMisc").ChildRows("rowauto_add_to_locker_number")
        propgrid.MoveRow(primaryCategoryRow, categoryManual, False)
        ' The kilogram result, both calculator inputs, the three dimensions and workmanship all go
        ' to Measurements.
        primaryCategoryRow = propgrid.Rows.Item("categoryMisc").ChildRows("rowweight_kg")
        propgrid.MoveRow(primaryCategoryRow, categoryMms, False)
        primaryCategoryRow = propgrid.Rows.Item("categoryMisc").ChildRows("rowweight_select")
        propgrid.MoveRow(primaryCategoryRow, categoryMms, False)
        primaryCategoryRow = propgrid.Rows.Item("categoryMisc").ChildRows("rowweight_unit")
        propgrid.MoveRow(primaryCategoryRow, categoryMms, False)
        primaryCategoryRow = propgrid.Rows.Item("categoryMisc").ChildRows("rowlength_m")
        propgrid.MoveRow(primaryCategoryRow, categoryMms, False)
        primaryCategoryRow = propgrid.Rows.Item("categoryMisc").ChildRows("rowheight_m")
        propgrid.MoveRow(primaryCategoryRow, categoryMms, False)
        primaryCategoryRow = propgrid.Rows.Item("categoryMisc").ChildRows("rowwidth_m")
        propgrid.MoveRow(primaryCategoryRow, categoryMms, False)
        primaryCategoryRow = propgrid.Rows.Item("categoryMisc").ChildRows("rowworkmanship")
        propgrid.MoveRow(primaryCategoryRow, categoryMms, False)
        ' Auto-add-service, auto-get-weight and must-change-remark join the price, quantity and
        ' service flags already placed under On The Fly.
        primaryCategoryRow = propgrid.Rows.Item("categoryMisc").ChildRows("rowauto_add_serv_by")
        propgrid.MoveRow(primaryCategoryRow, categoryFly, False)
        primaryCategoryRow = propgrid.Rows.Item("categoryMisc").ChildRows("rowauto_get_weight")
        propgrid.MoveRow(primaryCategoryRow, categoryFly, False)
        primaryCategoryRow = propgrid.Rows.Item("categoryMisc").ChildRows("rowmust_change_remark")
        propgrid.MoveRow(primaryCategoryRow, categoryFly, False)

        ' This final width of 100 replaces the 150 set at the start of the method.
        propgrid.RowHeaderWidth = 100
    End Sub
    ''' <summary>
    ''' Shows only a message box with the text "reset". The photo row's reset button is handled in
    ''' itemPic_ContextButtonClick.
    ''' </summary>
    Private Sub resetImg(Sender As Object, e As Object)
        MsgBox("reset")
    End Sub
    ''' <summary>
    ''' Uses the stored _img_loc rather than the row's edit value. A missing file does nothing.
    ''' </summary>
    Private Sub openOri(Sender As Object, e As ButtonPressedEventArgs)
        If IO.File.Exists(Me._img_loc) = True Then
            ' Process.Start receives the file path itself, not an executable.
            Process.Start(Me._img_loc)
        End If
    End Sub
    ''' <summary>
    ''' Toggles the physical check row's ReadOnly state. The state applied comes from the flag
    ''' stored before this call; the enable argument is stored at the end and is what the next call
    ''' applies. Example: calling with True while the stored flag is False makes the row read-only
    ''' now and stores True.
    ''' </summary>
    Public Sub physicalcheck_enable(enable As Boolean, ByRef propgrid As PropertyGridControl)
        ' Searches one level deep, through each top-level row's children, since the property rows
        ' live inside categories. Exit For leaves only the inner loop, so the remaining categories
        ' are still scanned.
        For Each rowCollection As BaseRow In propgrid.Rows
            For Each row As BaseRow In rowCollection.ChildRows
                If row.Name = "rowphysical_check" Then
                    If Me._physicalcheck_enable = False Then
                        row.Properties.ReadOnly = True
                        Exit For
                    Else
                        row.Properties.ReadOnly = False
                        Exit For
                    End If
                End If
            Next
        Next

        Me._physicalcheck_enable = enable
    End Sub
    ''' <summary>
    ''' Same pattern as physicalcheck_enable, applied to the serial control row and
    ''' _serialCtrl_enable.
    ''' </summary>
    Public Sub serialcontrol_enable(enable As Boolean, ByRef propgrid As PropertyGridControl)
        For Each rowCollection As BaseRow In propgrid.Rows
            For Each row As BaseRow In rowCollection.ChildRows
                If row.Name = "rowserialControl" Then
                    If Me._serialCtrl_enable = False Then
                        row.Properties.ReadOnly = True
                        Exit For
                    Else
                        row.Properties.ReadOnly = False
                        Exit For
                    End If
                End If
            Next
        Next

        Me._serialCtrl_enable = enable
    End Sub
    ''' <summary>
    ''' Same pattern again, for the online serial control row and _serialCtrlonline_enable.
    ''' </summary>
    Public Sub serialCtrlonline_enable(enable As Boolean, ByRef propgrid As PropertyGridControl)
        For Each rowCollection As BaseRow In propgrid.Rows
            For Each row As BaseRow In rowCollection.ChildRows
                If row.Name = "rowserial_Ctrl_online" Then
                    If Me._serialCtrlonline_enable = False Then
                        row.Properties.ReadOnly = True
                        Exit For
                    Else
                        row.Properties.ReadOnly = False
                        Exit For
                    End If
                End If
            Next
        Next

        Me._serialCtrlonline_enable = enable
    End Sub
    ''' <summary>
    ''' Unlike the other toggles, this shows or hides the row instead of making it read-only, and it
    ''' keeps scanning after a match. The flag it applies may also have been set to True by the
    ''' provide_1st_level_employeecomm setter.
    ''' </summary>
    Public Sub provide_1st_level_employeecomm_enable(enable As Boolean, ByRef propgrid As PropertyGridControl)
        For Each rowCollection As BaseRow In propgrid.Rows
            For Each row As BaseRow In rowCollection.ChildRows
                If row.Name = "rowprovide_1st_level_employeecomm" Then
                    If Me._provide1stlevelemployeecomm_enable = False Then
                        row.Visible = False
                    Else
                        row.Visible = True
                    End If
                End If
            Next
        Next

        Me._provide1stlevelemployeecomm_enable = enable
    End Sub
    ''' <summary>
    ''' Unlike the other *_enable methods, this applies its argument immediately and stores no flag.
    ''' enable False makes the batch row read-only at once.
    ''' </summary>
    Public Sub batch_enable(enable As Boolean, ByRef propgrid As PropertyGridControl)
        For Each rowCollection As BaseRow In propgrid.Rows
            For Each row As BaseRow In rowCollection.ChildRows
                If row.Name = "rowbatch" Then
                    row.Properties.ReadOnly = Not enable
                    Exit For

                End If
            Next
        Next
    End Sub
    ''' <summary>
    ''' Converts the calculator weight to kilograms and stores the result in weight_kg. Both inputs
    ''' must be present: a zero or non-numeric weight, or an empty unit, leaves weight_kg unchanged.
    ''' </summary>
    Private Sub weight_calculator(sender As Object, e As ChangingEventArgs)
        Dim gram As String = ""
        Dim value As Double = 0
        ' A new value equal to a unit name means the unit combobox is changing, so the weight
        ' comes from the stored property. Any other value is treated as the typed weight, and the
        ' unit comes from the stored weight_unit.
        If e.NewValue = "Pound" Or e.NewValue = "Gram" Or e.NewValue = "Carat" Then
            gram = e.NewValue
            ' Val converts the Double property through its text form, so it yields the same number
            ' back.
            value = Val(Me.weight_select)
        Else
            gram = Me.weight_unit
            ' Val reads leading digits and stops at the first character it cannot parse. For
            ' example, "12kg" gives 12 and "abc" gives 0, which skips conversion.
            value = Val(e.NewValue)
        End If
        If value <> 0 And gram <> "" Then
            If gram = "Pound" Then
                ' Pounds are divided by 2.205. Worked example: 10 pounds gives 4.535147392290...
                ' and is stored as "4.5351473923". The TriState.False argument turns off digit
                ' grouping, so large results carry no thousands separators.
                Me.weight_kg = FormatNumber(value / 2.205, 10, , , TriState.False)
            ElseIf gram = "Gram" Then
                ' Example: 500 grams gives 0.5, stored as "0.5000000000".
                Me.weight_kg = FormatNumber(value / 1000, 10, , , TriState.False)
            ElseIf gram = "Carat" Then
                ' Example: 250 carats divided by 5000 gives 0.05, stored as "0.0500000000".
                Me.weight_kg = FormatNumber(value / 5000, 10, , , TriState.False)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Handles the four photo context buttons. Capture and pick both end by storing a local copy
    ''' path in img_loc and loading the image into photo and the grid cell. View opens the file, and
    ''' reset deletes it after confirmation.
    ''' </summary>
    Private Sub itemPic_ContextButtonClick(sender As Object, e As ContextItemClickEventArgs)
        Select Case e.Item.Name
            Case "cbtnGetCamera"
                ' Captures are saved under generalImgPath, which is created if it does not exist
                ' yet, so the camera form always gets a valid folder.
                Dim imgDir As String = generalImgPath
                imgDir = generalImgPath
                If System.IO.Directory.Exists(imgDir) = False Then
                    System.IO.Directory.CreateDirectory(imgDir)
                End If
                ' The camera form's default instance is configured and shown modally. Its
                ' lastSavedFile is read afterwards to learn what was captured.
                frmCamera.savePath = imgDir
                frmCamera.TopMost = WELSALIXAdmin3x.varTopMost
                frmCamera.ShowDialog()
                ' Nothing changes unless the path the camera form reports points to an existing
                ' file.
                If IO.File.Exists(frmCamera.lastSavedFile) Then
                    ' The captured file is copied through copyPhotoToPOS into generalImgPath, and
                    ' the returned path becomes img_loc.
                    Dim lastSavedFileInPos As String = inventory3x_cls.copyPhotoToPOS(frmCamera.lastSavedFile, 0, generalImgPath)
                    img_loc = lastSavedFileInPos
                    Dim file_path As String = ""
                    ' Only the "Manual" inventory image setting triggers the upload and download.
                    ' Any other value uses the local copy directly.
                    If WELSALIXAdmin3x.varInventoryImg = "Manual" Then
                        Try
                            ' Uploads the local copy with the item id and API key in the query
                            ' string. The reply text is checked for the account-expired message.
                            Dim txt As String = WELSALIX3x.SubmitFile(WELSALIXAdmin3x.varWELSALIXLink & "API/upload_file.php?itemuuid=" & itemuuid & "&key=" & WELSALIXAdmin3x.varAPIKey, img_loc)
                            If txt.Contains("Your account expired.") Then
                                ' When the account has expired, the local copy is shown instead of
                                ' a downloaded one.
                                file_path = img_loc
                            Else
                                ' Downloads the server's copy into generalImgPath under the
                                ' captured file's name. An empty result falls back to the local
                                ' copy on the next step.
                                file_path = WELSALIX3x.download_file(WELSALIXAdmin3x.varWELSALIXLink & "API/download_inv_file.php?itemuuid=" & itemuuid & "&key=" & WELSALIXAdmin3x.varAPIKey, IO.Path.GetFileName(frmCamera.lastSavedFile), generalImgPath, True)
                            End If
                            If file_path = "" Then
                                file_path = img_loc
                            End If
                        Catch ex As Exception
                            ' An upload or download exception is reported in a message box, and
                            ' file_path keeps its value at the time of the exception.
                            MsgBox(ex.Message)
                        End Try
                    Else
                        file_path = img_loc
                    End If
                    Dim itemImage As Image
                    ' Reading the bytes into a MemoryStream leaves no lock on the file, unlike
                    ' Image.FromFile. This matters because the reset button later deletes this
                    ' same file.
                    itemImage = Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(file_path)))
                    Me.photo = itemImage
                    ' Record index 0 is used because the property grid shows a single object.
                    ' Writing the cell updates the displayed image.
                    Me._propgrid.SetCellValue(Me._propgrid.Rows.Item("rowphoto"), 0, itemImage)


                End If
            Case "cbtnGetImage"
                Dim opf As New OpenFileDialog
                ' The dialog offers only .jpg. The extension check below repeats this for names
                ' typed by hand.
                opf.Filter = "supported files|*.jpg|Jpeg (*.jpg)|*.jpg"
                If opf.ShowDialog = Windows.Forms.DialogResult.OK Then
                    If opf.FileName = "" Then Exit Sub
                    Dim supporttedfile As String = System.IO.Path.GetExtension(opf.FileName)
                    ' Only ".jpg" and ".JPG" pass the comparison. Other letter cases, such as
                    ' ".Jpg", leave the handler without any change.
                    If supporttedfile <> ".jpg" And supporttedfile <> ".JPG" Then
                        Exit Sub
                    End If
                    ' A wait form is shown over frmItem4x during copying and the optional upload.
                    ' It is closed at the end of this branch.
                    SplashScreenManager.ShowForm(frmItem4x, GetType(WaitForm), True, True)
                    SplashScreenManager.Default.SetWaitFormDescription("Saving Image...")
                    Dim lastSavedFileInPos As String
                    Try
                        ' The exception handler below is empty, so a failed copy leaves img_loc at
                        ' its previous value and the steps after it use that path.
                        lastSavedFileInPos = inventory3x_cls.copyPhotoToPOS(opf.FileName, 0, generalImgPath)
                        img_loc = lastSavedFileInPos
                    Catch ex As Exception

                    End Try
                    Dim file_path As String = ""
                    If WELSALIXAdmin3x.varInventoryImg = "Manual" Then
                        Try
                            Dim txt As String = WELSALIX3x.SubmitFile(WELSALIXAdmin3x.varWELSALIXLink & "API/upload_file.php?itemuuid=" & itemuuid & "&key=" & WELSALIXAdmin3x.varAPIKey, img_loc)
                            If txt.Contains("Your account expired.") Then
                                file_path = img_loc
                            Else
                                ' Same upload and download sequence as the camera branch. The
                                ' downloaded file is named after the picked file.
                                file_path = WELSALIX3x.download_file(WELSALIXAdmin3x.varWELSALIXLink & "API/download_inv_file.php?itemuuid=" & itemuuid & "&key=" & WELSALIXAdmin3x.varAPIKey, IO.Path.GetFileName(opf.FileName), generalImgPath, True)
                            End If
                            If file_path = "" Then
                                file_path = img_loc
                            End If
                        Catch ex As Exception
                            MsgBox(ex.Message)
                        End Try
                    Else
                        file_path = img_loc
                    End If
                    Dim itemImage As Image
                    itemImage = Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(file_path)))
                    Me.photo = itemImage
                    Me._propgrid.SetCellValue(Me._propgrid.Rows.Item("rowphoto"), 0, itemImage)

                    ' The wait form is closed only after the image is loaded and written to the
                    ' grid.
                    SplashScreenManager.CloseForm(False)
                End If
            Case "cbtnViewImage"
                ' Opens the stored copy through Process.Start only when it exists on disk.
                If IO.File.Exists(img_loc) = True Then
                    Process.Start(img_loc)
                End If
            Case "cbtnResetImage"
                ' The confirmation is asked before the file check. If img_loc points to no
                ' existing file, answering Yes still changes nothing.
                Dim answer As MsgBoxResult = MsgBox("Please confirm clearing the item image", MsgBoxStyle.YesNo, "Confirmation")
                If IO.File.Exists(img_loc) = True And answer = MsgBoxResult.Yes Then
                    ' The local copy is deleted first. The placeholder image then replaces it both
                    ' in photo and in the grid cell, and img_loc is emptied so view and open no
                    ' longer find a file.
                    IO.File.Delete(img_loc)
                    Me.photo = My.Resources.noPhoto
                    img_loc = ""
                    Me._propgrid.SetCellValue(Me._propgrid.Rows.Item("rowphoto"), 0, My.Resources.noPhoto)
                    ' The server-side image path is cleared only for an item that already has an
                    ' id. A new item without a uuid is reset locally only.
                    If Me.itemuuid <> "" Then
                        WELSALIX3x.updateImagePath("", Me.itemuuid)
                    End If
                End If
        End Select

    End Sub

End Class
