' A Windows form for printing barcodes and QR codes, written as one part of a partial class. It
' declares the form's controls as WithEvents fields: a tab control with margin, generator, detail,
' paper and QR pages, picture boxes, text boxes, numeric inputs and buttons. It also holds a
' barcode string, a printer object, a data table and two flags. The constructor builds the
' controls through InitializeComponent, and Dispose releases the component container.
Imports DevExpress.Spreadsheet.Model
Imports System.ComponentModel
Imports WELSALIX_Item_Generator.clsTxtReplace
Imports DevExpress.XtraReports.UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmBarcodePrinter3x
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods attach to these controls' events with Handles clauses, and Friend
    ''' exposes the controls to the rest of the assembly.
    ''' </summary>
    Friend WithEvents tsBtnDelSetting As System.Windows.Forms.ToolStripButton
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tMargin As System.Windows.Forms.TabPage
    Friend WithEvents tGenerator As System.Windows.Forms.TabPage
    Friend WithEvents tDetail As System.Windows.Forms.TabPage
    Friend WithEvents tPaper As System.Windows.Forms.TabPage
    Friend WithEvents picPicCode As System.Windows.Forms.PictureBox
    Friend WithEvents picBarcode As System.Windows.Forms.PictureBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents nuPrintQty As System.Windows.Forms.NumericUpDown
    Friend WithEvents txtItemCode As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents txtBarcodeTest As System.Windows.Forms.TextBox
    Friend WithEvents btnRefresh As System.Windows.Forms.Button
    Friend WithEvents btnPreview As System.Windows.Forms.Button
    Friend WithEvents btnInsertCurrency As System.Windows.Forms.Button
    Friend WithEvents tQR As System.Windows.Forms.TabPage
    Friend WithEvents btnQRCode As System.Windows.Forms.Button
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents txtQRCode As System.Windows.Forms.TextBox
    Friend WithEvents picQRCode As System.Windows.Forms.PictureBox
    Friend WithEvents btnPreviewQR As System.Windows.Forms.Button
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents txtDesc As System.Windows.Forms.TextBox
    Friend WithEvents btnPrintQR As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnOpen As System.Windows.Forms.Button
    Friend WithEvents btnAbout As System.Windows.Forms.Button
    Friend WithEvents Label55 As System.Windows.Forms.Label
    Friend WithEvents btnCustomLayout80 As System.Windows.Forms.Button
    Friend WithEvents txtCustomLayout80 As System.Windows.Forms.TextBox
    Friend WithEvents OpenFileDlg As System.Windows.Forms.OpenFileDialog
    Friend WithEvents btnDesign As System.Windows.Forms.Button
    Friend WithEvents Label22 As Label
    Friend WithEvents nuBarcodeLength As NumericUpDown
    Friend WithEvents Label23 As Label

    ''' <summary>
    ''' Starts as an empty string rather than Nothing, so callers can read or compare it before
    ''' anything assigns it.
    ''' </summary>
    Public barcode2Print As String = ""
    ''' <summary>
    ''' Stays Nothing until an instance is assigned.
    ''' </summary>
    Private barcodePrt As clsBarcodePrinter3x

    ''' <summary>
    ''' Both flags start False.
    ''' </summary>
    Private populatingsetting As Boolean = False
    Private populatingStocks As Boolean = False
    ''' <summary>
    ''' Starts as Nothing.
    ''' </summary>
    Private tBarcode As DataTable

    ''' <summary>
    ''' The WithEvents control fields are Nothing until InitializeComponent assigns them, so it must
    ''' run before any control is touched.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form still disposes its own resources even if
        ' disposing the container throws.
        Try
            ' components is only disposed on an explicit Dispose call, not from the finalizer. The
            ' Nothing check covers a form that never created a container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
