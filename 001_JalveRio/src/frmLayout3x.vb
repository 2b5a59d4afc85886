' Declares the controls and working state of a Windows Forms layout screen: buttons, tool strips,
' floor combo boxes and panel, and DevExpress grid and tooltip components, all held WithEvents. It
' also holds a clsLayout3x built from modGlobals.generalLayoutFile, four fixed-capacity arrays of
' clslayoutItem3x with a zero-started counter for each, and public selection fields that other
' code can read or set. All field initialisers run before the constructor calls
' InitializeComponent. Dispose releases the designer component container before the base form.
Imports JalveRio.clsLayout3x

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmLayout3x
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents means any handler with a Handles clause on these controls is attached when
    ''' InitializeComponent assigns the field.
    ''' </summary>
    Friend WithEvents btnokSelect As System.Windows.Forms.Button
    Friend WithEvents picCashier1 As System.Windows.Forms.PictureBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtItemName As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnSet As System.Windows.Forms.Button
    Friend WithEvents nuTableNo As System.Windows.Forms.NumericUpDown
    Friend WithEvents picDoor2 As System.Windows.Forms.PictureBox
    Friend WithEvents btnDeleteAll As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cboFloor As System.Windows.Forms.ComboBox
    Friend WithEvents btnMove As System.Windows.Forms.Button
    Friend WithEvents txtFloor As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents btnSetTo As System.Windows.Forms.Button
    Friend WithEvents p_floor As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents btnFloor As System.Windows.Forms.Button
    Friend WithEvents cboChangeTable As System.Windows.Forms.ComboBox
    Friend WithEvents gbChangeTable As System.Windows.Forms.GroupBox
    Friend WithEvents btnChange As System.Windows.Forms.Button
    Friend WithEvents btnCancelChgTable As System.Windows.Forms.Button
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents tsTableAction As System.Windows.Forms.ToolStrip
    Friend WithEvents tsSelectTable As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsNewReceipt As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsOpenReceipt As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsChangeTable As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButton5 As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnClose As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsPrintReceipt As System.Windows.Forms.ToolStripButton
    Friend WithEvents chkRefreshLayoutManually As System.Windows.Forms.CheckBox
    Friend WithEvents tsRefresh As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsVoidReceipt As System.Windows.Forms.ToolStripButton
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents btnColor As System.Windows.Forms.Button
    Friend WithEvents lblColor As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents tsClearTable As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnRotate As System.Windows.Forms.Button
    Friend WithEvents picDashedLine As System.Windows.Forms.PictureBox
    Friend WithEvents chkNotifyKitchenChangeTable As System.Windows.Forms.CheckBox
    Friend WithEvents ToolTipController1 As DevExpress.Utils.ToolTipController
    Friend WithEvents txtScanID As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents gcAppointment As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvAppointment As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents tsTableAction2 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsGenerateOnlineQR As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsGenerateOnlineQRIP As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsReprintQR As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsReprintQRIP As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsDesignOnlineQR As System.Windows.Forms.ToolStripButton
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer

    ''' <summary>
    ''' As a field initialiser, this loads from modGlobals.generalLayoutFile when the form is
    ''' constructed, before any control exists.
    ''' </summary>
    Dim layout_cls As New clsLayout3x(modGlobals.generalLayoutFile)
    Dim max_cashier As Integer = 20
    ''' <summary>
    ''' VB array bounds are upper indexes, so cashier(max_cashier) has 21 slots, indexes 0 to 20.
    ''' The bound is read once, here. max_cashier must stay declared above this line: declared
    ''' below, it would still be 0 here and the array would get one slot. Changing max_cashier later
    ''' does not resize the array.
    ''' </summary>
    Dim cashier(max_cashier) As clslayoutItem3x
    Dim i_cashier As Integer = 0
    Dim max_table As Integer = 130
    ''' <summary>
    ''' Same sizing rule: 131 slots, indexes 0 to 130.
    ''' </summary>
    Dim table(max_table) As clslayoutItem3x
    Dim i_table As Integer = 0
    Dim max_door As Integer = 20
    ''' <summary>
    ''' 21 slots, indexes 0 to 20.
    ''' </summary>
    Dim door(max_door) As clslayoutItem3x
    Dim i_door As Integer = 0
    Dim max_dashedLine As Integer = 999
    ''' <summary>
    ''' 1000 slots, indexes 0 to 999.
    ''' </summary>
    Dim dashedLine(max_dashedLine) As clslayoutItem3x
    Dim i_dashedLine As Integer = 0
    Dim i_dashedRotate As Integer = 0

    ''' <summary>
    ''' -1 starts both selection indexes outside every valid array index, since the arrays start at
    ''' 0.
    ''' </summary>
    Public selectedidx As Integer = -1
    Public selectedItemidx As Integer = -1
    Public selectedColor As String
    Public customeruuid As String = ""
    Public customerName As String = ""
    Public eventuuid As String = ""
    Public eventbody As String = ""
    Public selectedTableName As String = ""
    Public selectedType As Integer
    Public selectMode As Boolean = False
    Dim populatingFloor As Boolean = False
    'Floor
    Dim floorButton(255) As Button
    Dim selectedReceiptNumber As String = ""
    Dim timerRunning As Boolean = False
    Dim currentFloor As String = ""
    Dim loadingForm As Boolean = False

    ''' <summary>
    ''' The field initialisers above, including the layout load and the array allocations, run
    ''' before this body.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes MyBase.Dispose run even if disposing the component container throws.
        Try
            ' The container is disposed only on an explicit Dispose call (disposing True). When
            ' called from a finaliser, other managed objects are left alone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
