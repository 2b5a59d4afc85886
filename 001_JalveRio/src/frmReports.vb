' Declares the designer half of the reports form: the Windows Forms and DevExpress controls it
' hosts, a private string field, a constructor and cleanup of the form's component container.
' Controls are held as WithEvents fields so methods can subscribe to their events with Handles
' clauses. The constructor runs InitializeComponent before anything else, and Dispose releases the
' container before handing off to the base form.
Imports DevExpress.XtraReports.UI
Imports JalveRio.LocalDBHandler
Imports JalveRio.BackEndLinker
Imports System.Drawing.Printing

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmReports
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend makes these controls reachable from anywhere in the assembly, and WithEvents lets
    ''' their events be handled through Handles clauses.
    ''' </summary>
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents SaveFileDlg As System.Windows.Forms.SaveFileDialog
    Friend WithEvents cboPrinter As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsBtnReportSetting As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnReportEmail As System.Windows.Forms.ToolStripButton
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents cboReportDay As System.Windows.Forms.ComboBox
    Friend WithEvents btnConfig As System.Windows.Forms.Button
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents dtpManualTriggerDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btnReupload As System.Windows.Forms.Button
    Friend WithEvents lblMallReport As System.Windows.Forms.Label
    Friend WithEvents btnSaveCopyNow As System.Windows.Forms.Button
    Friend WithEvents lblSaveCopyTo As System.Windows.Forms.Label
    Friend WithEvents dtpManualTriggerDateTo As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents chkRestartFrom1 As System.Windows.Forms.CheckBox
    Friend WithEvents tsReports As DevExpress.XtraTreeList.TreeList
    Friend WithEvents Reports As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents btnReport As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel

    ''' <summary>
    ''' A class-level Dim makes this field Private to the form; it starts as Nothing until assigned.
    ''' </summary>
    Dim strWherePublic As String

    ''' <summary>
    ''' InitializeComponent runs before any other work, so the control fields are set up before use.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' The container is released only on an explicit Dispose, not during finalization, and
            ' only if it was ever created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' This sits in Finally so the base form still releases its own resources even if
            ' disposing the components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
