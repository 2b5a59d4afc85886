' Refreshes the invoice form's item lookup after the item editor closes, and declares two private
' value records for invoice lines. The tNewItem timer polls the open forms for frmItem4x. Once
' none is open, it stops the timer and reloads the "Item Price List" table into the shared sysDS
' behind a wait form. It then rebinds the glueItemName_suggest lookup and sets which grid columns
' it shows.
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraEditors
Imports DevExpress.XtraSplashScreen
Imports DevExpress.Data
Imports DevExpress.Utils

Partial Public Class frmAccNewInvoice
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds one line's values together with its discount and tax details; tax_amount is kept as
    ''' text while tax_value is numeric.
    ''' </summary>
    Private Structure quotationValue
        Dim itemcode As String
        Dim itemuuid As String
        Dim itemdesc As String
        Dim remark As String
        Dim itemqty As Double 'Double
        Dim unituuid As String
        Dim itemprice As Double '(after tax)
        Dim discount As Double
        Dim discounttype As String
        Dim up_net As Double
        Dim priceuuid As String
        Dim tax_amount As String
        Dim tax_type As String
        Dim tax_value As Double
        Dim tax_code As String
    End Structure

    ''' <summary>
    ''' Like quotationValue but without discount or tax fields, and with an item cost next to the
    ''' price.
    ''' </summary>
    Private Structure memberConsignmentValue
        Dim itemcode As String
        Dim itemuuid As String
        Dim itemdesc As String
        Dim remark As String
        Dim itemqty As Double 'Double
        Dim unituuid As String
        Dim itemprice As Double '(after tax)
        Dim up_net As Double
        Dim priceuuid As String
        Dim itemcost As Double
    End Structure

    Private Sub tNewItem_Tick(sender As Object, e As EventArgs) Handles tNewItem.Tick
        Dim thefrm As Form, isLoaded As Boolean = False

        ' The loop stops at the first open frmItem4x it finds.
        For Each thefrm In Application.OpenForms
            If TypeOf thefrm Is frmItem4x Then isLoaded = True : Exit For
        Next
        ' While that form is open, the tick does nothing and the timer keeps running, so the
        ' reload waits until the form has closed.
        If Not isLoaded Then
            ' Stopping the timer first means the reload runs only once for each time the timer is
            ' started.
            tNewItem.Stop()
            SplashScreenManager.ShowForm(Me, GetType(WaitForm), True, True, False, 0)
            SplashScreenManager.Default.SetWaitFormDescription("Reloading item list...")
            Dim sql As String
            Dim newDS As genDS
            Dim newdt As DataTable
            Dim rptDB As New clsReportDB

            sql = rptDB.getDataTableSQL("Item Price List", "", "")
            newDS = New genDS(DB)
            newDS.loadTableSQL(sysDS, genDS.databaseType.welsalix, sql, "Item Price List", True)
            ' Sorting the view by itemcode makes the lookup list item codes in ascending order.
            sysDS.Tables("Item Price List").DefaultView.Sort = "itemcode ASC"

            With glueItemName_suggest
                ' The data source is cleared before the reloaded table is assigned, so the editor
                ' is bound to the new rows.
                .Properties.DataSource = Nothing
                .Properties.DataSource = sysDS.Tables("Item Price List")
                .Properties.DisplayMember = "itemcode"
                ' Rows show the item code, but the chosen value is the row's priceuuid.
                .Properties.ValueMember = "priceuuid"
                .Properties.PopupFilterMode = PopupFilterMode.StartsWith
                .Properties.ImmediatePopup = True
                .Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.Standard
                .Properties.PopulateViewColumns()
                .Properties.NullText = ""
                ' Typed text that matches no row is still accepted as the editor's value.
                .Properties.AcceptEditorTextAsNewValue = DevExpress.Utils.DefaultBoolean.True
            End With
            gvItemName_suggest.RefreshData()
            gvItemName_suggest.OptionsView.ShowAutoFilterRow = True
            gvItemName_suggest.OptionsView.RowAutoHeight = True
            Dim col As GridColumn
            ' PopulateViewColumns rebuilds every column, so each one is hidden here and only the
            ' listed price fields are shown again.
            For Each col In gvItemName_suggest.Columns
                col.Visible = False
                col.OptionsColumn.ShowInCustomizationForm = False
                Select Case col.FieldName
                    Case "itemcode"
                        col.Width = 300
                        col.Visible = True
                    Case "price"
                        col.Visible = True
                    Case "GLacc"
                        col.Visible = True
                    Case "category_desc"
                        col.Visible = True
                        col.Caption = "Mem. Category"
                    Case "qty"
                        col.Visible = True
                    Case "qtyto"
                        col.Visible = True
                    Case "effective_fr"
                        col.Visible = True
                    Case "effective_to"
                        col.Visible = True
                End Select
            Next
        End If
        ' This call sits outside the If and so runs on every tick.
        SplashScreenManager.CloseForm(False)
    End Sub
End Class
