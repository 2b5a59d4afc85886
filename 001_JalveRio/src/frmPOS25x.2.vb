' Holds the POS form's shared state: flags, face-reader attributes, payment selections, layout
' tables, receipt objects, weight-machine values and the original and old line values, all set at
' construction. The constructor only builds the designer controls. Dispose releases the designer
' component container before handing off to the base form.
Imports System.Data.SqlServerCe
Imports System.Data.SQLite
Imports System.Media
Imports System.ComponentModel
Imports System.Data.Common
Imports Zen.Barcode
Imports System.Drawing.Printing

Partial Public Class frmPOS25x
    Inherits System.Windows.Forms.Form
    Implements DPFP.Capture.EventHandler
#Region "Fingerprint member"
    ''' <summary>
    ''' Dictionary keys are unique, so each string key maps to exactly one fingerprint template.
    ''' </summary>
    Public fp_col As New Dictionary(Of String, DPFP.Template)
#End Region
#Region "Members"
    Public populatingCategory As Boolean = False
    Public populatingContact As Boolean = False
    Public serialportLock As Boolean = False
    Public pettycashamount As Decimal = 0
    Public k As Integer = 0
    Public justCreateOrder As Boolean = False

    'Face Reader
    Public pimRace As String = ""
    Public pimSex As String = ""
    Public pimAge As String = ""
    Public pimEducation As String = ""
    Public pimTransport As String = ""

    Public frmPaymentSelectedPaymentType As String = ""
    Public frmPaymentSelectedExtraInfo As String = ""
    Public receiptnokeypress As Boolean = False

    Public POSFrmCtrl As New clsPOSFormControl
    Public logoutonClose As Boolean = True
    Public selectedcustomeruuid As String = ""

    ''' <summary>
    ''' Copied once when the form instance is created, so later changes to the admin setting do not
    ''' affect this form.
    ''' </summary>
    Private panel_item_height As Integer = WELSALIXAdmin3x.varItemPanelHeight


#End Region

#Region "Layout related"
    Public POStblOption As New DataTable
    Public POStblSet As New DataTable
    Public POStblSerial As New DataTable
    Public POSds As New DataSet

    Public posReceipt As New clsPOSReceipt

    Public operationType As String = ""
    Public operationReturnB As Boolean = False
    ''' <summary>
    ''' Keeps a true/false result as text, starting at "False", alongside the Boolean
    ''' operationReturnB.
    ''' </summary>
    Public operationreturnS As String = "False"

    Public weightMachineValue As String = ""
    Private weightMachineWait As Boolean = False

    Private loadingPosLayout As Boolean = False
    Public rcpPayment As New receiptPayment

#End Region

#Region "Components"
#End Region

    Public L As New posLayout

    Private stophandler As Boolean = True


    Private oriQty As Double = 0
    Private oriDiscount As Double = 0

    Private oldPrice As Double = 0
    Private oldAmount As Double = 0
    Private oldPercentage As String = "0"
    Private oldTotalAmount As Double = 0

    ''' <summary>
    ''' InitializeComponent must run first so the designer-created controls exist before anything
    ''' uses them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' components may be Nothing when the designer added no components, and when disposing
            ' is False no managed objects are touched.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The Finally block runs the base Dispose even if releasing components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
