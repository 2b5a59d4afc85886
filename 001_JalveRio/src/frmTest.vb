' Fills two searchable lookup editors on form load from one customer query, then sets up their
' popup grid columns. The current customer selection is saved before the data is rebound and
' restored afterwards. The query result gets a blank first row, so the customer list opens with an
' empty choice.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.Utils
Imports DevExpress.Data
Imports DevExpress.XtraGrid.Views
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid
Imports ixlavel

Public Class frmTest
    Dim test As Boolean

    Private Sub frmTest_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim picCode As String = ""
        ' Rebinding the data source below clears the selection, so the current value is kept here
        ' and restored once binding and column setup are done.
        If leDefReceiptCustGL.EditValue <> "" Then
            picCode = leDefReceiptCustGL.EditValue
        End If


        Dim dt As DataTable
        Dim strSQL As String
        Dim adp As SqlClient.SqlDataAdapter
        Dim dtRow As DataRow
        ' Four empty strings, one for each selected column, so the array can serve as the
        ' ItemArray of the blank row.
        Dim item() As String = {"", "", "", ""}

        dt = New DataTable
        strSQL = ""

        ' Keeps customers with no delete date or one before the cutoff year, and with a blank,
        ' null or 'Active' status. Results are sorted by name.
        strSQL = "Select c.comname, c.customeruuid, contact_person, office_no" _
            & " From customer c" _
            & " where (DATEPART(year, c.datedelete) < 2010 or c.datedelete is null)" _
            & " and (c.[status] = '' or c.[status] is null or c.[status] = 'Active')" _
            & " order by comname"
        strSQL = tsql_mysql.t_my_select(strSQL)

        adp = getAdp(strSQL)

        ' Timeout in seconds, raised for this query.
        adp.SelectCommand.CommandTimeout = 600

        adp.Fill(dt)

        ' The blank row goes in at index 0, above the sorted names, so the user can pick no
        ' customer.
        dtRow = dt.NewRow
        dtRow.ItemArray = item
        dt.Rows.InsertAt(dtRow, 0)

        With leDefReceiptCustGL
            ' Clearing to Nothing first forces the editor to rebind to the new table.
            .properties.DataSource = Nothing
            .properties.DataSource = dt
            .properties.DisplayMember = "comname"
            .properties.ValueMember = "customeruuid"

            'AUTO COMPLETE ENABLE'
            .properties.PopupFilterMode = PopupFilterMode.Contains
            .properties.ImmediatePopup = True
            .properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.Standard

            ' Creates one popup column per table field so the loop below can hide or show each by
            ' field name.
            .Properties.PopulateViewColumns()

            .properties.NullText = ""

            ' Lets typed text that matches no row be taken as the edit value.
            .Properties.AcceptEditorTextAsNewValue = DevExpress.Utils.DefaultBoolean.True
            .Properties.PopupFormSize = New System.Drawing.Size(500, 250)
        End With

        GridView2.RefreshData()
        ' The auto filter row gives each column its own typing filter. Auto row height lets rows
        ' grow to fit their contents.
        GridView2.OptionsView.ShowAutoFilterRow = True
        GridView2.OptionsView.RowAutoHeight = True

        ' Every column starts hidden, and only the three named fields are shown with new captions.
        For Each column As GridColumn In GridView2.Columns
            column.Visible = False
            Select Case column.FieldName
                Case "comname"
                    column.Visible = True
                    column.Caption = "Customer"
                    column.Width = 200
                Case "contact_person"
                    column.Visible = True
                    column.Caption = "P.I.C"
                Case "office_no"
                    column.Visible = True
                    column.Caption = "Mobile No."
            End Select
        Next

        ' Done after binding and column setup so the saved value is applied to the rebuilt list.
        If picCode <> "" Then
            leDefReceiptCustGL.EditValue = picCode
        End If

        With leDefReceiptPettyGL
            .properties.DataSource = Nothing
            .properties.DataSource = dt
            .properties.DisplayMember = "GLacc"
            .properties.ValueMember = "glaccuuid"

            'AUTO COMPLETE ENABLE'
            .properties.PopupFilterMode = PopupFilterMode.Contains
            .properties.ImmediatePopup = True
            .properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.Standard

            .Properties.PopulateViewColumns()

            .properties.NullText = ""

            .Properties.AcceptEditorTextAsNewValue = DevExpress.Utils.DefaultBoolean.True
            .Properties.PopupFormSize = New System.Drawing.Size(550, 250)
        End With

        ' Only GLacc and accdesc stay visible, with GLacc sorted ascending.
        For Each column As GridColumn In leDefReceiptPettyGL.Properties.View.Columns
            column.Visible = False
            Select Case column.FieldName
                Case "GLacc"
                    column.Visible = True
                    column.SortOrder = ColumnSortOrder.Ascending
                Case "accdesc"
                    column.Visible = True
            End Select
        Next

        GridView4.RefreshData()
        GridView4.OptionsView.ShowAutoFilterRow = True
        GridView4.OptionsView.RowAutoHeight = True

    End Sub

End Class
