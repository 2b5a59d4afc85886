' Lets the user edit the contents of an item set for a POS line, then writes it back as one priced
' parent line plus zero-priced component lines. On load, loadSet finds the set for itemuuid and
' fills the editable grid with its component items and quantities. It also attaches a lookup so
' the item column shows codes but stores uuids. btnDone reads the grid back and checks
' member-category pricing. It then adds the parent line to frmPOS25x.POStbl and links each
' component in POStblSet through that line's posdetailuuid. The public fields itemuuid,
' itemSetName and postbl are read by Load and btnDone, so they must be set before the form is
' shown.
Imports System.Data.SqlClient

Public Class frmItemSetOnTheFly
    Public itemSetName As String = ""
    Public setuuid As String = ""
    Public itemuuid As String = ""
    Public postbl As DataTable
    Private Sub loadSet(ByVal itemuuid As String)
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "Select iset.itemsetuuid From item_set iset where iset.itemuuid=@itemuuid"
        cmd.Parameters.AddWithValue("@itemuuid", If(itemuuid, ""))
        ' ExecuteScalar returns Nothing when the item has no set row; VB string comparison treats
        ' Nothing as equal to "", so the empty check in btnDone still catches it.
        setuuid = cmd.ExecuteScalar()

        ' The same command is reused, so @itemuuid from the first query stays bound and only
        ' @companyid is added here.
        With cmd
            ' Because the WHERE clause tests iseti columns, a set with no component rows returns
            ' nothing, and so does a component whose offline is null, since NULL != 3 is not true
            ' in SQL.
            .CommandText = "Select iset.itemsetuuid, " & _
                           " iseti.itemuuid, iset.companyid, iseti.qty" & _
                           " From item_set iset Left Join item_set_item iseti On iset.itemsetuuid = iseti.itemsetuuid" & _
                           " where  iset.companyid=@companyid" & _
                           " and iset.itemuuid=@itemuuid and iseti.offline !=3 AND iseti.itemuuid <> ''"
            .Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        End With
        Dim reader As SqlDataReader = cmd.ExecuteReader
        Dim tbl As New DataTable
        tbl.Load(reader)
        reader.Close()
        cmd.Connection.Close()
        gcSet.DataSource = tbl
        gcSet.RefreshDataSource()
        gcSet.UseEmbeddedNavigator = True
        gvSet.RefreshData()
        With gvSet
            .OptionsBehavior.Editable = True
            .OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.True
            .OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.True
            .OptionsView.NewItemRowPosition = DevExpress.XtraGrid.Views.Grid.NewItemRowPosition.Top
            .ViewCaption = "Set"

            .OptionsView.ShowViewCaption = True
            .OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Default
            .OptionsView.ShowGroupPanel = False
        End With

        'LOAD DATA AND CREATE REPOSITORY: 
        Dim sqlMFG As String = "Select i.itemuuid, i.itemcode From inventoryitem i where i.offline !=3 or i.offline is null"
        ' Items with offline 3 are excluded; the explicit null test keeps items whose offline was
        ' never set, which != 3 alone would drop.
        Dim tbl2 As New DataTable
        Dim adp As SqlDataAdapter = getAdp(sqlMFG)
        adp.Fill(tbl2)
        tbl2.TableName = "item"
        ' The lookup shows itemcode in the cell and popup but writes itemuuid into the grid row,
        ' so the table read by btnDone holds uuids.
        Dim item_rleItem As New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
        With item_rleItem
            .DataSource = tbl2
            .DisplayMember = "itemcode"
            .ValueMember = "itemuuid"
            .PopulateColumns()
            .NullText = ""
            'DISABLE AND ENABLE COLUMNS
            For Each Col As DevExpress.XtraEditors.Controls.LookUpColumnInfo In .Columns
                ' Every populated lookup column is hidden first, so only itemcode appears in the
                ' popup.
                Col.Visible = False
                Select Case Col.FieldName
                    Case "itemcode"
                        Col.Visible = True
                        Col.Caption = Col.FieldName
                    Case "itemuuid"
                        Col.Visible = False
                        Col.Caption = Col.FieldName
                End Select
            Next
            .PopupWidth = 300
        End With

        'ADD REPOSITORY TO ITEM CODE COLUMN: 
        For Each oCol As DevExpress.XtraGrid.Columns.GridColumn In gvSet.Columns
            ' gvSet.Columns is filled from the table bound above; every column except itemuuid and
            ' qty is hidden and kept out of the customization form.
            oCol.Visible = False
            oCol.OptionsColumn.ShowInCustomizationForm = False
            Select Case oCol.FieldName
                Case "itemuuid"
                    oCol.Visible = True
                    oCol.Caption = "Item Code"
                    gcSet.RepositoryItems.Add(item_rleItem)
                    oCol.ColumnEdit = item_rleItem
                Case "qty"
                    oCol.Visible = True
                    oCol.Caption = "Qty"
            End Select
        Next
    End Sub
    ''' <summary>
    ''' When itemuuid is empty, nothing is loaded, leaving an empty grid and a blank set label.
    ''' </summary>
    Private Sub frmItemSetOnTheFly_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        TopMost = WELSALIXAdmin3x.varTopMost
        If itemuuid <> "" Then
            Call loadSet(itemuuid)
            lblSetName.Text = itemSetName
        End If
    End Sub

    ''' <summary>
    ''' The current POS row is removed with the True flag before any check, then rebuilt from the
    ''' grid as one set line with its components.
    ''' </summary>
    Private Sub btnDone_Click(sender As Object, e As EventArgs) Handles btnDone.Click
        'REMOVE THIS ROW FROM TABLE
        Call pos_cls.pos_btnDelRowClick(frmPOS25x.POSds, getPOSfrm.itemArr2, True, False)

        'CHECK IF NO SET IS SELECTED
        If setuuid = "" Then Exit Sub
        Dim cmd As SqlCommand = getCmd()
        Dim strPOSdetailuuid As String
        Dim varItemSetName As String
        Dim varItemSetPrice As String
        Dim varItemSetMemCatID As String
        Dim varItemSetMemCat As String
        Dim varItemSetPriceCount As Integer
        cmd.Connection.Open()

        varItemSetName = inventory3x_cls.getSetName(setuuid)
        varItemSetPrice = inventory3x_cls.getSetPrice(setuuid)
        varItemSetMemCatID = contact_dll.getMemCatuuidViaCustomeruuid(frmPOS25x.leContacts.EditValue)
        varItemSetMemCat = ""
        If varItemSetMemCatID <> "" Then
            varItemSetMemCat = contact_dll.getMemcatViaMemCatuuid(varItemSetMemCatID)
        End If
        varItemSetPriceCount = inventory3x_cls.getAvailablePriceCount(itemuuid, postbl, frmPOS25x.leContacts.EditValue, "")
        ' Stops only when a contact is chosen, it has a member category, and no price is
        ' available; for example, a contact whose category gives a price count of 0 gets the
        ' message and nothing is added.
        If frmPOS25x.leContacts.EditValue <> "" And varItemSetPriceCount = 0 And varItemSetMemCatID <> "" Then
            MsgBox("No price specified for this member category [" & varItemSetMemCat & "].")
            cmd.Connection.Close()
            Exit Sub
        End If

        Dim dtblSet As New DataTable
        dtblSet.Columns.Add("itemuuid")
        dtblSet.Columns.Add("qty")
        Dim dtbl As DataTable = gcSet.DataSource
        Dim drow As DataRow
        For Each drow In dtbl.Rows
            ' Deleted rows are skipped because reading their values throws; with three grid rows
            ' of which one was deleted, two component lines are added below.
            If drow.RowState <> DataRowState.Deleted Then
                Dim s As String() = {drow("itemuuid"), drow("qty")}
                dtblSet.Rows.Add(s)
            End If
        Next

        Dim count As Integer
        ' The returned count is used as the row index of the new parent line, whose posdetailuuid
        ' then links every component; the parent carries the price from getSetPrice.
        count = pos_cls.addItemByMfgCode_tbl(frmPOS25x.POStbl, "", itemuuid, "", "", varItemSetPrice, "", False, False, True, False, True, False, "", "", False, "", False, False, 0)
        drow = frmPOS25x.POStbl.Rows(count)
        strPOSdetailuuid = drow("posdetailuuid")
        Dim tmpItemuuid As String
        Dim tmpQty As String
        For i As Integer = 0 To dtblSet.Rows.Count - 1
            tmpItemuuid = dtblSet.Rows(i).Item("itemuuid").ToString()
            tmpQty = dtblSet.Rows(i).Item("qty").ToString()
            ' Components go to POStblSet at 0.00 under the parent's posdetailuuid, so the set is
            ' charged once through the parent line.
            Call pos_cls.addItemByMfgCode_tbl(frmPOS25x.POStblSet, "", tmpItemuuid, strPOSdetailuuid, tmpQty, "0.00", "", True, False, True, True, False, False, "", "", False, "", False, False, 0)
        Next

        cmd.Connection.Close()

        Me.Close()
    End Sub

    ''' <summary>
    ''' Passes False as the third flag, unlike btnDone, and adds nothing back before closing.
    ''' </summary>
    Private Sub btnDeleteSet_Click(sender As Object, e As EventArgs) Handles btnDeleteSet.Click
        'REMOVE THIS ROW FROM TABLE
        Call pos_cls.pos_btnDelRowClick(frmPOS25x.POSds, getPOSfrm.itemArr2, False, False)
        Me.Close()
    End Sub
    ''' <summary>
    ''' Returns False only when the item's physicalcheck value is 1 and getOnHand reports zero or
    ''' less, after showing a message; if no row matches, the value defaults to "0" and the result
    ''' is True.
    ''' </summary>
    Function physicalcheckstock(ByVal itemuuid As String) As Boolean
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        With cmd
            ' Matches a price at the current location or one marked allbranch; only the first row
            ' read decides the physicalcheck value.
            .CommandText = "Select i.itemuuid, i.physicalcheck" & _
                            " From inventoryitem i " & _
                            " Left Join itemprice p On i.itemuuid = p.itemuuid" & _
                            " Left Join inventorylocation L On p.locuuid = L.locuuid " & _
                            " Left Join inventoryitem_onhand On L.locuuid = inventoryitem_onhand.locuuid And i.itemuuid = inventoryitem_onhand.itemuuid " & _
                            " where i.companyid=@companyid" & _
                            " and (L.locuuid=@locuuid" & _
                            " or p.allbranch = 1 ) and i.itemuuid=@itemuuid;"
            .Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
            .Parameters.AddWithValue("@locuuid", If(WELSALIX3x.locuuid, ""))
            .Parameters.AddWithValue("@itemuuid", If(itemuuid, ""))
        End With
        Dim reader As SqlDataReader = cmd.ExecuteReader
        Dim readerString As String = "0"
        If reader.Read Then readerString = reader.Item("physicalcheck").ToString
        If readerString = "1" Then
            Dim varOnhand As Integer
            varOnhand = inventory3x_cls.getOnHand(itemuuid)
            If varOnhand <= 0 Then
                MsgBox("Out of Stock")
                reader.Close()
                cmd.Connection.Close()
                Return False
            End If
        End If
        reader.Close()
        cmd.Connection.Close()
        Return True
    End Function
End Class
