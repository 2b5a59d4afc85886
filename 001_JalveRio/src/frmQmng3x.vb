' Declares the control fields of a Windows Forms window built from DevExpress grids, a flyout
' panel, buttons and a menu strip, plus private state such as counter, type, port and refresh
' values. A Win32 window-flashing import and its flag constants let the form flash its caption or
' taskbar button. The constructor builds the controls through InitializeComponent, and Dispose
' releases the component container before handing off to the base form.
Imports DevExpress.XtraGrid.Views.Base
Imports System.Data.SqlClient
Imports System.Management
Imports System.ComponentModel
Imports DevExpress.XtraEditors
Imports WELSALIXCommonLib

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmQmng3x
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses attach to these controls, and assigning a new object to one
    ''' of these fields moves those handlers onto the new object.
    ''' </summary>
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents btnRefresh2 As System.Windows.Forms.Button
    Friend WithEvents btnRefresh5 As System.Windows.Forms.Button
    Friend WithEvents PESettings As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents FPSettings As DevExpress.Utils.FlyoutPanel
    Friend WithEvents FlyoutPanelControl1 As DevExpress.Utils.FlyoutPanelControl
    Friend WithEvents SBtnSave As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents chkManualInsPrint As System.Windows.Forms.CheckBox
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents btnBarcodePrinter As System.Windows.Forms.Button
    Friend WithEvents txtBarcodePrinter As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents PrinterDlg As System.Windows.Forms.PrintDialog
    Friend WithEvents btnInsertnCall As System.Windows.Forms.Button
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents gcQReport As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvQReport As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents SettingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOnline As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SettingToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RestartNumberingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ClearDisplayToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MarkServedToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReportsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DailyServedToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SMSSettingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SMSSentReportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SMSToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SendSMSToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnSetServed As System.Windows.Forms.Button
    Friend WithEvents btnPushCounter As System.Windows.Forms.Button
    Friend WithEvents cboPushType As System.Windows.Forms.ComboBox
    Friend WithEvents gcHist As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvHist As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents btnPrintHist As System.Windows.Forms.Button
    Friend WithEvents ReportListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DesignToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' Both flags are separate Booleans that start False, and nothing here stops them from being
    ''' True at the same time.
    ''' </summary>
    Public tcpClient As Boolean
    Public noTcpClient As Boolean
    Private receipt_cmd As String
    Private refreshrate As Integer
    Private counterno As Integer
    Private currentno As String
    Private typeValue As Integer
    Private pushtypeValue As Integer
    Private qnoip As String
    Private qnoport As Integer

    Private filling As Boolean = False
    ''' <summary>
    ''' The history table is created with the form, so it is never Nothing, unlike dicType.
    ''' </summary>
    Private dtHist As New DataTable

    ''' <summary>
    ''' The dictionary starts as Nothing, so it must be assigned before any lookup or Add, or those
    ''' calls throw NullReferenceException.
    ''' </summary>
    Private dicType As Dictionary(Of Integer, String)
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
    ''' <summary>
    ''' The FLASHWINFO structure comes from frmKioskPayments, so both forms share one layout, and
    ''' ByRef passes Win32 a pointer to it. The call returns nonzero when the window was active
    ''' before the call.
    ''' </summary>
    Private Declare Function FlashWindowEx Lib "user32.dll" (ByRef pfwi As frmKioskPayments.FLASHWINFO) As Int32
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
    Public Const FLASHW_STOP = 0 'Stop flashing. The system restores the window to its original state. 
    Public Const FLASHW_CAPTION = 1 'Flash the window caption. 
    Public Const FLASHW_TRAY = 2 'Flash the taskbar button. 
    Public Const FLASHW_ALL = 3 'Flash both the window caption and taskbar button. This is equivalent to setting the FLASHW_CAPTION | FLASHW_TRAY flags. 
    ''' <summary>
    ''' These flags combine with Or. For example, FLASHW_ALL Or FLASHW_TIMER gives 3 Or 4 = 7, which
    ''' flashes the caption and the taskbar button until a call with FLASHW_STOP (0).
    ''' </summary>
    Public Const FLASHW_TIMER = 4 'Flash continuously, until the FLASHW_STOP flag is set. 

    ''' <summary>
    ''' InitializeComponent must run first so the control fields above refer to live controls before
    ''' any other code touches them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form is disposed even if disposing the container
        ' throws. The Nothing check covers forms whose container was never created.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
