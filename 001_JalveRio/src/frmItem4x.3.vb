' Loads and saves this item form's window settings and fills its item list and lookup controls. On
' load it restores window state, size and splitter positions from the frm_setting row named
' "frmItem4x", runs Preload when the combos look stale, prepares three property grids, snapshots
' their layouts into memory streams, and then fills the item grid and ingredient page. On closing
' it writes the same settings back to frm_setting and saves the first property grid's layout to
' the XML file that load reads. After the form closes, the POS cache is reloaded unless a
' frmInventory4x is still open.
Imports DevExpress.XtraGrid
Imports DevExpress.Utils
Imports DevExpress.Data.Filtering
Imports DevExpress.XtraBars.Ribbon
Imports DevExpress.Skins
Imports System.Data.SqlClient
Imports System.IO
Imports DevExpress.XtraTreeList.Columns
Imports DevExpress.XtraTreeList.Nodes

Partial Public Class frmItem4x
    Inherits System.Windows.Forms.Form

    Public WithEvents Label29 As System.Windows.Forms.Label

    ''' <summary>
    ''' Binds every inventory item, sorted by pos_sequence and then itemcode, to gcItem through
    ''' sysDS table "inventoryitem_sorted". The focus search runs only when the field
    ''' selectedItemuuid is non-empty, but rows are compared against the parameter selitemuuid.
    ''' </summary>
    Private Sub populateGridItem(ByVal selitemuuid As String)
        Dim DS As New genDS(DB)
        Dim sql As String

        sql = "Select i.itemcode, i.itemuuid, i.categoryuuid, i.status, i.offline, i.pos_sequence, i.inventory, t.typename, cate.category "
        sql += "From inventoryitem i Left Join itemtype t On t.typeuuid = i.inventory "
        sql += "Left Join itemcategory cate On cate.categoryuuid = i.categoryuuid order by i.pos_sequence, i.itemcode "
        ' Because of the left joins, items with no type or category still appear, with an empty
        ' Item Type or Category cell.
        DS.loadTableSQL(sysDS, genDS.databaseType.welsalix, sql, "inventoryitem_sorted", True)
        gcItem.DataSource = sysDS.Tables("inventoryitem_sorted")

        gvItem.OptionsBehavior.Editable = False
        ' Every column is hidden first and only three are shown, so fields such as itemuuid stay
        ' bound to the rows for the lookup below without being displayed.
        For Each col As DevExpress.XtraGrid.Columns.GridColumn In gvItem.Columns
            col.Visible = False
            Select Case col.FieldName
                Case "itemcode"
                    col.Caption = "Item"
                    col.Visible = True

                Case "category"
                    col.Caption = "Category"
                    col.Visible = True
                Case "typename"
                    col.Caption = "Item Type"
                    col.Visible = True
            End Select
        Next

        If Not selectedItemuuid = "" Then
            ' Only the first matching row gets focus and is loaded with selectedItemPriceuuid; if
            ' no row matches, focus stays where it was and loaditem is not called.
            For i As Integer = 0 To gvItem.RowCount - 1 Step 1
                Dim dr As DataRow = Me.gvItem.GetDataRow(i)

                If dr("itemuuid") = selitemuuid Then
                    Me.gvItem.FocusedRowHandle = i

                    Call loaditem(selitemuuid, selectedItemPriceuuid, Nothing)
                    Exit For
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Reloads the POS cache on close unless a frmInventory4x is still open.
    ''' </summary>
    Private Sub frmItem4x_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Dim otherFormOpen As Boolean = False
        For Each frm As Form In Application.OpenForms 'Loop through all of the open forms in the Forms collection.
            If TypeOf frm Is frmInventory4x Then
                otherFormOpen = True
            End If
        Next
        If otherFormOpen = False Then
            pos_cls.load_cache()
        End If
    End Sub

    Private Sub frmItem4x_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim lyd As String
        Dim DB_Command As SqlCommand = DB.getlzcmd
        DB_Command.Connection.Open()
        Dim frm_name As String = "frmItem4x"
        DB_Command.Parameters.Clear()
        DB_Command.Parameters.AddWithValue("@frm_name", frm_name)
        DB_Command.CommandText = "Select windows_state from frm_setting where frm_name=@frm_name"
        Dim DR As SqlDataReader = DB_Command.ExecuteReader

        ' WindowState is stored as its enum number in text form, for example Maximized becomes
        ' "2".
        DB_Command.Parameters.AddWithValue("@windows_state", CStr(CInt(Me.WindowState)))
        DB_Command.Parameters.AddWithValue("@frm_width", CStr(Me.Width))
        DB_Command.Parameters.AddWithValue("@frm_height", CStr(Me.Height))
        DB_Command.Parameters.AddWithValue("@spliter1", SplitContainer1.SplitterDistance.ToString)
        DB_Command.Parameters.AddWithValue("@spliter2", SplitContainer2.SplitterDistance.ToString)

        If DR.Read = True Then
            Dim a As Integer = CInt(DR.Item("windows_state"))
            ' The reader must be closed before ExecuteNonQuery, because the connection cannot run
            ' another command while a reader is open on it.
            DR.Close()
            DB_Command.CommandText = "update frm_setting set windows_state=@windows_state,spliter1=@spliter1, spliter2=@spliter2, frm_width=@frm_width, frm_height =@frm_height where frm_name=@frm_name"

            DB_Command.ExecuteNonQuery()
        Else
            DR.Close()
            DB_Command.CommandText = "insert into frm_setting (frm_name, windows_state, frm_width, frm_height, spliter1, spliter2) values (@frm_name,@windows_state,@frm_width,@frm_height,@spliter1,@spliter2)"
            DB_Command.ExecuteNonQuery()
        End If

        DB_Command.Connection.Close()

        ' Creates the layout folder if needed so that SaveLayoutToXml has somewhere to write.
        If Not Directory.Exists(SettingLoc + "\layout") Then
            Directory.CreateDirectory(SettingLoc + "\layout")
        End If
        lyd = "itemPropertyGrid1.lyd"
        Me.PropertyGridControl1.SaveLayoutToXml(SettingLoc + "\layout\" & lyd)
    End Sub

    Private Sub frmItem4x_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Dim lyd As String
        Dim DB_Command As SqlCommand = DB.getlzcmd
        DB_Command.Connection.Open()
        Dim frm_name As String = "frmItem4x"
        DB_Command.Parameters.Clear()
        DB_Command.Parameters.AddWithValue("@frm_name", frm_name)
        DB_Command.CommandText = "Select windows_state, frm_width, frm_height, spliter1, spliter2 from frm_setting where frm_name=@frm_name"
        Dim DR As SqlDataReader = DB_Command.ExecuteReader

        ' With no saved row, the form keeps its designer size, state and splitters.
        If DR.Read = True Then
            Dim a As Integer = CInt(DR.Item("windows_state"))
            Me.WindowState = a
            Me.Width = CInt(DR.Item("frm_width"))
            Me.Height = CInt(DR.Item("frm_height"))

            ' A null or empty column becomes "" and Val gives 0, so a missing or zero splitter
            ' value leaves the designer distance unchanged.
            If Val(DR.Item("spliter1").ToString) > 0 Then
                SplitContainer1.SplitterDistance = Val(DR.Item("spliter1"))
            End If

            If Val(DR.Item("spliter2").ToString) > 0 Then
                SplitContainer2.SplitterDistance = Val(DR.Item("spliter2"))
            End If
        End If
        DR.Close()
        DB_Command.Connection.Close()

        TopMost = WELSALIXAdmin3x.varTopMost

        Me.Text = Me.Text & setVersionName(Me.Text)

        ' Loads the cache first, because the check on the next line reads
        ' dic_cateuuid_uuid_all.Count.
        If pos_cls.dic_cateuuid_uuid_all Is Nothing Then pos_cls.load_cache()

        ' Preload runs when the unit combo is empty or the category combo does not hold exactly
        ' one more entry than the cache. For example, 5 cached categories need 6 combo items, or
        ' the lists are refilled.
        If cboUnit.Items.Count = 0 Or (Not cboCategory.Items.Count - 1 = pos_cls.dic_cateuuid_uuid_all.Count) Then Preload()
        chkAutoAcc.Checked = WELSALIXAdmin3x.varItemAutoGenerateGL

        ' When GL accounts are generated automatically, the three GL lookups are locked.
        If chkAutoAcc.Checked = True Then
            leSalesGL.Enabled = False
            lePurchaseGL.Enabled = False
            leCogGL.Enabled = False
        Else
            leSalesGL.Enabled = True
            lePurchaseGL.Enabled = True
            leCogGL.Enabled = True
        End If

        ' Each grid's layout is saved to a stream and rewound to position 0 so it can be read back
        ' from the start. Grid 1 is captured after its saved XML layout is applied, while grids 2
        ' and 3 are captured with the layout from their layout() call.
        layout_stream1 = New MemoryStream()
        PropertyGridControl1.SelectedObject = itemProp
        itemProp.layout(PropertyGridControl1)

        lyd = "itemPropertyGrid1.lyd"

        If File.Exists(SettingLoc + "\layout\" & lyd) Then
            PropertyGridControl1.RestoreLayoutFromXml(SettingLoc + "\layout\" & lyd)
        End If
        PropertyGridControl1.SaveLayoutToStream(layout_stream1)
        layout_stream1.Seek(0, SeekOrigin.Begin)


        layout_stream2 = New MemoryStream()
        PropertyGridControl2.SelectedObject = itemProp2
        itemProp2.layout(PropertyGridControl2)
        PropertyGridControl2.SaveLayoutToStream(layout_stream2)
        layout_stream2.Seek(0, SeekOrigin.Begin)

        ' A fresh price object is created on each load, before binding it to propPrice.
        itemPrice = New clsItemPriceProperties()
        layout_stream3 = New MemoryStream()
        propPrice.SelectedObject = itemPrice
        itemPrice.layout(propPrice)
        propPrice.SaveLayoutToStream(layout_stream3)
        layout_stream3.Seek(0, SeekOrigin.Begin)

        ' Runs after the property grids are set up, because a matched item is loaded immediately
        ' through loaditem.
        populateGridItem(selectedItemuuid)


        'load ingredient page
        loadpageingre()

        ' Set last, after every control has been filled.
        loaded_bool = True
    End Sub

    ''' <summary>
    ''' Fills every lookup control from the database.
    ''' </summary>
    Sub Preload()
        inv_frm_cls.populateCategoryRecurr(cboCategory)
        inv_frm_cls.populateType(cboType)
        inv_frm_cls.populateUnit(cboUnit)

        inv_frm_cls.populateVendor(cboVendor, "")
        inv_frm_cls.populateBarcodeSet(cboBarcodeSet)
        inv_frm_cls.populateAffiliateModel(cboAttachAffiliateModel)
        inv_frm_cls.populateProperties(cboProp)
        inv_frm_cls.populateBookPublisher(book_cboPublisher)
        inv_frm_cls.populateBookLanguage(book_cboLang)

        ' The same tax code list feeds both the output and input tax combos.
        inv_frm_cls.populateTaxCode(cboTaxCode)
        inv_frm_cls.populateTaxCode(cboTaxCodeInput)

        populateColorCbo(cboColour)

        ' Built from the server settings in WELSALIXAdmin3x; the five GL lookups are then filled
        ' by the same call with an empty second argument.
        Dim inv_acc As New clsAccounting(SettingLoc, WELSALIXAdmin3x.varServerIP, WELSALIXAdmin3x.varServerPort, WELSALIXAdmin3x.varServerUser, WELSALIXAdmin3x.varServerPwd, WELSALIXAdmin3x.varServerDBName)
        inv_acc.populateGLAccLE(leSalesGL, "")
        inv_acc.populateGLAccLE(lePurchaseGL, "")
        inv_acc.populateGLAccLE(leCogGL, "")
        inv_acc.populateGLAccLE(gleTaxGL, "")
        inv_acc.populateGLAccLE(gleTaxGLInput, "")

        populateCurrency(cboCurrency)
    End Sub

End Class
