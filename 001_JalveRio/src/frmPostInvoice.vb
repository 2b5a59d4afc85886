' Builds the invoice-posting window: a date range, four grids for simplified and full invoice
' headers and their detail lines, post and export buttons, database name and path boxes, a
' test-post checkbox and a payment-type combo. InitializeComponent creates the controls and takes
' their text and layout from the form's resource file. CreateSQLAccServer starts a late-bound COM
' object by ProgID. The layout routines split in two ways. layoutSimplifiedMain and layoutFullDtl
' wipe their grid and rebuild every column from scratch. layoutFullMain adds nothing and only
' hides columns, so dgwFull must already hold every column it names before it runs.
Imports System.Data
Imports System.Data.Common
Imports System
Imports MySql.Data.MySqlClient
Imports JalveRio.clsReadConfig
Imports System.Runtime.InteropServices


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmPostInvoice
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Created along with the form, since VB runs field initializers before the body of New.
    ''' </summary>
    Dim ld As New clsLoading
    ''' <summary>
    ''' Starts as an empty table and lives as long as the form instance.
    ''' </summary>
    Dim dt As New DataTable

    ''' <summary>
    ''' InitializeComponent must run before any layout routine touches the grids, because until then
    ''' the grid fields are Nothing.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block lets the base form release its handle and controls even if disposing
        ' the component container throws.
        Try
            ' Only an explicit Dispose call passes disposing True, and the Nothing check covers
            ' the case where no component container was ever created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPostInvoice))
        Me.btnGetData = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.dtpDateFr = New System.Windows.Forms.DateTimePicker()
        Me.dtpDateTo = New System.Windows.Forms.DateTimePicker()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.dgwSimplifiedMain = New System.Windows.Forms.DataGridView()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.dgwFull = New System.Windows.Forms.DataGridView()
        Me.dgwFullDtl = New System.Windows.Forms.DataGridView()
        Me.dgwSimplifiedDtl = New System.Windows.Forms.DataGridView()
        Me.btnPost = New System.Windows.Forms.Button()
        Me.txtDBName = New System.Windows.Forms.TextBox()
        Me.txtDBPath = New System.Windows.Forms.TextBox()
        Me.chkTestPost = New System.Windows.Forms.CheckBox()
        Me.cboPaymentType = New System.Windows.Forms.ComboBox()
        Me.btnExport = New System.Windows.Forms.Button()
        Me.folderDlg = New System.Windows.Forms.FolderBrowserDialog()
        Me.btnExportExcel = New System.Windows.Forms.Button()
        CType(Me.dgwSimplifiedMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgwFull, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgwFullDtl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgwSimplifiedDtl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnGetData
        '
        resources.ApplyResources(Me.btnGetData, "btnGetData")
        Me.btnGetData.Name = "btnGetData"
        Me.btnGetData.UseVisualStyleBackColor = True
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'dtpDateFr
        '
        resources.ApplyResources(Me.dtpDateFr, "dtpDateFr")
        Me.dtpDateFr.Name = "dtpDateFr"
        '
        'dtpDateTo
        '
        resources.ApplyResources(Me.dtpDateTo, "dtpDateTo")
        Me.dtpDateTo.Name = "dtpDateTo"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'dgwSimplifiedMain
        '
        Me.dgwSimplifiedMain.AllowUserToAddRows = False
        Me.dgwSimplifiedMain.AllowUserToDeleteRows = False
        Me.dgwSimplifiedMain.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        resources.ApplyResources(Me.dgwSimplifiedMain, "dgwSimplifiedMain")
        Me.dgwSimplifiedMain.Name = "dgwSimplifiedMain"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'dgwFull
        '
        Me.dgwFull.AllowUserToAddRows = False
        Me.dgwFull.AllowUserToDeleteRows = False
        Me.dgwFull.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        resources.ApplyResources(Me.dgwFull, "dgwFull")
        Me.dgwFull.Name = "dgwFull"
        '
        'dgwFullDtl
        '
        Me.dgwFullDtl.AllowUserToAddRows = False
        Me.dgwFullDtl.AllowUserToDeleteRows = False
        Me.dgwFullDtl.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        resources.ApplyResources(Me.dgwFullDtl, "dgwFullDtl")
        Me.dgwFullDtl.Name = "dgwFullDtl"
        '
        'dgwSimplifiedDtl
        '
        Me.dgwSimplifiedDtl.AllowUserToAddRows = False
        Me.dgwSimplifiedDtl.AllowUserToDeleteRows = False
        Me.dgwSimplifiedDtl.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        resources.ApplyResources(Me.dgwSimplifiedDtl, "dgwSimplifiedDtl")
        Me.dgwSimplifiedDtl.Name = "dgwSimplifiedDtl"
        '
        'btnPost
        '
        resources.ApplyResources(Me.btnPost, "btnPost")
        Me.btnPost.Name = "btnPost"
        Me.btnPost.UseVisualStyleBackColor = True
        '
        'txtDBName
        '
        resources.ApplyResources(Me.txtDBName, "txtDBName")
        Me.txtDBName.Name = "txtDBName"
        '
        'txtDBPath
        '
        resources.ApplyResources(Me.txtDBPath, "txtDBPath")
        Me.txtDBPath.Name = "txtDBPath"
        '
        'chkTestPost
        '
        resources.ApplyResources(Me.chkTestPost, "chkTestPost")
        Me.chkTestPost.Checked = True
        Me.chkTestPost.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkTestPost.Name = "chkTestPost"
        Me.chkTestPost.UseVisualStyleBackColor = True
        '
        'cboPaymentType
        '
        Me.cboPaymentType.FormattingEnabled = True
        resources.ApplyResources(Me.cboPaymentType, "cboPaymentType")
        Me.cboPaymentType.Name = "cboPaymentType"
        '
        'btnExport
        '
        resources.ApplyResources(Me.btnExport, "btnExport")
        Me.btnExport.Name = "btnExport"
        Me.btnExport.UseVisualStyleBackColor = True
        '
        'btnExportExcel
        '
        resources.ApplyResources(Me.btnExportExcel, "btnExportExcel")
        Me.btnExportExcel.Name = "btnExportExcel"
        Me.btnExportExcel.UseVisualStyleBackColor = True
        '
        'frmPostInvoice
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.btnExportExcel)
        Me.Controls.Add(Me.btnExport)
        Me.Controls.Add(Me.cboPaymentType)
        Me.Controls.Add(Me.chkTestPost)
        Me.Controls.Add(Me.txtDBName)
        Me.Controls.Add(Me.txtDBPath)
        Me.Controls.Add(Me.btnPost)
        Me.Controls.Add(Me.dgwSimplifiedDtl)
        Me.Controls.Add(Me.dgwFullDtl)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.dgwFull)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.dgwSimplifiedMain)
        Me.Controls.Add(Me.dtpDateTo)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.dtpDateFr)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnGetData)
        Me.Name = "frmPostInvoice"
        CType(Me.dgwSimplifiedMain, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgwFull, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgwFullDtl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgwSimplifiedDtl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    ''' <summary>
    ''' WithEvents lets Handles clauses elsewhere in the class attach to these controls, and Friend
    ''' lets other code in the same assembly reach them.
    ''' </summary>
    Friend WithEvents btnGetData As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents dtpDateFr As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpDateTo As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label2 As System.Windows.Forms.Label
    ''' <summary>
    ''' Unbound grid whose fixed column set comes from layoutSimplifiedMain rather than from a data
    ''' source.
    ''' </summary>
    Friend WithEvents dgwSimplifiedMain As System.Windows.Forms.DataGridView
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    ''' <summary>
    ''' Its columns are expected to come from whatever fills the grid, not from code here, because
    ''' layoutFullMain only looks them up by name.
    ''' </summary>
    Friend WithEvents dgwFull As System.Windows.Forms.DataGridView
    Friend WithEvents dgwFullDtl As System.Windows.Forms.DataGridView
    Friend WithEvents dgwSimplifiedDtl As System.Windows.Forms.DataGridView
    Friend WithEvents btnPost As System.Windows.Forms.Button
    Friend WithEvents txtDBName As System.Windows.Forms.TextBox
    Friend WithEvents txtDBPath As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Starts ticked, because InitializeComponent sets both Checked and CheckState to checked.
    ''' </summary>
    Friend WithEvents chkTestPost As System.Windows.Forms.CheckBox
    Friend WithEvents cboPaymentType As System.Windows.Forms.ComboBox
    Friend WithEvents btnExport As System.Windows.Forms.Button
    ''' <summary>
    ''' A component rather than a control, so InitializeComponent never adds it to Controls; it
    ''' shows only when code calls its ShowDialog.
    ''' </summary>
    Friend WithEvents folderDlg As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents btnExportExcel As System.Windows.Forms.Button

    ''' <summary>
    ''' CreateObject starts a new instance of the COM class registered under the ProgID string, and
    ''' it throws if that class is not registered on the machine. The Object return type means
    ''' callers reach its members only through late binding.
    ''' </summary>
    Public Function CreateSQLAccServer() As Object
        Dim oApp As Object
        oApp = CreateObject("SQLAcc.BizApp")

        Return oApp

    End Function
    ''' <summary>
    ''' Rows.Clear throws on a grid bound to a data source, so this grid must stay unbound. Clearing
    ''' the columns then leaves an empty grid ready for the fixed set below.
    ''' </summary>
    Private Sub layoutSimplifiedMain()
        dgwSimplifiedMain.Rows.Clear()
        dgwSimplifiedMain.Columns.Clear()

        ' Columns get their indexes in the order they are added, 50 in all, with DocKey at 0,
        ' DocDate at 3 and NEXTDOCNO at 49. Rows added as positional value arrays must follow this
        ' order, and hidden columns still keep their slot and value.
        dgwSimplifiedMain.Columns.Add("DocKey", "DocKey")
        dgwSimplifiedMain.Columns("DocKey").Visible = False
        dgwSimplifiedMain.Columns.Add("DocNo", "DocNo")
        dgwSimplifiedMain.Columns("DocNo").Visible = False
        dgwSimplifiedMain.Columns.Add("DOCNOEX", "DOCNOEX")
        dgwSimplifiedMain.Columns("DOCNOEX").Visible = False
        dgwSimplifiedMain.Columns.Add("DocDate", "DocDate")
        ' DocDate and PostDate stay visible, since a new column is visible unless a later line
        ' hides it.
        dgwSimplifiedMain.Columns.Add("PostDate", "PostDate")
        dgwSimplifiedMain.Columns.Add("Code", "Code")
        dgwSimplifiedMain.Columns("Code").Visible = False
        dgwSimplifiedMain.Columns.Add("CompanyName", "CompanyName")
        dgwSimplifiedMain.Columns("CompanyName").Visible = False
        dgwSimplifiedMain.Columns.Add("Address1", "Address1")
        dgwSimplifiedMain.Columns("Address1").Visible = False
        dgwSimplifiedMain.Columns.Add("Address2", "Address2")
        dgwSimplifiedMain.Columns("Address2").Visible = False
        dgwSimplifiedMain.Columns.Add("Address3", "Address3")
        dgwSimplifiedMain.Columns("Address3").Visible = False
        dgwSimplifiedMain.Columns.Add("Address4", "Address4")
        dgwSimplifiedMain.Columns("Address4").Visible = False
        dgwSimplifiedMain.Columns.Add("PHONE1", "PHONE1")
        dgwSimplifiedMain.Columns("PHONE1").Visible = False
        dgwSimplifiedMain.Columns.Add("FAX1", "FAX1")
        dgwSimplifiedMain.Columns("FAX1").Visible = False
        dgwSimplifiedMain.Columns.Add("ATTENTION", "ATTENTION")
        dgwSimplifiedMain.Columns("ATTENTION").Visible = False
        dgwSimplifiedMain.Columns.Add("AREA", "AREA")
        dgwSimplifiedMain.Columns("AREA").Visible = False
        dgwSimplifiedMain.Columns.Add("AGENT", "AGENT")
        dgwSimplifiedMain.Columns("AGENT").Visible = False
        dgwSimplifiedMain.Columns.Add("PROJECT", "PROJECT")
        dgwSimplifiedMain.Columns("PROJECT").Visible = False
        dgwSimplifiedMain.Columns.Add("Terms", "Terms")
        dgwSimplifiedMain.Columns("Terms").Visible = False
        dgwSimplifiedMain.Columns.Add("CurrencyCode", "CurrencyCode")
        dgwSimplifiedMain.Columns("CurrencyCode").Visible = True
        dgwSimplifiedMain.Columns.Add("CurrencyRate", "CurrencyRate")
        dgwSimplifiedMain.Columns("CurrencyCode").Visible = True
        dgwSimplifiedMain.Columns.Add("Description", "Description")
        ' Cancelled, DocAmt and LocalDocAmt keep the default visibility and appear next to
        ' Description.
        dgwSimplifiedMain.Columns.Add("Cancelled", "Cancelled")
        dgwSimplifiedMain.Columns.Add("DocAmt", "DocAmt")
        dgwSimplifiedMain.Columns.Add("LocalDocAmt", "LocalDocAmt")
        ' D_Amount is filled like any other column but is kept out of view.
        dgwSimplifiedMain.Columns.Add("D_Amount", "D_Amount")
        dgwSimplifiedMain.Columns("D_Amount").Visible = False
        dgwSimplifiedMain.Columns.Add("VALIDITY", "VALIDITY")
        dgwSimplifiedMain.Columns("VALIDITY").Visible = False
        dgwSimplifiedMain.Columns.Add("DELIVERYTERM", "DELIVERYTERM")
        dgwSimplifiedMain.Columns("DELIVERYTERM").Visible = False
        dgwSimplifiedMain.Columns.Add("CC", "CC")
        dgwSimplifiedMain.Columns("CC").Visible = False
        dgwSimplifiedMain.Columns.Add("DOCREF1", "DOCREF1")
        dgwSimplifiedMain.Columns("DOCREF1").Visible = False
        dgwSimplifiedMain.Columns.Add("DOCREF2", "DOCREF2")
        dgwSimplifiedMain.Columns("DOCREF2").Visible = False
        dgwSimplifiedMain.Columns.Add("DOCREF3", "DOCREF3")
        dgwSimplifiedMain.Columns("DOCREF3").Visible = False
        dgwSimplifiedMain.Columns.Add("DOCREF4", "DOCREF4")
        dgwSimplifiedMain.Columns("DOCREF4").Visible = False
        dgwSimplifiedMain.Columns.Add("BRANCHNAME", "BRANCHNAME")
        dgwSimplifiedMain.Columns("BRANCHNAME").Visible = False
        ' The D-prefixed address, attention, phone and fax columns sit alongside the plain
        ' Address1 to Address4 block, and both sets are hidden.
        dgwSimplifiedMain.Columns.Add("DADDRESS1", "DADDRESS1")
        dgwSimplifiedMain.Columns("DADDRESS1").Visible = False
        dgwSimplifiedMain.Columns.Add("DADDRESS2", "DocADADDRESS2mt")
        dgwSimplifiedMain.Columns("DADDRESS2").Visible = False
        dgwSimplifiedMain.Columns.Add("DADDRESS3", "DADDRESS3")
        dgwSimplifiedMain.Columns("DADDRESS3").Visible = False
        dgwSimplifiedMain.Columns.Add("DADDRESS4", "DADDRESS4")
        dgwSimplifiedMain.Columns("DADDRESS4").Visible = False
        dgwSimplifiedMain.Columns.Add("DATTENTION", "DATTENTION")
        dgwSimplifiedMain.Columns("DATTENTION").Visible = False
        dgwSimplifiedMain.Columns.Add("DPHONE1", "DPHONE1")
        dgwSimplifiedMain.Columns("DPHONE1").Visible = False
        dgwSimplifiedMain.Columns.Add("DFAX1", "DFAX1")
        dgwSimplifiedMain.Columns("DFAX1").Visible = False
        dgwSimplifiedMain.Columns.Add("ATTACHMENTS", "ATTACHMENTS")
        dgwSimplifiedMain.Columns("ATTACHMENTS").Visible = False
        dgwSimplifiedMain.Columns.Add("NOTE", "NOTE")
        dgwSimplifiedMain.Columns("NOTE").Visible = False
        dgwSimplifiedMain.Columns.Add("TRANSFERABLE", "TRANSFERABLE")
        ' TRANSFERABLE through TAXDATE are never hidden, so these status and counter fields show
        ' in the grid.
        dgwSimplifiedMain.Columns.Add("UPDATECOUNT", "UPDATECOUNT")
        dgwSimplifiedMain.Columns.Add("PRINTCOUNT", "PRINTCOUNT")
        dgwSimplifiedMain.Columns.Add("CHANGED", "CHANGED")
        dgwSimplifiedMain.Columns.Add("TAXDATE", "TAXDATE")
        dgwSimplifiedMain.Columns.Add("SHIPPER", "SHIPPER")
        dgwSimplifiedMain.Columns("SHIPPER").Visible = False
        ' DOCNOSETKEY and NEXTDOCNO are carried in the last two slots but hidden.
        dgwSimplifiedMain.Columns.Add("DOCNOSETKEY", "DOCNOSETKEY")
        dgwSimplifiedMain.Columns("DOCNOSETKEY").Visible = False
        dgwSimplifiedMain.Columns.Add("NEXTDOCNO", "NEXTDOCNO")
        dgwSimplifiedMain.Columns("NEXTDOCNO").Visible = False
    End Sub
    ''' <summary>
    ''' Columns("name") returns Nothing when no column has that name, so setting Visible would then
    ''' throw NullReferenceException. Call this only after dgwFull holds every column named here,
    ''' customeruuid and posuuid included. Columns that are not named stay visible.
    ''' </summary>
    Private Sub layoutFullMain()
        ' The two key columns are hidden here, but layoutFullDtl keeps DtlKey and DocKey on show
        ' in the detail grid.
        dgwFull.Columns("DOCKEY").Visible = False
        dgwFull.Columns("DocNo").Visible = False
        dgwFull.Columns("Address1").Visible = False
        dgwFull.Columns("Address2").Visible = False
        dgwFull.Columns("Address3").Visible = False
        dgwFull.Columns("Address4").Visible = False
        dgwFull.Columns("PHONE1").Visible = False
        dgwFull.Columns("FAX1").Visible = False
        dgwFull.Columns("ATTENTION").Visible = False
        dgwFull.Columns("AREA").Visible = False
        dgwFull.Columns("AGENT").Visible = False
        dgwFull.Columns("PROJECT").Visible = False
        dgwFull.Columns("TERMS").Visible = False
        dgwFull.Columns("CurrencyCode").Visible = True

        dgwFull.Columns("CurrencyCode").Visible = True
        dgwFull.Columns("D_AMOUNT").Visible = False
        dgwFull.Columns("VALIDITY").Visible = False
        dgwFull.Columns("DELIVERYTERM").Visible = False
        dgwFull.Columns("CC").Visible = False
        dgwFull.Columns("DOCREF1").Visible = False
        dgwFull.Columns("DOCREF2").Visible = False
        dgwFull.Columns("DOCREF3").Visible = False
        dgwFull.Columns("DOCREF4").Visible = False
        dgwFull.Columns("BRANCHNAME").Visible = False
        dgwFull.Columns("DADDRESS1").Visible = False
        dgwFull.Columns("DADDRESS2").Visible = False
        dgwFull.Columns("DADDRESS3").Visible = False
        dgwFull.Columns("DADDRESS4").Visible = False
        dgwFull.Columns("DATTENTION").Visible = False
        dgwFull.Columns("DPHONE1").Visible = False
        dgwFull.Columns("DFAX1").Visible = False
        dgwFull.Columns("ATTACHMENTS").Visible = False
        dgwFull.Columns("NOTE").Visible = False
        dgwFull.Columns("SHIPPER").Visible = False
        dgwFull.Columns("DOCNOSETKEY").Visible = False
        dgwFull.Columns("NEXTDOCNO").Visible = False

        ' These two columns appear only in the full header grid; layoutSimplifiedMain never
        ' creates them.
        dgwFull.Columns("customeruuid").Visible = False
        dgwFull.Columns("posuuid").Visible = False


    End Sub
    ''' <summary>
    ''' Uses the same clear-and-rebuild pattern as layoutSimplifiedMain, so the detail grid must
    ''' also be unbound. It ends with 35 columns, indexes 0 to 34.
    ''' </summary>
    Private Sub layoutFullDtl()
        dgwFullDtl.Rows.Clear()
        dgwFullDtl.Columns.Clear()

        ' DtlKey, DocKey and SEQ take indexes 0, 1 and 2 and stay visible. DocKey carries the same
        ' column name used in the header grids.
        dgwFullDtl.Columns.Add("DtlKey", "DtlKey")
        dgwFullDtl.Columns.Add("DocKey", "DocKey")
        dgwFullDtl.Columns.Add("SEQ", "SEQ")
        dgwFullDtl.Columns.Add("STYLEID", "STYLEID")
        dgwFullDtl.Columns("STYLEID").Visible = False
        dgwFullDtl.Columns.Add("NUMBER", "NUMBER")
        dgwFullDtl.Columns("NUMBER").Visible = False
        dgwFullDtl.Columns.Add("ITEMCODE", "ITEMCODE")
        dgwFullDtl.Columns.Add("Location", "Location")
        dgwFullDtl.Columns("Location").Visible = False
        dgwFullDtl.Columns.Add("PROJECT", "PROJECT")
        dgwFullDtl.Columns("PROJECT").Visible = False
        dgwFullDtl.Columns.Add("DESCRIPTION", "DESCRIPTION")
        dgwFullDtl.Columns.Add("DESCRIPTION2", "DESCRIPTION2")
        dgwFullDtl.Columns("DESCRIPTION2").Visible = False
        dgwFullDtl.Columns.Add("DESCRIPTION3", "DESCRIPTION3")
        dgwFullDtl.Columns("DESCRIPTION3").Visible = False
        ' QTY lands at index 11 and UNITPRICE at 16, with UOM, Rate, SQTY and SUOMQTY hidden in
        ' between.
        dgwFullDtl.Columns.Add("QTY", "QTY")
        dgwFullDtl.Columns.Add("UOM", "UOM")
        dgwFullDtl.Columns("UOM").Visible = False
        dgwFullDtl.Columns.Add("Rate", "Rate")
        dgwFullDtl.Columns("Rate").Visible = False
        dgwFullDtl.Columns.Add("SQTY", "SQTY")
        dgwFullDtl.Columns("SQTY").Visible = False
        dgwFullDtl.Columns.Add("SUOMQTY", "SUOMQTY")
        dgwFullDtl.Columns("SUOMQTY").Visible = False
        dgwFullDtl.Columns.Add("UNITPRICE", "UNITPRICE")
        dgwFullDtl.Columns.Add("DELIVERYDATE", "DELIVERYDATE")
        dgwFullDtl.Columns("DELIVERYDATE").Visible = False
        dgwFullDtl.Columns.Add("DISC", "DISC")
        dgwFullDtl.Columns("DISC").Visible = False
        ' TAX, TAXAMT, TAXINCLUSIVE and AMOUNT stay visible, while their local-currency twins
        ' LOCALTAXAMT and LOCALAMOUNT are hidden. This mirrors the header grid, where DocAmt and
        ' LocalDocAmt both show.
        dgwFullDtl.Columns.Add("TAX", "TAX")
        dgwFullDtl.Columns.Add("TAXAMT", "TAXAMT")
        dgwFullDtl.Columns.Add("LOCALTAXAMT", "LOCALTAXAMT")
        dgwFullDtl.Columns("LOCALTAXAMT").Visible = False
        dgwFullDtl.Columns.Add("TAXINCLUSIVE", "TAXINCLUSIVE")
        dgwFullDtl.Columns.Add("AMOUNT", "AMOUNT")
        dgwFullDtl.Columns.Add("LOCALAMOUNT", "LOCALAMOUNT")
        dgwFullDtl.Columns("LOCALAMOUNT").Visible = False
        dgwFullDtl.Columns.Add("ACCOUNT", "ACCOUNT")
        dgwFullDtl.Columns.Add("PRINTABLE", "PRINTABLE")
        ' FROMDOCTYPE, FROMDOCKEY and FROMDTLKEY hold source-document references and are kept but
        ' hidden.
        dgwFullDtl.Columns.Add("FROMDOCTYPE", "FROMDOCTYPE")
        dgwFullDtl.Columns("FROMDOCTYPE").Visible = False
        dgwFullDtl.Columns.Add("FROMDOCKEY", "FROMDOCKEY")
        dgwFullDtl.Columns("FROMDOCKEY").Visible = False
        dgwFullDtl.Columns.Add("FROMDTLKEY", "FROMDTLKEY")
        dgwFullDtl.Columns("FROMDTLKEY").Visible = False
        dgwFullDtl.Columns.Add("TRANSFERABLE", "TRANSFERABLE")
        dgwFullDtl.Columns.Add("REMARK1", "REMARK1")
        dgwFullDtl.Columns("REMARK1").Visible = False
        dgwFullDtl.Columns.Add("REMARK2", "REMARK2")
        dgwFullDtl.Columns("REMARK2").Visible = False
        dgwFullDtl.Columns.Add("CHANGED", "CHANGED")
        ' BATCH is the last column at index 34 and is hidden, so a row array for this grid needs
        ' 35 values.
        dgwFullDtl.Columns.Add("BATCH", "BATCH")
        dgwFullDtl.Columns("BATCH").Visible = False

    End Sub


End Class
