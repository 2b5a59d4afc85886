' Lets a user pick a stored report layout for the current company, choose which of its columns are
' shown, rename them and size them as percentages, then write the result back to the report_config
' table. Each layout keeps four pipe-delimited lists whose entries line up by position: source
' column names, custom names, show flags of 1 or 0, and width percents. Clicking a report in
' dgwReport splits those lists into one editable row per column in dgwReportColumns, and each user
' edit there recalculates widths and rebuilds dgwSettingPreview. Saving joins the rows back into
' the lists and reloads the report list, while the updatingPreview and populatingReportCells flags
' keep programmatic grid changes from re-entering the edit handler.
Imports System.Data.SqlClient
Public Class frmReportConfig
    Dim populatingReport As Boolean = False
    Dim populatingReportCells As Boolean = False
    Dim updatingPreview As Boolean = False
    ''' <summary>
    ''' Uuid of the report picked in dgwReport; an empty string means none is selected, and Save
    ''' then does nothing.
    ''' </summary>
    Dim selectedReport As String = ""
    Private Sub frmReportConfig_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Takes the window's always-on-top setting from a shared value before loading.
        TopMost = WELSALIXAdmin3x.varTopMost

        populateReport()
    End Sub

#Region "populate Report"
    ''' <summary>
    ''' Rebuilds dgwReport from the database and empties the two dependent grids, so columns or
    ''' preview left from an earlier selection disappear until a report is clicked again.
    ''' </summary>
    Private Sub populateReport()
        populatingReport = True
        dgwSettingPreview.Rows.Clear()
        dgwSettingPreview.Columns.Clear()
        dgwReportColumns.Rows.Clear()
        dgwReportColumns.Columns.Clear()
        dgwReport.Rows.Clear()
        dgwReport.Columns.Clear()
        dgwReport.Columns.Add("report_config_uuid", "report_config_uuid")
        dgwReport.Columns.Add("report_config_name", "report_config_name")
        dgwReport.Columns.Add("report_config_columns", "report_config_columns")
        dgwReport.Columns.Add("report_config_custom", "report_config_custom")
        dgwReport.Columns.Add("report_config_settings", "report_config_settings")
        dgwReport.Columns.Add("report_config_width", "report_config_width")

        Dim mySQL As SqlCommand = getCmd()
        mySQL.Connection.Open()
        ' Rows marked offline '3' are left out; a null offline value still counts as present.
        mySQL.CommandText = "select report_config_uuid, report_config_name, report_config_columns, report_config_settings, report_config_width, report_config_custom from report_config " &
            " where companyid = @companyid and (offline != '3' or offline is null);"
        ' A null company id is sent as an empty string rather than as a null parameter.
        mySQL.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        Dim dr As SqlDataReader = mySQL.ExecuteReader
        Do While dr.Read
            ' The array follows the grid's column order, which puts custom before settings, not
            ' the SELECT order; values are read by name, so only the grid order matters here.
            Dim row As String() = New String(5) {}
            row(0) = dr.Item("report_config_uuid").ToString
            row(1) = dr.Item("report_config_name").ToString
            row(2) = dr.Item("report_config_columns").ToString
            row(3) = dr.Item("report_config_custom").ToString
            row(4) = dr.Item("report_config_settings").ToString
            row(5) = dr.Item("report_config_width").ToString
            dgwReport.Rows.Add(row)
        Loop
        dr.Close()
        mySQL.Connection.Close()
        dgwReport.Columns("report_config_uuid").HeaderText = "report_config_uuid"
        dgwReport.Columns("report_config_uuid").Width = 130
        dgwReport.Columns("report_config_uuid").ReadOnly = False
        dgwReport.Columns("report_config_uuid").Visible = False
        ' Only the report name is visible; the hidden columns carry the raw pipe-delimited lists
        ' that the cell click handler splits.
        dgwReport.Columns("report_config_name").HeaderText = "Report"
        dgwReport.Columns("report_config_name").Width = 150
        dgwReport.Columns("report_config_name").ReadOnly = True
        dgwReport.Columns("report_config_columns").HeaderText = "report_config_columns"
        dgwReport.Columns("report_config_columns").Width = 130
        dgwReport.Columns("report_config_columns").ReadOnly = False
        dgwReport.Columns("report_config_columns").Visible = False
        dgwReport.Columns("report_config_custom").HeaderText = "report_config_custom"
        dgwReport.Columns("report_config_custom").Width = 130
        dgwReport.Columns("report_config_custom").ReadOnly = False
        dgwReport.Columns("report_config_custom").Visible = False
        dgwReport.Columns("report_config_settings").HeaderText = "report_config_settings"
        dgwReport.Columns("report_config_settings").Width = 130
        dgwReport.Columns("report_config_settings").ReadOnly = False
        dgwReport.Columns("report_config_settings").Visible = False
        dgwReport.Columns("report_config_width").HeaderText = "report_config_width"
        dgwReport.Columns("report_config_width").Width = 130
        dgwReport.Columns("report_config_width").ReadOnly = False
        dgwReport.Columns("report_config_width").Visible = False

        populatingReport = False
    End Sub


