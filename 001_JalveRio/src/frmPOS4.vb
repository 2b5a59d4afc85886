' Holds the working state of the frmPOS4 form: lookup dictionaries, data tables, flags and payment
' fields that the rest of the partial class reads and writes, plus its constructor and disposal.
' When the form is created, field initializers run first and the constructor then calls
' InitializeComponent. Dispose releases the components container before passing control to the
' base form. Every field declared as Nothing must be assigned before it is read, or the first
' lookup on it throws a NullReferenceException.
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports Ionic.Zip
Imports MySql.Data.MySqlClient
Imports System.IO.Ports
Imports System.Math
Imports System.Threading
Imports Zen.Barcode
Imports Tamir.SharpSSH

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmPOS4
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes sure the base form's Dispose still runs even if disposing the
        ' component container throws.
        Try
            ' When disposing is False, as on the finalizer path, the managed components are left
            ' alone; the Nothing check covers a form that never created a container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public selCtrl As selCtrl_enum
    Public L As New posLayout
    Public rcpPayment As New receiptPayment
    Public posReceipt As New clsPOSReceipt
    Public dt_contact As DataTable
    Public btnItemProp As ArrayList
    Public btnCatProp As ArrayList
    Public btnSetProp As ArrayList
    Public btnTypeProp As ArrayList
    Public genPanel As FlowLayoutPanel
    Private CatArr As Collections.ArrayList
    Private CatArrTreeList As Collections.ArrayList
    Private CatArrCrumbList As Collections.ArrayList
    ''' <summary>
    ''' This split container is built when the form is constructed, but nothing shown here places it
    ''' in the form's control tree.
    ''' </summary>
    Private itemSpliter1 As New SplitContainer

    Public weightMachineValue As String = ""
    Private weightMachineWait As Boolean = False

    ''' <summary>
    ''' Unlike the tables declared below it, POStbl has no New, so it stays Nothing until a table is
    ''' assigned to it.
    ''' </summary>
    Public POStbl As DataTable
    ''' <summary>
    ''' These tables and POSds start with no columns and no links to each other; columns must be
    ''' defined before any row is added.
    ''' </summary>
    Public POStblOption As New DataTable
    Public POStblSet As New DataTable
    Public POStblSerial As New DataTable
    Public POSds As New DataSet
    Private populatingCategory As Boolean
    Private comBuffer() As Byte
    Private comtext As String
    Private UpdateFormDelegate1 As UpdateFormDelegate
    Private stophandler As Boolean = True
    Public onChangeFlyQtyValue As Double = 0
    Public onChangeFlyQtyValuePrice As String = ""

    Public forceQty As Boolean = False

    ''' <summary>
    ''' Each dictionary below starts as Nothing rather than empty, so every one needs an instance
    ''' assigned before any ContainsKey or indexer call.
    ''' </summary>
    Public dic_itemuuid_priceuuid_payment_type As Dictionary(Of String, Integer) = Nothing
    Public dic_itemuuid_group_option As Dictionary(Of String, Integer) = Nothing
    Public dic_itemuuid_imgloc As Dictionary(Of String, String) = Nothing
    Public dic_payment_type_other_pettycash As Dictionary(Of String, Integer) = Nothing
    Public dic_unituuid_unitname As Dictionary(Of String, String) = Nothing
    Private dic_mfgcode_a_barcode_set As Dictionary(Of String, String) = Nothing
    Public dic_auto_pettycash_out As Dictionary(Of String, Integer) = Nothing
    Public dic_taxcodeuuid_taxcode As Dictionary(Of String, String) = Nothing
    Public dic_recur_payment_type As Dictionary(Of Integer, String) = Nothing
    Public dic_recur_action As Dictionary(Of String, String) = Nothing
    Public dic_tableno_tablename As Dictionary(Of String, String) = Nothing
    Public dic_cateuuid_purchase_limit As Dictionary(Of String, Double) = Nothing
    Public dic_cateuuid_uuid_all As Dictionary(Of String, String) = Nothing
    Public dic_item_group_uuid_group_name_price As Dictionary(Of String, String) = Nothing
    Public dic_customeruuid_disable_collect_redeem As Dictionary(Of String, Integer) = Nothing
    Public dic_propertiesname_propertiesid As Dictionary(Of String, Integer) = Nothing
    Public dic_itemuuid_locker_days As Dictionary(Of String, Integer) = Nothing
    Public dic_itemuuid_auto_get_weight As Dictionary(Of String, String) = Nothing
    Public dic_itemuuid_life_time_qty As Dictionary(Of String, Double) = Nothing
    Public dic_prepaid_item As String = "" 'prepaid item uuid
    Public dic_redemption_item As String = "" 'redemption item uuid

    Public dic_pos_discount_count As Integer = 0

    Public dic_overall_tax_enabled As Boolean = False
    Public dic_overall_Tax_type As String = ""
    Public dic_overall_srvc_enabled As Boolean = False
    Public dic_overall_srvc_txt As String = ""

    Public ccBankCharges As New DataTable
    Public otherExtraCharges As Double = 0

    Public frmmultipleitemOpened As Boolean = False

    Private outOfStock As Boolean = False

    ''' <summary>
    ''' This initializer runs while the form is being constructed, so db_conn and varDecimalAllowed
    ''' must already hold their values before the form's New is called.
    ''' </summary>
    Private tax_cls As New ixlavel.clsTax(db_conn, WELSALIXAdmin3x.varDecimalAllowed)

    Public tempitemArr() As String
    Public itemArr2() As String
    Public k As Integer = 0

    Private currencyRate As Double
    Private currencyCode As String
    Private currencyuuid As String

    Public selectedLocation As String = ""
    Public selectedTimeSlot As String = ""

    Public cvoucheroffline As New DataTable

    Public thirdPartyVoucher As New DataTable

    Private updateReceipt As Integer = 0

    Public logoutonClose As Boolean = True

    Public receiptSnapshotLoc As String = ""

    Public receiptSnapshotName As String = ""

    Public frmPaymentSelectedPaymentType As String = ""

    Public frmPaymentSelectedExtraInfo As String = ""

    Public paymentTypeBulk As Integer = 0

    Public paymentTypeBulkName As String = ""

    Public lastPOSuuid As String

    Public doneResize As Boolean = False

    Public justCreateOrder As Boolean = False

    Public serialportLock As Boolean = False

    Public operationType As String = ""

    Public operationReturnB As Boolean = False

    ''' <summary>
    ''' This flag is a String, not a Boolean, so code that reads it must compare it as text.
    ''' </summary>
    Public operationreturnS As String = "False"

    ''' <summary>
    ''' All field initializers above run before this body, so none of them can rely on controls that
    ''' InitializeComponent creates.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub
End Class
