' Declares the designer half of a report-options window. Its controls cover a date range, a shift
' period with breakfast, lunch and dinner time ranges, payment type, a top or last count, tax
' calculation and terminals, plus DevExpress grids for picking vendors, customers, categories,
' departments, groups, tax codes and employees. Public fields beside the controls hold the report
' kind, uuid, order and file selections, so code outside the form can read or set them. The
' constructor builds the controls, and Dispose frees the component container before releasing the
' base form.
Imports DevExpress.XtraReports.UI
Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmReportOption
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handlers elsewhere in the class attach to these controls through Handles
    ''' clauses.
    ''' </summary>
    Friend WithEvents cboReportDay As System.Windows.Forms.ComboBox
    Friend WithEvents dtpDateto As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpDateFrom As System.Windows.Forms.DateTimePicker
    Friend WithEvents lbldateto As System.Windows.Forms.Label
    Friend WithEvents lbldatefrom As System.Windows.Forms.Label
    Friend WithEvents btnPreview As System.Windows.Forms.Button
    Friend WithEvents lblCategory As System.Windows.Forms.Label
    Friend WithEvents lblOption As Label
    Friend WithEvents lblShiftPeriod As Label
    Friend WithEvents cbShiftPeriod As ComboBox
    Friend WithEvents btnReset As Button
    Friend WithEvents lblLunch As Label
    Friend WithEvents lunchTimeTo As DateTimePicker
    Friend WithEvents dinnerTimeTo As DateTimePicker
    Friend WithEvents lblDinner As Label
    Friend WithEvents dinnerTimeFrom As DateTimePicker
    Friend WithEvents lunchTimeFrom As DateTimePicker
    Friend WithEvents breakfastTimeTo As DateTimePicker
    Friend WithEvents lblBreakfast As Label
    Friend WithEvents breakfastTimeFrom As DateTimePicker
    Friend WithEvents lblPaymentType As System.Windows.Forms.Label
    Friend WithEvents cboPaymentType As System.Windows.Forms.ComboBox
    Friend WithEvents nuTop As System.Windows.Forms.NumericUpDown
    Friend WithEvents cboTop As ComboBox
    Friend WithEvents cboCalcuTax As ComboBox
    Friend WithEvents lblCalcuTax As Label
    Friend WithEvents lstTerminal As ListBox
    Friend WithEvents lblTerminal As Label
    Friend WithEvents gbTopLast As GroupBox
    Friend WithEvents rdoLast As RadioButton
    Friend WithEvents rdoTop As RadioButton
    ''' <summary>
    ''' Each GridControl is paired with the GridView that displays its rows, and the vendor,
    ''' customer, category, department, group, tax code and employee pairs all follow this pattern.
    ''' </summary>
    Friend WithEvents gcListVendor As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvListVendor As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents gcListCustomer As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvListCustomer As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents gcCategory As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvCategory As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents gcEmployeeDepartment As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvEmployeeDepartment As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents gcEmployeeGroup As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvEmployeeGroup As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents gcTaxCode As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvTaxCode As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents gcEmployee As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvEmployee As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents gbPosNeg As GroupBox
    Friend WithEvents rdoNegative As RadioButton
    Friend WithEvents rdoPositive As RadioButton
    Friend WithEvents btnDesign As Button

    ''' <summary>
    ''' reportType has no initializer, so it holds the default value of reportName until assigned.
    ''' </summary>
    Public reportType As reportName
    ''' <summary>
    ''' The uuid and order strings start as empty rather than Nothing, so they can be used as
    ''' strings before any value is assigned.
    ''' </summary>
    Public vendoruuid As String = ""
    Public customeruuid As String = ""
    Public vehicleuuid As String = ""
    Public invoiceuuid As String = ""
    Public itemuuid As String = ""
    Public adminuuid As String = ""
    Public customeruuidQ As String = ""
    Public taxCodeuuidQ As String = ""
    Public order As String = ""
    Public saveToLocal As Boolean = False
    Public devExpressReportFile As String = ""

    ''' <summary>
    ''' InitializeComponent must run here, because until it does every control field above is
    ''' Nothing.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form is disposed even if freeing the components
        ' throws.
        Try
            ' The components are freed only on an explicit Dispose, where disposing is True, and
            ' only if the container was created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
