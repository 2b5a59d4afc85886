Imports System.Drawing
''' <summary>
''' The class has only public fields and no methods, so the code that fills or reads an instance
''' decides how the values relate; nothing here checks or links them.
''' </summary>
Public Class item_tag
    ''' <summary>
    ''' Starts as an empty string rather than Nothing, so comparisons and concatenation work before
    ''' assignment; pos_itemcode is set up the same way.
    ''' </summary>
    Public pos_customeruuid As String = ""
    ''' <summary>
    ''' This field and the other uninitialized String fields stay Nothing until assigned.
    ''' </summary>
    Public pos_loadedrow As String
    Public pos_colImg As Image
    Public pos_itemcode As String = ""
    Public pos_itemDesc As String
    ''' <summary>
    ''' This Double starts at zero, while pos_Disc, pos_Disc_percent and price are held as text and
    ''' need converting before arithmetic.
    ''' </summary>
    Public pos_amount As Double
    Public pos_Disc As String
    Public pos_Disc_percent As String
    Public pos_parent_itemuuid As String
    Public pos_locuuid As String
    Public pos_remark As String
    Public pos_option As String
    Public pos_optionuuid As String
    Public pos_serial As String
    Public pos_serialuuid As String
    Public pos_tax As String
    ''' <summary>
    ''' Defaults to False when unassigned.
    ''' </summary>
    Public pos_chk As Boolean
    Public pos_serv_by As String
    Public pos_servbyid As String
    Public pos_setid As String
    Public pos_datecreation As String
    Public pos_categoryuuid As String
    Public pos_detailuuid As String
    Public pos_parentdtluuid As String
    ''' <summary>
    ''' Defaults to zero, which is also a valid index, so an unset value cannot be told apart from
    ''' the first entry by this field alone.
    ''' </summary>
    Public pos_parentdtl_index As Integer
    Public pos_tax_code As String
    Public pos_taxcodeuuid As String
    Public pos_complete_date As String
    Public pos_parent_dtluuid As String
    Public doc_goods_exchange As String
    Public doc_goods_exchange_uuid As String
    Public itemuuid As String
    Public price As String
    Public locuuid As String
    Public qty As Double
    Public qtyto As Double
    Public unituuid As String
    Public unitname As String
    Public tax_type As String
    Public tax_enabled As String
    Public tax_amount As String
    Public priceuuid As String
    ''' <summary>
    ''' This and the following Integer fields default to zero when not assigned.
    ''' </summary>
    Public physicalcheck As Integer
    Public serial_ctrl As Integer
    Public serialCtrlonline_enable As Integer
    Public itemCost As String
    Public isRecurrItem_for_this_priceuuid As Integer
    Public isGroupOption As Integer
    Public reorderlevel As Integer
    Public pickupdt_enable As Integer
    Public warranty_enable As Integer
    Public service_enable As Integer
    Public useRecurrenceDate As Boolean
    ''' <summary>
    ''' The recurrence dates default to Date.MinValue when unassigned, whatever useRecurrenceDate
    ''' holds.
    ''' </summary>
    Public recurrence_startDate As Date
    Public recurrence_stopdate As Date
    Public recurrence_item_uuid As String
    Public recurrence_payment_type As String
    Public customer_check As Integer
    Public qty_by_time As Integer
    Public add_to_locker As Integer


    Public sales_agent_comm_entitle As Integer
    Public max_commission As Double
    Public disc_qty_limit As Double
    Public qty_limit As Double
    Public membership_fixprice_enable As Integer
    Public cost_type As String
    Public auto_hide As Integer
    Public options_limit As Integer
    Public must_service_by As Integer
    Public tourism_tax_enabled As Integer
    Public tourism_tax_type As String
    ''' <summary>
    ''' Held as a Double, unlike tax_amount above, which is a String.
    ''' </summary>
    Public tourism_tax_amount As Double
    Public tourism_tax_gluuid As String
    Public price_type As String
    Public price_type_amount As Double
    Public auto_add_serv_by As Integer
    Public must_change_qty As Integer
    Public must_change_price As Integer
    Public uselater As Integer
    Public daily_qty As Double
    Public must_change_remark As Integer
    ''' <summary>
    ''' Held as a String beside the numeric max_commission, so the two need separate handling.
    ''' </summary>
    Public max_commission_type As String
End Class
