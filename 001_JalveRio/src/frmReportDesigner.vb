' Declares the designer half of a Windows form that hosts a DevExpress end-user report designer,
' with dock panels for the error list, grouping and sorting, field list, report explorer, report
' gallery and property grid, two bar buttons and an open-file dialog. Public fields hold settings
' that other code can assign on an instance. The constructor builds the controls, and Dispose
' releases the components container before the base form.
Imports DevExpress.XtraBars
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraPrinting.Export
Imports DevExpress.XtraPrinting.Extensions
Imports DevExpress.XtraReports.Extensions
Imports DevExpress.XtraReports.Import
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraRichEdit
Imports DevExpress.XtraReports
Imports DevExpress.XtraRichEdit.API.Native
Imports DevExpress.XtraReports.UserDesigner
Imports Ionic.Zip
Imports System.ComponentModel


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmReportDesigner
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Each designer panel is paired with a DesignControlContainer field, and WithEvents lets
    ''' methods of this class attach to their events with Handles clauses.
    ''' </summary>
    Friend WithEvents ErrorListDockPanel1 As DevExpress.XtraReports.UserDesigner.ErrorListDockPanel
    Friend WithEvents ErrorListDockPanel1_Container As DevExpress.XtraReports.UserDesigner.DesignControlContainer
    Friend WithEvents GroupAndSortDockPanel1 As DevExpress.XtraReports.UserDesigner.GroupAndSortDockPanel
    Friend WithEvents GroupAndSortDockPanel1_Container As DevExpress.XtraReports.UserDesigner.DesignControlContainer
    ''' <summary>
    ''' These three fields use the general DockPanel type rather than a designer-specific panel.
    ''' </summary>
    Friend WithEvents panelContainer1 As DevExpress.XtraBars.Docking.DockPanel
    Friend WithEvents panelContainer2 As DevExpress.XtraBars.Docking.DockPanel
    Friend WithEvents FieldListDockPanel1 As DevExpress.XtraReports.UserDesigner.FieldListDockPanel
    Friend WithEvents FieldListDockPanel1_Container As DevExpress.XtraReports.UserDesigner.DesignControlContainer
    Friend WithEvents ReportExplorerDockPanel1 As DevExpress.XtraReports.UserDesigner.ReportExplorerDockPanel
    Friend WithEvents ReportExplorerDockPanel1_Container As DevExpress.XtraReports.UserDesigner.DesignControlContainer
    Friend WithEvents panelContainer3 As DevExpress.XtraBars.Docking.DockPanel
    Friend WithEvents ReportGalleryDockPanel1 As DevExpress.XtraReports.UserDesigner.ReportGalleryDockPanel
    Friend WithEvents ReportGalleryDockPanel1_Container As DevExpress.XtraReports.UserDesigner.DesignControlContainer
    Friend WithEvents PropertyGridDockPanel1 As DevExpress.XtraReports.UserDesigner.PropertyGridDockPanel
    Friend WithEvents PropertyGridDockPanel1_Container As DevExpress.XtraReports.UserDesigner.DesignControlContainer
    Friend WithEvents BarButtonItem1 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem2 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents OpenFileDlg As System.Windows.Forms.OpenFileDialog

    ''' <summary>
    ''' The public fields start as empty strings, False, empty tables or a zero-length array, so
    ''' reads before any assignment see empty values rather than Nothing.
    ''' </summary>
    Public autoLoadReport As String = ""
    Public autoConnDetails As String = ""

    Public barcodePrinter As Boolean = False
    ''' <summary>
    ''' As New creates a separate DataTable for each form instance, so instances never share rows.
    ''' </summary>
    Public barcodedt As New DataTable

    Public barcodeReport As String = ""

    Public querystring() As String = {}

    Public reportTag As String = ""

    Public dateFromTo As New DataTable

    ''' <summary>
    ''' Fields initialized at their declaration already hold their defaults when InitializeComponent
    ''' runs.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally ensures the base Form disposal runs even if disposing the components container
        ' throws.
        Try
            ' The container is disposed only on explicit disposal, and the Nothing check covers a
            ' form whose container was never created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