#End Region

#Region "Saving"

    ''' <summary>
    ''' Joins the column rows, in grid order, back into three pipe-delimited lists and updates the
    ''' selected report; the column-name list itself is not written. For example, rows A (shown,
    ''' 50), B (hidden) and C (shown, 50) with no custom names give settings 1|0|1, widths 50|0|50
    ''' and custom A|B|C.
    ''' </summary>
    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        If selectedReport <> "" Then
            Dim varToSave As String = ""
            Dim varToSaveWidth As String = ""
            Dim varToSaveCustom As String = ""
            Dim i As Integer = 0
            For i = 0 To dgwReportColumns.RowCount - 1
                If dgwReportColumns.Item("report_config_settings", i).Value = True Then
                    ' An empty accumulator marks the first row, so no leading pipe is written.
                    If varToSave = "" Then
                        varToSave = "1"
                        varToSaveWidth = dgwReportColumns.Item("report_config_width_percent", i).Value.ToString
                        ' A blank custom name falls back to the source column name, so each saved
                        ' custom entry is filled in.
                        varToSaveCustom = If(dgwReportColumns.Item("report_config_custom", i).Value.ToString = "", dgwReportColumns.Item("report_config_columns", i).Value.ToString, dgwReportColumns.Item("report_config_custom", i).Value.ToString)
                    Else
                        varToSave = varToSave & "|" & "1"
                        varToSaveWidth = varToSaveWidth & "|" & dgwReportColumns("report_config_width_percent", i).Value.ToString
                        varToSaveCustom = varToSaveCustom & "|" & If(dgwReportColumns.Item("report_config_custom", i).Value.ToString = "", dgwReportColumns.Item("report_config_columns", i).Value.ToString, dgwReportColumns.Item("report_config_custom", i).Value.ToString)
                    End If
                Else
                    If varToSave = "" Then
                        varToSave = "0"
                        ' Hidden columns save a width of 0, whatever the % cell holds.
                        varToSaveWidth = "0"
                        varToSaveCustom = If(dgwReportColumns.Item("report_config_custom", i).Value.ToString = "", dgwReportColumns.Item("report_config_columns", i).Value.ToString, dgwReportColumns.Item("report_config_custom", i).Value.ToString)
                    Else
                        varToSave = varToSave & "|" & "0"
                        varToSaveWidth = varToSaveWidth & "|" & "0"
                        varToSaveCustom = varToSaveCustom & "|" & If(dgwReportColumns.Item("report_config_custom", i).Value.ToString = "", dgwReportColumns.Item("report_config_columns", i).Value.ToString, dgwReportColumns.Item("report_config_custom", i).Value.ToString)
                    End If
                End If

            Next
            Dim mySQL As SqlCommand = getCmd()
            mySQL.Connection.Open()
            Dim sql = ""
            sql = "update report_config set report_config_settings = @settings, report_config_width = @width, report_config_custom = @custom where report_config_uuid = @uuid;"
            mySQL.CommandText = sql
            mySQL.Parameters.AddWithValue("@settings", varToSave)
            mySQL.Parameters.AddWithValue("@width", varToSaveWidth)
            mySQL.Parameters.AddWithValue("@custom", varToSaveCustom)
            mySQL.Parameters.AddWithValue("@uuid", selectedReport)
            mySQL.ExecuteNonQuery()
            mySQL.Connection.Close()
            ' Clearing the selection and reloading makes dgwReport show the saved lists and
            ' empties the column and preview grids.
            selectedReport = ""
            populateReport()
        End If
    End Sub
#End Region

