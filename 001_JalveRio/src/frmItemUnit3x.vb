' Manages the company's list of measurement units and which unit is the default. On load,
' populateItemUnit binds an editable grid to the company's units, then populateUnits fills a
' default-unit combo from a separate query. Deleted grid rows are removed from the database at
' once through RowDeleting, while added or edited rows are only written when Save syncs the whole
' table. The chosen default unit is kept in the shared WELSALIXAdmin3x.varDefaultUnit setting and
' persisted on Save.
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.Data
Imports System.Data.SqlClient
Imports System.Collections.Generic

Public Class frmItemUnit3x
    Dim selectedUnituuid As String = ""
    Private Sub frmItemUnit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        ' The combo gets its own DataTable, so units added in the grid do not appear in it until
        ' the form is loaded again.
        populateItemUnit()
        populateUnits()
    End Sub

    Private Sub populateUnits()
        If WELSALIX3x IsNot Nothing Then
            Dim myTable As DataTable = New DataTable()
            Dim sqlStr As String = "SELECT unitname,unituuid FROM unit WHERE companyid=@companyid and (offline !=3 or offline is null) ORDER BY unitname;"
            Dim adp As SqlDataAdapter = getAdp(sqlStr)
            adp.SelectCommand.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
            adp.Fill(myTable)
            ' Adds a blank placeholder row so the combo still has an item when the company has no
            ' units.
            If myTable.Rows.Count = 0 Then
                myTable.Rows.Add("", "")
            End If
            cboDefaultUnit.DataSource = myTable
            cboDefaultUnit.DisplayMember = "unitname"
            cboDefaultUnit.ValueMember = "unituuid"
            cboDefaultUnit.SelectedValue = WELSALIXAdmin3x.varDefaultUnit
            cboDefaultUnit.AutoCompleteSource = AutoCompleteSource.ListItems
            ' Records the user's choice in the shared setting; if the selected value cannot be
            ' converted to a string, the setting falls back to "0".
            AddHandler cboDefaultUnit.SelectionChangeCommitted, Sub()
                                                                    Try
                                                                        WELSALIXAdmin3x.varDefaultUnit = CStr(cboDefaultUnit.SelectedValue)
                                                                    Catch ex As Exception
                                                                        WELSALIXAdmin3x.varDefaultUnit = "0"
                                                                    End Try
                                                                End Sub
        End If
    End Sub

    ''' <summary>
    ''' Writes the delete to the database immediately, independent of the Save button, using a
    ''' statement keyed on unituuid; nothing runs when the builder returns empty text.
    ''' </summary>
    Sub RowDeleting(ByVal sender As Object, ByVal e As DevExpress.Data.RowDeletedEventArgs)
        Dim drv As DataRowView = CType(e.Row, DataRowView)
        Dim sqlStr As String = GenerateSQL.BuildDeleteSQL(drv.Row, "unituuid", -1)
        Dim cmd As SqlCommand = getCmd()
        If sqlStr <> "" Then
            cmd.CommandText = sqlStr
            cmd.Connection.Open()
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()
        End If
    End Sub

    Private Sub populateItemUnit()
        Dim myTable As DataTable
        Dim adp As SqlDataAdapter
        Dim sqlStr As String

        ' Clearing the source and columns first lets the grid regenerate its columns from the
        ' freshly loaded table.
        gcItemUnit.DataSource = Nothing
        gvItemUnit.Columns.Clear()

        myTable = New DataTable
        sqlStr = "SELECT unitname,unituuid FROM unit WHERE companyid=@companyid and (offline !=3 or offline is null) order by unitname"


        adp = getAdp(sqlStr)
        adp.SelectCommand.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)

        myTable.Clear()
        adp.Fill(myTable)
        myTable.TableName = "unit"

        gcItemUnit.DataSource = myTable
        gcItemUnit.RefreshDataSource()

        ' The new-item row at the top is how users add units.
        gvItemUnit.OptionsView.NewItemRowPosition = NewItemRowPosition.Top

        gvItemUnit.OptionsBehavior.Editable = True
        gvItemUnit.RefreshData()

        gvItemUnit.OptionsView.ShowAutoFilterRow = True

        gcItemUnit.UseEmbeddedNavigator = True

        ' Removing before adding keeps the handler attached once even if this method runs more
        ' than once.
        RemoveHandler Me.gvItemUnit.RowDeleting, AddressOf RowDeleting
        AddHandler Me.gvItemUnit.RowDeleting, AddressOf RowDeleting


        Dim col As GridColumn
        ' Every column is hidden except unitname, so unituuid stays in the table as the key
        ' without being shown.
        For Each col In gvItemUnit.Columns

            col.Visible = False

            col.OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains

            Select Case col.FieldName
                Case "unitname"
                    col.Caption = "Unit Name"
                    col.Visible = True
            End Select
        Next

    End Sub
    Private Sub gvItemUnit_CustomDrawRowIndicator(ByVal sender As Object, ByVal e As RowIndicatorCustomDrawEventArgs) Handles gvItemUnit.CustomDrawRowIndicator
        ' Negative handles, such as the new-item row, are left unnumbered; data row handle 0
        ' displays as "1".
        If e.RowHandle > -1 Then
            e.Info.DisplayText = CStr(e.RowHandle + 1)
        End If
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        Dim cmd As SqlCommand = getCmd()
        Dim myTable As DataTable = CType(gcItemUnit.DataSource, DataTable)

        Dim companyFilter As New Dictionary(Of String, String)
        companyFilter.Add("companyid", WELSALIX3x.companyid)

        ' Pushes grid changes to the unit table, matching rows on unituuid and scoping them to the
        ' current companyid.
        GenerateSQL.syncDatatable_database(myTable, "unit", cmd, companyFilter, "unituuid", True)


        ' Persists settings, which carries the default unit chosen in the combo.
        WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)

        MsgBox("Data saved")
    End Sub
End Class
