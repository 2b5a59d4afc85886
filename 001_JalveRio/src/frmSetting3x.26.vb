' Moves point-of-sale screen layout settings between this settings form's controls and stored
' interface settings, and shows a grid of which modules are available. loadInterfaceSettings
' pushes a PosInterface's L_ values into named controls inside container, and getPOSLayout reads
' the same controls back into a frmPOS25x.posLayout. setPOSLayout copies a posLayout into the
' shared WELSALIXInterface, saves it and re-applies it to an open frmPOS25x. Controls are found by
' name with a recursive search, so every name string here must match a designer control name, and
' chk_showDate is checked as the sign that the layout controls exist. system_modules replaces
' container's second panel with a read-only module grid.
Imports System.Data.SqlServerCe

Partial Public Class frmSetting3x
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each Find call searches container and all nested controls and takes element 0, so a control
    ''' missing from the form throws IndexOutOfRangeException and a control of another type makes
    ''' DirectCast throw InvalidCastException. Unlike the two layout methods below, there is no
    ''' chk_showDate guard here, so callers must only use it once the layout controls have been
    ''' built.
    ''' </summary>
    Private Sub loadInterfaceSettings(ByVal interfaceSett As ixlavel.PosInterface)
        DirectCast(container.Controls.Find("chk_showDate", True)(0), CheckBox).Checked = interfaceSett.L_showDate
        DirectCast(container.Controls.Find("chk_receiptNo", True)(0), CheckBox).Checked = interfaceSett.L_receiptNo
        DirectCast(container.Controls.Find("chk_Contact", True)(0), CheckBox).Checked = interfaceSett.L_Contact
        DirectCast(container.Controls.Find("chk_Contact_ReadOnly", True)(0), CheckBox).Checked = interfaceSett.L_Contact_ReadOnly
        DirectCast(container.Controls.Find("chk_Contact_Search", True)(0), CheckBox).Checked = interfaceSett.L_Contact_Search
        DirectCast(container.Controls.Find("chk_table", True)(0), CheckBox).Checked = interfaceSett.L_table
        ' Setting NumericUpDown.Value throws ArgumentOutOfRangeException when the stored size
        ' falls outside the control's Minimum to Maximum range, so that range must cover every
        ' font size that can be saved.
        DirectCast(container.Controls.Find("nuTableFontSize", True)(0), NumericUpDown).Value = interfaceSett.L_tableFontSize
        DirectCast(container.Controls.Find("chk_Pax", True)(0), CheckBox).Checked = interfaceSett.L_Pax
        DirectCast(container.Controls.Find("chk_OpenedBy", True)(0), CheckBox).Checked = interfaceSett.L_OpenedBy
        DirectCast(container.Controls.Find("nuOpenedByFontSize", True)(0), NumericUpDown).Value = interfaceSett.L_OpenedByFontSize
        DirectCast(container.Controls.Find("chk_Currency", True)(0), CheckBox).Checked = interfaceSett.L_Currency
        DirectCast(container.Controls.Find("chk_PosStatus", True)(0), CheckBox).Checked = interfaceSett.L_PosStatus
        DirectCast(container.Controls.Find("chk_SplitPay", True)(0), CheckBox).Checked = interfaceSett.L_SplitPay

        DirectCast(container.Controls.Find("chk_AdvanceSearch", True)(0), CheckBox).Checked = interfaceSett.L_AdvanceSearch
        DirectCast(container.Controls.Find("chk_searchItem", True)(0), CheckBox).Checked = interfaceSett.L_searchItem
        DirectCast(container.Controls.Find("chk_stickyCursor", True)(0), CheckBox).Checked = interfaceSett.L_stickyCursor

        DirectCast(container.Controls.Find("chk_scanTextBox", True)(0), CheckBox).Checked = interfaceSett.L_scanTextBox
        DirectCast(container.Controls.Find("chk_scanTextBox2", True)(0), CheckBox).Checked = interfaceSett.L_scanTextBox2

        DirectCast(container.Controls.Find("chk_topMenu", True)(0), CheckBox).Checked = interfaceSett.L_topMenu
        DirectCast(container.Controls.Find("chk_topMenuStrip", True)(0), CheckBox).Checked = interfaceSett.L_topMenuStrip
        DirectCast(container.Controls.Find("chk_btnLocker", True)(0), CheckBox).Checked = interfaceSett.L_btnLocker
        DirectCast(container.Controls.Find("chk_btnLayout", True)(0), CheckBox).Checked = interfaceSett.L_btnLayout
        DirectCast(container.Controls.Find("chk_btnAlert", True)(0), CheckBox).Checked = interfaceSett.L_btnAlert

        DirectCast(container.Controls.Find("chk_frontRoundUp", True)(0), CheckBox).Checked = interfaceSett.L_frontRoundUp
        DirectCast(container.Controls.Find("chk_frontTendered", True)(0), CheckBox).Checked = interfaceSett.L_frontTendered
        DirectCast(container.Controls.Find("chk_frontChange", True)(0), CheckBox).Checked = interfaceSett.L_frontChange

        DirectCast(container.Controls.Find("chk_tabReceipt", True)(0), CheckBox).Checked = interfaceSett.L_tabReceipt
        DirectCast(container.Controls.Find("chk_tabDate", True)(0), CheckBox).Checked = interfaceSett.L_tabDate
        DirectCast(container.Controls.Find("chk_tabOther", True)(0), CheckBox).Checked = interfaceSett.L_tabOther
        DirectCast(container.Controls.Find("chk_tabAttach", True)(0), CheckBox).Checked = interfaceSett.L_tabAttach
        DirectCast(container.Controls.Find("chk_tabVehicle", True)(0), CheckBox).Checked = interfaceSett.L_tabVehicle
        DirectCast(container.Controls.Find("chk_tabPet", True)(0), CheckBox).Checked = interfaceSett.L_tabPet
        DirectCast(container.Controls.Find("chk_memberInfo", True)(0), CheckBox).Checked = interfaceSett.L_memberInfo
        DirectCast(container.Controls.Find("chk_webcam", True)(0), CheckBox).Checked = interfaceSett.L_webcam

        DirectCast(container.Controls.Find("chk_frontExtraDisc", True)(0), CheckBox).Checked = interfaceSett.L_frontExtraDisc
        DirectCast(container.Controls.Find("chk_frontOrder", True)(0), CheckBox).Checked = interfaceSett.L_frontOrder
        DirectCast(container.Controls.Find("chk_frontOther", True)(0), CheckBox).Checked = interfaceSett.L_frontOther
        DirectCast(container.Controls.Find("chk_frontExact", True)(0), CheckBox).Checked = interfaceSett.L_frontExact
        ' The stored string goes into the text box as is, with no trimming or validation.
        DirectCast(container.Controls.Find("txt_frontExact", True)(0), TextBox).Text = interfaceSett.L_frontExactTxt
        DirectCast(container.Controls.Find("chk_frontCash", True)(0), CheckBox).Checked = interfaceSett.L_frontCash

        DirectCast(container.Controls.Find("chk_chkOrder", True)(0), CheckBox).Checked = interfaceSett.L_chkOrder
        DirectCast(container.Controls.Find("chk_btnOrderKioskInfo", True)(0), CheckBox).Checked = interfaceSett.L_btnOrderKioskInfo
        DirectCast(container.Controls.Find("chk_btnTransRemarkTop", True)(0), CheckBox).Checked = interfaceSett.L_btnTransRemarkTop
        DirectCast(container.Controls.Find("txt_btnTransRemarkTop", True)(0), TextBox).Text = interfaceSett.L_txtTransRemarkTop
        DirectCast(container.Controls.Find("chk_pager", True)(0), CheckBox).Checked = interfaceSett.L_pager
        ' Control and property names differ in this group: chk_btnSet goes with L_set,
        ' chk_btnKeyboard with L_keyboard and chk_btnEditGrid with L_editGrid; keep these pairs in
        ' step with getPOSLayout and setPOSLayout when renaming.
        DirectCast(container.Controls.Find("chk_btnSet", True)(0), CheckBox).Checked = interfaceSett.L_set
        DirectCast(container.Controls.Find("chk_btnKeyboard", True)(0), CheckBox).Checked = interfaceSett.L_keyboard
        DirectCast(container.Controls.Find("chk_btnPriceChecker", True)(0), CheckBox).Checked = interfaceSett.L_btnPriceChecker
        DirectCast(container.Controls.Find("chk_btnPaymentDetail", True)(0), CheckBox).Checked = interfaceSett.L_btnPaymentDetail
        DirectCast(container.Controls.Find("chk_btnEditGrid", True)(0), CheckBox).Checked = interfaceSett.L_editGrid

        ' nuItemNameFont pairs with L_itemFontSize here and with itemFontSize in posLayout.
        DirectCast(container.Controls.Find("nuItemNameFont", True)(0), NumericUpDown).Value = interfaceSett.L_itemFontSize

        DirectCast(container.Controls.Find("chk_template", True)(0), CheckBox).Checked = interfaceSett.L_Template
    End Sub

    ''' <summary>
    ''' Builds a posLayout from the current control values. When chk_showDate is not found,
    ''' execution reaches End Function without a Return, so the caller gets posLayout's default
    ''' value, Nothing if it is a class. Only chk_showDate is tested, so any other missing control
    ''' still throws.
    ''' </summary>
    Private Function getPOSLayout() As frmPOS25x.posLayout
        ' Find returns an empty array when nothing matches, so Count > 0 means the layout controls
        ' have been created.
        Dim testArr() As Object = container.Controls.Find("chk_showDate", True)
        If testArr.Count > 0 Then
            Dim L As New frmPOS25x.posLayout
            L.showDate = DirectCast(container.Controls.Find("chk_showDate", True)(0), CheckBox).Checked
            L.receiptNo = DirectCast(container.Controls.Find("chk_receiptNo", True)(0), CheckBox).Checked
            L.Contact = DirectCast(container.Controls.Find("chk_Contact", True)(0), CheckBox).Checked
            L.Contact_ReadOnly = DirectCast(container.Controls.Find("chk_Contact_ReadOnly", True)(0), CheckBox).Checked
            L.Contact_Search = DirectCast(container.Controls.Find("chk_Contact_Search", True)(0), CheckBox).Checked
            L.table = DirectCast(container.Controls.Find("chk_table", True)(0), CheckBox).Checked
            ' Convert.ToInt32 on the Decimal Value rounds to the nearest whole number with ties
            ' going to even, so 10.5 becomes 10 and 11.5 becomes 12; a spinner with no decimal
            ' places passes its value through unchanged.
            L.tableFontSize = Convert.ToInt32(DirectCast(container.Controls.Find("nuTableFontSize", True)(0), NumericUpDown).Value)
            L.Pax = DirectCast(container.Controls.Find("chk_Pax", True)(0), CheckBox).Checked
            L.OpenedBy = DirectCast(container.Controls.Find("chk_OpenedBy", True)(0), CheckBox).Checked
            L.OpenedByFontSize = Convert.ToInt32(DirectCast(container.Controls.Find("nuOpenedByFontSize", True)(0), NumericUpDown).Value)
            L.Currency = DirectCast(container.Controls.Find("chk_Currency", True)(0), CheckBox).Checked
            L.PosStatus = DirectCast(container.Controls.Find("chk_PosStatus", True)(0), CheckBox).Checked
            L.SplitPay = DirectCast(container.Controls.Find("chk_SplitPay", True)(0), CheckBox).Checked

            L.AdvanceSearch = DirectCast(container.Controls.Find("chk_AdvanceSearch", True)(0), CheckBox).Checked
            L.searchItem = DirectCast(container.Controls.Find("chk_searchItem", True)(0), CheckBox).Checked
            L.stickyCursor = DirectCast(container.Controls.Find("chk_stickyCursor", True)(0), CheckBox).Checked

            L.scanTextBox = DirectCast(container.Controls.Find("chk_scanTextBox", True)(0), CheckBox).Checked
            L.scanTextBox2 = DirectCast(container.Controls.Find("chk_scanTextBox2", True)(0), CheckBox).Checked

            L.topMenu = DirectCast(container.Controls.Find("chk_topMenu", True)(0), CheckBox).Checked
            L.topMenuStrip = DirectCast(container.Controls.Find("chk_topMenuStrip", True)(0), CheckBox).Checked
            L.btnLocker = DirectCast(container.Controls.Find("chk_btnLocker", True)(0), CheckBox).Checked
            L.btnLayout = DirectCast(container.Controls.Find("chk_btnLayout", True)(0), CheckBox).Checked
            L.btnAlert = DirectCast(container.Controls.Find("chk_btnAlert", True)(0), CheckBox).Checked

            L.frontRoundUp = DirectCast(container.Controls.Find("chk_frontRoundUp", True)(0), CheckBox).Checked
            L.frontTendered = DirectCast(container.Controls.Find("chk_frontTendered", True)(0), CheckBox).Checked
            L.frontChange = DirectCast(container.Controls.Find("chk_frontChange", True)(0), CheckBox).Checked

            L.tabReceipt = DirectCast(container.Controls.Find("chk_tabReceipt", True)(0), CheckBox).Checked
            L.tabDate = DirectCast(container.Controls.Find("chk_tabDate", True)(0), CheckBox).Checked
            L.tabOther = DirectCast(container.Controls.Find("chk_tabOther", True)(0), CheckBox).Checked
            L.tabAttach = DirectCast(container.Controls.Find("chk_tabAttach", True)(0), CheckBox).Checked
            L.tabVehicle = DirectCast(container.Controls.Find("chk_tabVehicle", True)(0), CheckBox).Checked
            L.tabPet = DirectCast(container.Controls.Find("chk_tabPet", True)(0), CheckBox).Checked
            L.memberInfo = DirectCast(container.Controls.Find("chk_memberInfo", True)(0), CheckBox).Checked
            L.webcam = DirectCast(container.Controls.Find("chk_webcam", True)(0), CheckBox).Checked

            L.frontExtraDisc = DirectCast(container.Controls.Find("chk_frontExtraDisc", True)(0), CheckBox).Checked
            L.frontOrder = DirectCast(container.Controls.Find("chk_frontOrder", True)(0), CheckBox).Checked
            L.frontOther = DirectCast(container.Controls.Find("chk_frontOther", True)(0), CheckBox).Checked
            L.frontExact = DirectCast(container.Controls.Find("chk_frontExact", True)(0), CheckBox).Checked
            ' The text is taken raw, so leading or trailing spaces are kept in the layout.
            L.frontExactTxt = DirectCast(container.Controls.Find("txt_frontExact", True)(0), TextBox).Text
            L.frontCash = DirectCast(container.Controls.Find("chk_frontCash", True)(0), CheckBox).Checked

            L.chkOrder = DirectCast(container.Controls.Find("chk_chkOrder", True)(0), CheckBox).Checked
            L.btnOrderKioskInfo = DirectCast(container.Controls.Find("chk_btnOrderKioskInfo", True)(0), CheckBox).Checked
            L.btnTransRemarkTop = DirectCast(container.Controls.Find("chk_btnTransRemarkTop", True)(0), CheckBox).Checked
            L.txtTransRemarkTop = DirectCast(container.Controls.Find("txt_btnTransRemarkTop", True)(0), TextBox).Text
            L.pager = DirectCast(container.Controls.Find("chk_pager", True)(0), CheckBox).Checked
            ' The check box chk_btnSet fills setBtn, which setPOSLayout stores as L_set.
            L.setBtn = DirectCast(container.Controls.Find("chk_btnSet", True)(0), CheckBox).Checked
            L.keyboard = DirectCast(container.Controls.Find("chk_btnKeyboard", True)(0), CheckBox).Checked
            L.btnPriceChecker = DirectCast(container.Controls.Find("chk_btnPriceChecker", True)(0), CheckBox).Checked
            L.btnPaymentDetail = DirectCast(container.Controls.Find("chk_btnPaymentDetail", True)(0), CheckBox).Checked
            L.editGrid = DirectCast(container.Controls.Find("chk_btnEditGrid", True)(0), CheckBox).Checked

            L.itemFontSize = Convert.ToInt32(DirectCast(container.Controls.Find("nuItemNameFont", True)(0), NumericUpDown).Value)

            L.template = DirectCast(container.Controls.Find("chk_template", True)(0), CheckBox).Checked

            ' This is the only Return, reached only when the guard above passes.
            Return L
        End If
    End Function

    ''' <summary>
    ''' Copies L into WELSALIXInterface, saves it, then applies it to an open sales screen.
    ''' </summary>
    Private Sub setPOSLayout(ByVal L As frmPOS25x.posLayout)
        ' Same guard as getPOSLayout; when chk_showDate is absent, nothing is copied, saved or
        ' applied, and no message is shown.
        Dim testArr() As Object = container.Controls.Find("chk_showDate", True)
        If testArr.Count > 0 Then
            ' Copies field by field into the shared WELSALIXInterface under the same L_ names
            ' loadInterfaceSettings reads. A field added to posLayout must also be added here, in
            ' getPOSLayout and in loadInterfaceSettings, or it will not survive a save and reload.
            WELSALIXInterface.L_showDate = L.showDate
            WELSALIXInterface.L_receiptNo = L.receiptNo
            WELSALIXInterface.L_Contact = L.Contact
            WELSALIXInterface.L_Contact_ReadOnly = L.Contact_ReadOnly
            WELSALIXInterface.L_Contact_Search = L.Contact_Search
            WELSALIXInterface.L_table = L.table
            WELSALIXInterface.L_tableFontSize = L.tableFontSize
            WELSALIXInterface.L_Pax = L.Pax
            WELSALIXInterface.L_OpenedBy = L.OpenedBy
            WELSALIXInterface.L_OpenedByFontSize = L.OpenedByFontSize
            WELSALIXInterface.L_Currency = L.Currency
            WELSALIXInterface.L_PosStatus = L.PosStatus
            WELSALIXInterface.L_SplitPay = L.SplitPay

            WELSALIXInterface.L_AdvanceSearch = L.AdvanceSearch
            WELSALIXInterface.L_searchItem = L.searchItem
            WELSALIXInterface.L_stickyCursor = L.stickyCursor

            WELSALIXInterface.L_scanTextBox = L.scanTextBox
            WELSALIXInterface.L_scanTextBox2 = L.scanTextBox2

            WELSALIXInterface.L_topMenu = L.topMenu
            WELSALIXInterface.L_topMenuStrip = L.topMenuStrip
            WELSALIXInterface.L_btnLocker = L.btnLocker
            WELSALIXInterface.L_btnLayout = L.btnLayout
            WELSALIXInterface.L_btnAlert = L.btnAlert

            WELSALIXInterface.L_frontRoundUp = L.frontRoundUp
            WELSALIXInterface.L_frontTendered = L.frontTendered
            WELSALIXInterface.L_frontChange = L.frontChange

            WELSALIXInterface.L_tabReceipt = L.tabReceipt
            WELSALIXInterface.L_tabDate = L.tabDate
            WELSALIXInterface.L_tabOther = L.tabOther
            WELSALIXInterface.L_tabAttach = L.tabAttach
            WELSALIXInterface.L_tabVehicle = L.tabVehicle
            WELSALIXInterface.L_tabPet = L.tabPet
            WELSALIXInterface.L_memberInfo = L.memberInfo
            WELSALIXInterface.L_webcam = L.webcam

            WELSALIXInterface.L_frontExtraDisc = L.frontExtraDisc
            WELSALIXInterface.L_frontOrder = L.frontOrder
            WELSALIXInterface.L_frontOther = L.frontOther
            WELSALIXInterface.L_frontExact = L.frontExact
            WELSALIXInterface.L_frontExactTxt = L.frontExactTxt
            WELSALIXInterface.L_frontCash = L.frontCash

            WELSALIXInterface.L_chkOrder = L.chkOrder
            WELSALIXInterface.L_btnOrderKioskInfo = L.btnOrderKioskInfo
            WELSALIXInterface.L_btnTransRemarkTop = L.btnTransRemarkTop
            WELSALIXInterface.L_txtTransRemarkTop = L.txtTransRemarkTop
            WELSALIXInterface.L_pager = L.pager
            ' posLayout's setBtn is stored under L_set, matching the chk_btnSet pairing in
            ' loadInterfaceSettings.
            WELSALIXInterface.L_set = L.setBtn
            WELSALIXInterface.L_keyboard = L.keyboard
            WELSALIXInterface.L_btnPriceChecker = L.btnPriceChecker
            WELSALIXInterface.L_btnPaymentDetail = L.btnPaymentDetail
            WELSALIXInterface.L_editGrid = L.editGrid

            WELSALIXInterface.L_itemFontSize = L.itemFontSize

            WELSALIXInterface.L_Template = L.template

            ' Every L_ property is set above first, so saveSetting_Adhoc runs only once the whole
            ' new layout is in WELSALIXInterface.
            WELSALIXInterface.saveSetting_Adhoc()

            ' foption becomes True as soon as any open form is a frmPOS25x; Exit For stops at the
            ' first one found.
            Dim foption As Boolean = False
            For Each f As Form In Application.OpenForms
                If TypeOf f Is frmPOS25x Then
                    foption = True
                    Exit For
                End If
            Next
            If foption Then
                ' The open sales screen gets L itself rather than re-reading the saved settings;
                ' with no sales screen open, the saved settings alone carry the change.
                frmPOS25x.layout(L)
            End If
            ' The confirmation appears after saving whether or not a sales screen was open to
            ' refresh.
            MsgBox("Interface saved")
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds Panel2 as a read-only grid with one row per module from SN3x.getModuleArr, each
    ''' marked Yes or No by whether its name appears in the list from SN3x.showAvailableModule.
    ''' </summary>
    Private Sub system_modules()
        ' Clearing first means repeated calls leave one grid in the panel instead of stacking new
        ' ones on top of older content.
        container.Panel2.Controls.Clear()

        Dim moduleDic As Dictionary(Of Integer, String)
        Dim oTable As DataTable = New DataTable()
        ' Columns added by name only hold strings, so the row number and the Yes/No flag are both
        ' stored as text.
        oTable.Columns.Add("no")
        oTable.Columns.Add("module")
        oTable.Columns.Add("yes no")
        moduleDic = SN3x.getModuleArr()

        ' This is read as a comma-separated list of available module names, split below.
        Dim ypos As String = SN3x.showAvailableModule()

        ' Split does not trim, so a list like "X, Y" yields " Y", which will not match a module
        ' named "Y"; an empty list gives one empty element, which matches only a module with an
        ' empty name.
        Dim str() As String = ypos.Split(","c)
        ' Rows are numbered from 1 in dictionary enumeration order; the number is not taken from
        ' the dictionary key.
        Dim no As Integer = 1
        For Each kvp As KeyValuePair(Of Integer, String) In moduleDic
            Dim oRow As DataRow = oTable.NewRow
            oRow("no") = no
            oRow("module") = kvp.Value
            ' Every row starts as No and only turns to Yes on a match, so a module absent from the
            ' list stays No.
            oRow("yes no") = "No"
            For Each y As String In str
                ' The comparison is exact and case-sensitive, and Exit For stops at the first
                ' match, so duplicate names in the list change nothing.
                If y = kvp.Value Then
                    oRow("yes no") = "Yes"
                    Exit For
                End If
            Next
            oTable.Rows.Add(oRow)

            no += 1
        Next

        ' The grid and its view are created in code each time rather than kept in a field; they
        ' are reached only through the panel, where the grid's Name is "module".
        Dim grid As New DevExpress.XtraGrid.GridControl
        Dim gView As New DevExpress.XtraGrid.Views.Grid.GridView
        grid.MainView = gView
        grid.Name = "module"
        ' Registering the view in ViewCollection and making it MainView ties the view to this
        ' grid, alongside gView.GridControl being set below.
        grid.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {gView})
        grid.Width = 600
        grid.Height = 350
        ' With Editable off, cell values cannot be changed in the grid, so it only displays the
        ' computed Yes/No state.
        gView.OptionsBehavior.Editable = False
        grid.Location = New Point(20, 20)
        gView.GridControl = grid
        gView.Name = "gvModule"
        ' The view builds its columns from the DataTable's three columns, so the grid headers read
        ' no, module and yes no.
        grid.DataSource = oTable
        grid.Text = "Module"
        gView.OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.True
        gView.OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.True
        gView.OptionsView.NewItemRowPosition = DevExpress.XtraGrid.Views.Grid.NewItemRowPosition.Top
        ' The grid is added to the panel last, once its view, data and options are all set.
        container.Panel2.Controls.Add(grid)
    End Sub

End Class