#Region "select config"
    ''' <summary>
    ''' Loads the clicked report's lists into one row per source column; the column list decides the
    ''' row count, so the custom, settings and width lists need at least as many entries. Edits are
    ''' muted by populatingReportCells while the grid is rebuilt, and the preview is built once at
    ''' the end.
    ''' </summary>
    Private Sub dgwReport_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgwReport.CellClick
        populatingReportCells = True
        selectedReport = dgwReport("report_config_uuid", dgwReport.CurrentRow.Index).Value.ToString
        Dim columns As String() = dgwReport("report_config_columns", dgwReport.CurrentRow.Index).Value.ToString.Split("|")
        ' With no stored custom names, ten pipes split into eleven empty strings, giving blank
        ' custom names for up to eleven columns.
        Dim customColumns As String() = If(dgwReport("report_config_custom", dgwReport.CurrentRow.Index).Value.ToString = "", "||||||||||", dgwReport("report_config_custom", dgwReport.CurrentRow.Index).Value.ToString).Split("|")
        Dim settings As String() = dgwReport("report_config_settings", dgwReport.CurrentRow.Index).Value.ToString.Split("|")
        Dim widths As String() = dgwReport("report_config_width", dgwReport.CurrentRow.Index).Value.ToString.Split("|")
        dgwReportColumns.Rows.Clear()
        dgwReportColumns.Columns.Clear()
        dgwReportColumns.Columns.Add("report_config_columns", "report_config_columns")
        dgwReportColumns.Columns.Add("report_config_custom", "report_config_custom")

        ' The Show checkbox sits at index 2, which updateColumnsValue relies on when it tests the
        ' changed column.
        Dim chk As New DataGridViewCheckBoxColumn()

        dgwReportColumns.Columns.Add(chk)
        chk.HeaderText = ""
        chk.Name = "report_config_settings"

        dgwReportColumns.Columns.Add("report_config_width_percent", "report_config_width_percent")
        Dim i As Integer = 0
        For Each column In columns
            ' An empty width entry becomes 0; any other entry is converted to an integer.
            Dim width As Integer = If(widths(i) = "", 0, widths(i))
            Dim row As String() = New String(3) {}
            row(0) = column
            row(1) = customColumns(i)
            ' The flag is compared with 1, so an entry of 1 checks the Show box and 0 leaves it
            ' clear.
            row(2) = settings(i) = 1
            row(3) = width
            dgwReportColumns.Rows.Add(row)
            i = i + 1
        Next
        dgwReportColumns.Columns("report_config_columns").HeaderText = "Column"
        dgwReportColumns.Columns("report_config_columns").Width = 100
        dgwReportColumns.Columns("report_config_custom").HeaderText = "Custom Name"
        dgwReportColumns.Columns("report_config_custom").Width = 100
        dgwReportColumns.Columns(2).HeaderText = "Show"
        dgwReportColumns.Columns(2).Width = 50

        dgwReportColumns.Columns("report_config_width_percent").HeaderText = "%"
        dgwReportColumns.Columns("report_config_width_percent").Width = 40
        populatingReportCells = False
        updatePreview()
    End Sub

    ''' <summary>
    ''' Recalculates width percents after a grid edit; only a change in the Show column (index 2)
    ''' does anything. updatingPreview is raised so the width writes below do not re-enter the
    ''' CellValueChanged handler.
    ''' </summary>
    Private Sub updateColumnsValue(row As Integer, column As Integer)
        updatingPreview = True
        Dim widthCount As Integer = 0
        For i = 0 To dgwReportColumns.RowCount - 1
            If dgwReportColumns.Item("report_config_settings", i).Value = True Then
                widthCount = widthCount + 1
            End If
        Next
        If column = 2 Then
            ' Shown columns share 100 percent evenly, rounded down: three shown columns get 33
            ' each, totalling 99. With none shown the division is skipped and 0 is used.
            Dim widthVar As Integer = If(widthCount > 0, CInt(Math.Floor(100 / widthCount)), 0)
            For i = 0 To dgwReportColumns.RowCount - 1
                If dgwReportColumns.Item("report_config_settings", i).Value = True Then

                    dgwReportColumns.Item("report_config_width_percent", i).Value = widthVar
                Else

                    ' Hidden columns are reset to 0 percent.
                    dgwReportColumns.Item("report_config_width_percent", i).Value = "0"
                End If
            Next
        ElseIf column = 3 Then

        End If

        updatingPreview = False
    End Sub
#End Region

#Region "preview"
    ''' <summary>
    ''' Recreates dgwSettingPreview with one column per shown row, keyed by the source column name
    ''' and headed by the custom name, in the order of dgwReportColumns.
    ''' </summary>
    Private Sub updatePreview()
        updatingPreview = True
        dgwSettingPreview.Rows.Clear()
        dgwSettingPreview.Columns.Clear()
        For i = 0 To dgwReportColumns.RowCount - 1
            If dgwReportColumns.Item("report_config_settings", i).Value = True Then
                dgwSettingPreview.Columns.Add(dgwReportColumns.Item("report_config_columns", i).Value.ToString, dgwReportColumns.Item("report_config_custom", i).Value.ToString)
                ' The percent is scaled to a 500-pixel total, so 33 percent gives a column 165
                ' pixels wide.
                dgwSettingPreview.Columns(dgwReportColumns.Item("report_config_columns", i).Value.ToString).Width = (dgwReportColumns.Item("report_config_width_percent", i).Value / 100) * 500
            End If
        Next

        updatingPreview = False
    End Sub
#End Region

#Region "grid events"
    ''' <summary>
    ''' Only user edits get through: changes made while the grid is being filled or while widths are
    ''' rewritten are ignored. Widths are recalculated before the preview is rebuilt, because the
    ''' preview reads the % cells.
    ''' </summary>
    Private Sub dgwReportColumns_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles dgwReportColumns.CellValueChanged
        If updatingPreview = False And populatingReportCells = False Then

            updateColumnsValue(e.RowIndex, e.ColumnIndex)
            updatePreview()
        End If
    End Sub

    Private Sub dgwSettingPreview_ColumnWidthChanged(sender As Object, e As DataGridViewColumnEventArgs) Handles dgwSettingPreview.ColumnWidthChanged
    End Sub

#End Region

End Class
