' Configures the nested detail grid that appears when a row in the POS order grid is expanded. The
' handler reads the name of the table behind the expanded detail view and lays out its columns to
' match: option rows show quantity, option name and price, and set rows show quantity, set item
' and options. For set rows it also wires a cell-click handler to the detail view. It runs once
' per expansion, and each expansion gets its own detail view.
Imports System.Data.SqlClient
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.Utils

Partial Public Class frmPOS4
    Inherits System.Windows.Forms.Form

#Region "Grid Code - Option/Set Items"
    Private Sub gvPOS_MasterRowExpanded(sender As Object, e As CustomMasterRowEventArgs) Handles gvPOS.MasterRowExpanded
        Dim view As GridView = DirectCast(sender, GridView)
        ' GetDetailView returns the child view for this master row and relation, so the settings
        ' below apply only to that expanded detail.
        Dim detailView As GridView = DirectCast(view.GetDetailView(e.RowHandle, e.RelationIndex), GridView)
        Dim sqlQuery As String
        detailView.OptionsView.ShowViewCaption = False

        ' Loads the usercode and adminuuid of admins whose offline value is anything but 3,
        ' including null, into a table named admin.
        sqlQuery = "Select usercode, adminuuid From admin where admin.offline !=3 or admin.offline is null"
        Dim POSTable As New DataTable()
        Dim objOleDb As SqlDataAdapter = getAdp(sqlQuery)
        objOleDb.Fill(POSTable)
        POSTable.TableName = "admin"

        ' DataSource is typed as Object, so this member chain is late-bound and expects a source
        ' that exposes a Table with a name.
        If detailView.DataSource.Table.tablename = "POStblOption" Then
            detailView.OptionsView.ShowFooter = False
            ' Every column is hidden and removed from the customization form first, so only the
            ' fields named in the Select Case become visible.
            For Each column As GridColumn In detailView.Columns
                column.Visible = False
                column.OptionsColumn.ShowInCustomizationForm = False
                'Customized columns which is needed to be show.
                Select Case column.FieldName
                    Case "qty"
                        column.Caption = "Qty"
                        column.Visible = True
                        column.MaxWidth = 80
                        column.AppearanceCell.TextOptions.HAlignment = HorzAlignment.Far
                        column.DisplayFormat.FormatType = FormatType.Numeric
                    Case "option_name"
                        column.Caption = "Option"
                        column.Visible = True
                    Case "option_price"
                        column.Caption = "Price"
                        column.Visible = True
                        column.MaxWidth = 80
                        column.AppearanceCell.TextOptions.HAlignment = HorzAlignment.Far
                        column.DisplayFormat.FormatType = FormatType.Numeric
                        ' The "n2" format shows two decimals, so a price of 3.5 displays as 3.50.
                        column.DisplayFormat.FormatString = "n2"
                End Select
            Next

        ElseIf detailView.DataSource.table.tablename = "POStblSet" Then
            ' Only set detail views get the click handler; option detail views do not react to
            ' cell clicks.
            AddHandler detailView.RowCellClick, AddressOf MasterRowExpanded_cell
            detailView.OptionsView.ShowFooter = False
            For Each column As GridColumn In detailView.Columns
                column.Visible = False
                column.OptionsColumn.ShowInCustomizationForm = False

                'Customized columns which is needed to be show.
                Select Case column.FieldName
                    Case "qty"
                        column.Caption = "Qty"
                        column.Visible = True
                        column.MaxWidth = 80
                        column.AppearanceCell.TextOptions.HAlignment = HorzAlignment.Far
                        column.DisplayFormat.FormatType = FormatType.Numeric
                    Case "item"
                        column.Caption = "Set item"
                        column.Visible = True
                    Case "option"
                        column.Caption = "Options"
                        column.Visible = True
                        column.MaxWidth = 160
                End Select
            Next
        End If
    End Sub

#End Region

End Class
