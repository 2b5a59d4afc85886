' Builds settings pages at run time in the right-hand panel of the split container "container".
' Each page routine first clears container.Panel2. It then creates its labels, inputs and Save
' button in code and places each control relative to the one placed before it. It fills the
' controls from WELSALIX3x configuration values, the lzSett settings object or database queries,
' and wires the Save button to that page's own click handler. The controls are locals, so once a
' routine returns they can only be reached through Panel2's control tree by the Name values set
' here.
Imports System.Data.SqlClient
Imports ixlavel

Imports System.Delegate

Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraGrid.Repository
Imports CommonTools
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid
Partial Public Class frmSetting3x
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shows the purchase order numbering page, with a prefix and a suffix text box inside a group
    ''' box.
    ''' </summary>
    Sub poSetting()
        container.Panel2.Controls.Clear()
        Dim dpPO As New GroupBox, dlbPOPrefix As New Label, dtxtPOPrefix As New TextBox, dlbPOSuffix As New Label, dtxtPOSuffix As New TextBox
        Dim dbtn As New Button
        Dim po_pre, po_suf As String
        ' When getBranchConfig is true, the prefix and suffix are read from branch-level
        ' configuration; otherwise they come from company-level configuration under the same keys.
        Dim branch As Boolean = WELSALIX3x.getBranchConfig
        po_pre = ""
        po_suf = ""
        If branch Then
            po_pre = WELSALIX3x.getConfigPara_branch("PO_PRE")
            po_suf = WELSALIX3x.getConfigPara_branch("PO_SUF")
        Else
            po_pre = WELSALIX3x.getConfigPara("PO_PRE")
            po_suf = WELSALIX3x.getConfigPara("PO_SUF")
        End If


        With dlbPOPrefix
            .Name = "lblPOPrefix"
            .Text = "Prefix"
            .Width = 100
            .Height = 25
            .Location = New Point(20, 20)
        End With

        With dtxtPOPrefix
            .Name = "txtPOPrefix"
            .Text = po_pre
            .Width = 150
            .Height = 25
            ' Each text box sits to the right of its label on the same row: X = 20 + 100 = 120 and
            ' Y = 20. These coordinates are relative to the group box, not to Panel2.
            .Location = New Point(dlbPOPrefix.Location.X + dlbPOPrefix.Width, dlbPOPrefix.Location.Y)
            ' The handler is attached to a newly created text box each time the page is built, so
            ' handlers do not pile up on the same control.
            AddHandler .TextChanged, AddressOf txtPOPrefix_TextChanged
        End With

        With dlbPOSuffix
            .Name = "lblPOSuffix"
            .Text = "Suffix"
            .Width = 100
            .Height = 25
            ' Rows stack by adding the previous label's height to its Y. The suffix label goes to
            ' (20, 45).
            .Location = New Point(dlbPOPrefix.Location.X, dlbPOPrefix.Location.Y + dlbPOPrefix.Height)
        End With

        With dtxtPOSuffix
            .Name = "txtPOSuffix"
            .Text = po_suf
            .Width = 150
            .Height = 25
            .Location = New Point(dlbPOSuffix.Location.X + dlbPOSuffix.Width, dlbPOSuffix.Location.Y)
            AddHandler .TextChanged, AddressOf txtPOSuffix_TextChanged
        End With

        With dpPO
            .Name = "grpPO"
            .Text = "Purchase Order Setting"
            .Location = New Point(20, 20)
            .Width = 500
            .Height = 200
            .Controls.Add(dlbPOPrefix)
            .Controls.Add(dtxtPOPrefix)
            .Controls.Add(dlbPOSuffix)
            .Controls.Add(dtxtPOSuffix)
        End With

        With dbtn
            .Name = "btnSave"
            .Text = "Save"
            .Width = 60
            .Height = 30
            ' The Save button sits 20 pixels below the group box: X = 20, Y = 20 + 200 + 20 = 240.
            .Location = New Point(dpPO.Location.X, dpPO.Location.Y + dpPO.Height() + 20)
            AddHandler .Click, AddressOf btnSavePO_Click
        End With

        ' Only the group box and the button go into Panel2. The labels and text boxes are children
        ' of the group box and appear with it.
        container.Panel2.Controls.Add(dpPO)
        container.Panel2.Controls.Add(dbtn)
    End Sub

    ''' <summary>
    ''' Shows the invoice page. It has four check boxes taken from lzSett's account flags and two
    ''' date pickers for the fiscal year, read from companyinfo.
    ''' </summary>
    Public Sub invoice()
        container.Panel2.Controls.Clear()
        Dim dcheckServiceCharge As New CheckBox
        Dim dcheckTaxRounding As New CheckBox
        Dim dcheckDeliveryAcc As New CheckBox
        Dim dcheckDiscountAcc As New CheckBox
        Dim dlblFiscalStart As New Label
        Dim dlblFiscalEnd As New Label
        Dim dbtn As New Button
        Dim dtpFiscalStart As New DateTimePicker
        Dim dtpFiscalEnd As New DateTimePicker
        Dim tmpFiscalStart, tmpFiscalEnd As Date
        ' Reload first so the check boxes show the stored flags, not values cached from an earlier
        ' load.
        ' lzSett (the account flags' settings file) is made by the kiosk control only; this page makes it when opened first.
        If lzSett Is Nothing Then lzSett = New clsLzSetting(lzSettingFile, DB)
        lzSett.loadSetting()

        With dcheckServiceCharge
            .Name = "chkServiceCharge"
            .Text = "Insert Service Charge. (Service Charge defined by item name, display with item nickname)"
            .Width = 500
            ' Each check box starts with the matching lzSett flag as just reloaded.
            .Checked = lzSett.ServiceChargeACC
            .Location = New Point(10, 10)
        End With

        With dcheckTaxRounding
            .Name = "chkTaxRounding"
            .Text = "Insert Tax Rounding. (Tax Rounding defined by item name, display with item nickname)"
            .Width = 500
            .Checked = lzSett.TaxRoundingACC
            ' The Y offset uses dcheckDiscountAcc.Height, and that control has not been sized yet.
            ' Its height is therefore the CheckBox default at this point.
            .Location = New Point(dcheckServiceCharge.Location.X, dcheckDiscountAcc.Height + dcheckServiceCharge.Location.Y)
        End With

        With dcheckDeliveryAcc
            .Name = "chkDeliveryCharge"
            .Text = "Insert Delivery Charge. (Delivery Charge defined by item name, display with item nickname)"
            .Width = 500
            .Checked = lzSett.DeliveryAcc
            .Location = New Point(dcheckServiceCharge.Location.X, dcheckTaxRounding.Height + dcheckTaxRounding.Location.Y)
        End With

        With dcheckDiscountAcc
            .Name = "chkDiscountAllowed"
            .Text = "Insert Discount Allowed. (Discount Allowed defined by item name, display with item nickname)"
            .Width = 500
            .Checked = lzSett.DiscountAcc
            ' Each check box's Y is the previous check box's Y plus its height, which gives one
            ' column of rows starting at (10, 10).
            .Location = New Point(dcheckDeliveryAcc.Location.X, dcheckDeliveryAcc.Location.Y + dcheckDeliveryAcc.Height)
        End With

        Dim sqlConn As SqlDataReader
        Dim sql As String
        Dim cmd = getCmd()

        ' The connection is opened explicitly here and closed only after the reader is closed.
        cmd.Connection.Open()

        ' Both dates default to the current time. The pickers keep this value when there is no
        ' matching row or when a column cannot be converted.
        tmpFiscalStart = DateTime.Now
        tmpFiscalEnd = DateTime.Now
        sql = "select comfiscalstart, comfiscalend from companyinfo where companyid = @companyid;"

        cmd.CommandText = sql
        ' The company id is passed as a parameter rather than joined into the SQL text.
        cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        sqlConn = cmd.ExecuteReader
        ' If several rows came back, the last row's dates would win.
        While sqlConn.Read
            ' Conversion errors are swallowed. A NULL column turns into an empty string, that
            ' string fails the Date conversion, and the default stays. If the start converts but
            ' the end fails, the start keeps its new value.
            Try
                ' The value is turned into a string and then converted to Date, so the parse
                ' follows the current culture's date rules.
                tmpFiscalStart = sqlConn("comfiscalstart").ToString
                tmpFiscalEnd = sqlConn("comfiscalend").ToString
            Catch ex As Exception

            End Try

        End While
        sqlConn.Close()
        cmd.Connection.Close()


        With dlblFiscalStart
            .Name = "lblFiscalStart"
            .Text = "Fiscal Year Start"
            .Width = 100
            .Location = New Point(dcheckDiscountAcc.Location.X, dcheckDiscountAcc.Location.Y + dcheckDiscountAcc.Height)
        End With

        With dtpFiscalStart
            .Name = "dtpFiscalStart"
            ' The custom format only takes effect because Format is set to Custom on the next
            ' line.
            .CustomFormat = "yyyy-MM-dd"
            .Format = DateTimePickerFormat.Custom
            .Value = tmpFiscalStart
            ' Each picker sits 10 pixels right of its 100-wide label: X = 10 + 10 + 100 = 120.
            .Location = New Point(dcheckDiscountAcc.Location.X + 10 + dlblFiscalStart.Width, dcheckDiscountAcc.Location.Y + dcheckDiscountAcc.Height)
        End With

        With dlblFiscalEnd
            .Name = "lblFiscalEnd"
            .Text = "Fiscal Year End"
            .Width = 100
            .Location = New Point(dlblFiscalStart.Location.X, dlblFiscalStart.Location.Y + dlblFiscalStart.Height)
        End With

        With dtpFiscalEnd
            .Name = "dtpFiscalEnd"
            .CustomFormat = "yyyy-MM-dd"
            .Format = DateTimePickerFormat.Custom
            .Value = tmpFiscalEnd
            .Location = New Point(dlblFiscalStart.Location.X + 10 + dlblFiscalEnd.Width, dlblFiscalStart.Location.Y + dlblFiscalStart.Height)
        End With

        With dbtn
            .Name = "btnSave"
            ' The Save button sits 100 pixels right of the fiscal end label's X and 10 pixels
            ' below that label.
            .Location = New Point(dlblFiscalEnd.Location.X + 100, dlblFiscalEnd.Location.Y + dlblFiscalEnd.Height + 10)
            .Text = "Save"
            .Width = 80
            .Height = 40
            AddHandler .Click, AddressOf btnSaveInvoice_Click
        End With

        ' These controls go straight into Panel2 with no group box, so their positions are
        ' relative to Panel2.
        container.Panel2.Controls.Add(dcheckServiceCharge)
        container.Panel2.Controls.Add(dcheckTaxRounding)
        container.Panel2.Controls.Add(dcheckDeliveryAcc)
        container.Panel2.Controls.Add(dcheckDiscountAcc)

        container.Panel2.Controls.Add(dlblFiscalStart)
        container.Panel2.Controls.Add(dtpFiscalStart)
        container.Panel2.Controls.Add(dlblFiscalEnd)
        container.Panel2.Controls.Add(dtpFiscalEnd)
        container.Panel2.Controls.Add(dbtn)
    End Sub

    ''' <summary>
    ''' Shows the cash sales page. It has prefix, suffix and terms text boxes and two account
    ''' lookups: one for the default customer and one for default petty cash. All values here come
    ''' from company-level configuration only, with no branch variant.
    ''' </summary>
    Sub cashsales()
        container.Panel2.Controls.Clear()

        Dim dlblCSPrefix As New Label, dtxtCSPrefix As New TextBox, dtxtCSsuffix As New TextBox
        Dim dlblCSTnC As New Label, dlblTerm As New Label
        Dim dtxtCSTnC As New TextBox
        Dim dbtn As New Button
        Dim cs_pre, cs_suf, cs_tnc, cs_acc As String

        cs_pre = WELSALIX3x.getConfigPara("CS_PRE")
        cs_suf = WELSALIX3x.getConfigPara("CS_SUF")
        cs_tnc = WELSALIX3x.getConfigPara("CS_T&C")
        ' CS_GL_ACC later fills the Default Customer lookup. POS_CR_GLUUID, read just below, fills
        ' the Default Petty Cash lookup.
        cs_acc = WELSALIX3x.getConfigPara("CS_GL_ACC")

        Dim dlblCSDefCust As New Label, dlePettycash As New Label
        Dim DefPettyCashAccNo As String = WELSALIX3x.getConfigPara("POS_CR_GLUUID")
        Dim dleDefCust As New GridLookUpEdit, dleDefPTCash As New GridLookUpEdit

        ' lzSett (the account flags' settings file) is made by the kiosk control only; this page makes it when opened first.
        If lzSett Is Nothing Then lzSett = New clsLzSetting(lzSettingFile, DB)
        lzSett.loadSetting()

        With dlblCSPrefix
            .Name = "lblCSPrefix"
            .Text = "Cash sales prefix"
            .Width = 200
            .Location = New Point(10, 10)
        End With
        With dtxtCSPrefix
            .Name = "txtCSPrefix"
            .Text = cs_pre
            .Width = 200
            .Location = New Point(dlblCSPrefix.Location.X + dlblCSPrefix.Width, dlblCSPrefix.Location.Y)
        End With

        ' dlblCSTnC is the suffix label on this page. The terms label is dlblTerm.
        With dlblCSTnC
            .Name = "lblCSSuffix"
            .Text = "Cash sales suffix"
            .Width = 200
            .Location = New Point(dlblCSPrefix.Location.X, dlblCSPrefix.Location.Y + dlblCSPrefix.Height)
        End With

        With dtxtCSsuffix
            .Name = "txtCSSuffix"
            .Text = cs_suf
            .Width = 200
            .Location = New Point(dlblCSTnC.Location.X + dlblCSTnC.Width, dlblCSTnC.Location.Y)
        End With

        With dlblTerm
            .Name = "lblCSTnC"
            .Text = "Terms and conditions"
            .Width = 200
            .Location = New Point(dlblCSTnC.Location.X, dlblCSTnC.Location.Y + dlblCSTnC.Height)
        End With

        With dtxtCSTnC
            .Name = "txtCSTnc"
            .Text = cs_tnc
            .Width = 200
            .Location = New Point(dlblTerm.Location.X + dlblTerm.Width, dlblTerm.Location.Y)
        End With

        With dlblCSDefCust
            .Name = "lbldefCust"
            .Text = "Default Customer"
            .Width = 200
            .Location = New Point(dlblTerm.Location.X, dlblTerm.Location.Y + dlblTerm.Height)
        End With

        Dim rd As New clsReportDB
        ' Both lookups use the same report source. dtSet is unfiltered and feeds petty cash.
        ' dtSet2 adds the condition acctypeid = '3' and feeds the default customer lookup.
        Dim dtSet As DataTable = rd.getReportDataSource("Account Code Simple", "", "", Nothing, "")
        Dim dtSet2 As DataTable = rd.getReportDataSource("Account Code Simple", " where g.acctypeid='3' ", "", Nothing, "")
        ' Each lookup editor gets its own GridView, so the column setup of one does not affect the
        ' other.
        Dim View As GridView = New GridView()

        With dleDefCust
            .Properties.View = View
            .Properties.DataSource = Nothing
            .Properties.DataSource = dtSet2
            .Properties.DisplayMember = "GLacc"
            ' The editor shows GLacc but stores glaccuuid. Any EditValue given to it is a
            ' glaccuuid.
            .Properties.ValueMember = "glaccuuid"
            .Properties.PopupFilterMode = PopupFilterMode.Contains
            .Properties.ImmediatePopup = True
            .Properties.TextEditStyle = TextEditStyles.Standard
            ' PopulateViewColumns makes one column per field of the bound table. The loop below
            ' then trims those columns down.
            .Properties.PopulateViewColumns()
            ' Typed text that matches no row is still accepted as the editor's value.
            .Properties.AcceptEditorTextAsNewValue = True
            .Properties.PopupFormSize = New Size(550, 250)
            .Properties.NullText = ""
        End With

        View.RefreshData()
        View.OptionsView.ShowAutoFilterRow = True
        View.OptionsView.RowAutoHeight = True
        ' Every column is hidden first. Only GLacc, sorted ascending, and accdesc are shown again,
        ' so extra fields in the report source stay out of the popup.
        For Each tmpCol As GridColumn In dleDefCust.Properties.View.Columns
            tmpCol.Visible = False
            Select Case tmpCol.FieldName
                Case "GLacc"
                    tmpCol.Visible = True
                    tmpCol.SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
                Case "accdesc"
                    tmpCol.Visible = True
            End Select
        Next

        With dleDefCust
            .Name = "leDefCust"
            ' The stored value is matched against glaccuuid in dtSet2 to pick the row whose GLacc
            ' is displayed.
            .EditValue = cs_acc
            .Width = 200
            .Location = New Point(dlblCSDefCust.Location.X + dlblCSDefCust.Width, dlblCSDefCust.Location.Y)
        End With

        With dlePettycash
            .Name = "lbldefPTCash"
            .Text = "Default Petty Cash"
            .Width = 200
            .Location = New Point(dlblCSDefCust.Location.X, dlblCSDefCust.Location.Y + dlblCSDefCust.Height)
        End With

        Dim dbj As New GridView()

        ' The petty cash lookup uses the same settings as the customer lookup, but with the
        ' unfiltered dtSet and its own view dbj.
        With dleDefPTCash
            .Properties.View = dbj
            .Properties.DataSource = Nothing
            .Properties.DataSource = dtSet
            .Properties.DisplayMember = "GLacc"
            .Properties.ValueMember = "glaccuuid"
            .Properties.PopupFilterMode = PopupFilterMode.Contains
            .Properties.ImmediatePopup = True
            .Properties.TextEditStyle = TextEditStyles.Standard
            .Properties.PopulateViewColumns()
            .Properties.AcceptEditorTextAsNewValue = True
            .Properties.PopupFormSize = New Size(550, 250)
            .Properties.NullText = ""
        End With

        dbj.RefreshData()
        dbj.OptionsView.ShowAutoFilterRow = True
        dbj.OptionsView.RowAutoHeight = True
        ' This uses the same column trimming as the customer lookup: GLacc sorted ascending and
        ' accdesc visible, every other field hidden.
        For Each tmpCol As GridColumn In dleDefPTCash.Properties.View.Columns
            tmpCol.Visible = False
            Select Case tmpCol.FieldName
                Case "GLacc"
                    tmpCol.Visible = True
                    tmpCol.SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
                Case "accdesc"
                    tmpCol.Visible = True
            End Select
        Next

        With dleDefPTCash
            .Name = "leDefPTCash"
            .EditValue = DefPettyCashAccNo
            .Width = 200
            ' The X reuses the customer label's position and width, so both lookups line up at X =
            ' 210.
            .Location = New Point(dlblCSDefCust.Location.X + dlblCSDefCust.Width, dlePettycash.Location.Y)
        End With

        With dbtn
            .Name = "btnSave"
            ' The Save button goes to the right of the petty cash label (X = 10 + 200 = 210) and
            ' 10 pixels below it.
            .Location = New Point(dlePettycash.Location.X + dlePettycash.Width, dlePettycash.Location.Y + dlePettycash.Height + 10)
            .Text = "Save"
            .Width = 80
            .Height = 40
            AddHandler .Click, AddressOf btnSaveCashSales_Click
        End With

        container.Panel2.Controls.Add(dlblCSPrefix)
        container.Panel2.Controls.Add(dtxtCSPrefix)
        container.Panel2.Controls.Add(dlblCSTnC)
        container.Panel2.Controls.Add(dtxtCSsuffix)
        container.Panel2.Controls.Add(dlblTerm)
        container.Panel2.Controls.Add(dtxtCSTnC)
        container.Panel2.Controls.Add(dlblCSDefCust)
        container.Panel2.Controls.Add(dleDefCust)
        container.Panel2.Controls.Add(dlePettycash)
        container.Panel2.Controls.Add(dleDefPTCash)
        container.Panel2.Controls.Add(dbtn)

    End Sub

    ''' <summary>
    ''' Empties Panel2 and then opens the payment settings form modally through the Visual Basic
    ''' default form instance. The call blocks until that dialog closes, and Panel2 stays empty
    ''' afterwards.
    ''' </summary>
    Sub paymentSetting()
        container.Panel2.Controls.Clear()
        frmPaymentSetting.ShowDialog()
    End Sub
End Class
