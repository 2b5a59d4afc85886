''' <summary>
''' Shows general ledger entries for the current company in a read-only grid, filtered either by one
''' GL account or by a reference number and reference uuid pair. The caller sets the public fields
''' before the form loads, and Load reads them once to build the query. Load also restores the
''' window state and size from the frm_setting row keyed by the form's name, and FormClosing writes
''' them back. The grid's columns are generated from the query result, then all are hidden except a
''' chosen set.
''' </summary>
Public Class frmGLDetail
    ''' <summary>
    ''' When non-empty, this takes precedence and refno/refuuid are ignored; it must be set before
    ''' Load runs.
    ''' </summary>
    Public glaccuuid As String = ""
    Public refno As String = ""
    Public refuuid As String = ""
    Private Sub frmGLDetail_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Dim currcmd As SqlClient.SqlCommand = DB.getlzcmd
        Dim dr As SqlClient.SqlDataReader
        Dim frm_name As String
        currcmd.Connection.Open()
        frm_name = "frmGLDetail"
        currcmd.CommandText = "Select windows_state from frm_setting where frm_name='" & frm_name & "'"
        dr = currcmd.ExecuteReader
        ' Whether a saved row exists decides between update and insert, so the form name keeps a
        ' single settings row.
        If dr.Read Then
            Dim lastwindowstate As Integer = dr("windows_state")
            ' The reader is closed before the next command runs on the same connection, because
            ' ADO.NET allows only one open reader per connection unless MARS is enabled.
            dr.Close()
            currcmd.CommandText = "update frm_setting set windows_state='" & Me.WindowState & "', frm_width='" & Me.Width & "', frm_height ='" & Me.Height & "' where frm_name='" & frm_name & "'"
            currcmd.ExecuteNonQuery()
        Else
            dr.Close()
            currcmd.CommandText = "insert into frm_setting (frm_name, windows_state, frm_width, frm_height) values ('" & frm_name & "','" & Me.WindowState & "','" & Me.Width & "','" & Me.Height & "')"
            currcmd.ExecuteNonQuery()
        End If
        currcmd.Connection.Close()
    End Sub

    Private Sub frmGLDetail_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'retrieve window size
        Dim currcmd As SqlClient.SqlCommand = DB.getlzcmd
        Dim dr As SqlClient.SqlDataReader
        Dim frm_name As String
        currcmd.Connection.Open()
        frm_name = "frmGLDetail"
        currcmd.CommandText = "Select windows_state, frm_width, frm_height, spliter1, spliter2 from frm_setting where frm_name='" & frm_name & "'"
        dr = currcmd.ExecuteReader
        ' With no saved row, the designer's size and state are kept.
        If dr.Read Then
            Dim lastwindowstate As Integer = dr("windows_state")
            Me.WindowState = lastwindowstate
            Me.Width = dr("frm_width")
            Me.Height = dr("frm_height")
        End If
        dr.Close()
        currcmd.Connection.Close()

        Dim cmd As SqlClient.SqlCommand
        cmd = getCmd()
        cmd.Connection.Open()
        cmd.Parameters.Clear()
        Dim filters As String
        filters = ""
        ' For example, glaccuuid "A1" gives the filter G.glaccuuid = @glaccuuid; otherwise both
        ' refno and refuuid must match, so empty values match only rows whose stored values are
        ' empty.
        If glaccuuid <> "" Then
            filters = " G.glaccuuid = @glaccuuid "
            cmd.Parameters.AddWithValue("@glaccuuid", glaccuuid)
        Else
            filters = " G.refno = @refno AND G.refuuid = @refuuid"
            cmd.Parameters.AddWithValue("@refno", refno)
            cmd.Parameters.AddWithValue("@refuuid", refuuid)
        End If
        ' Each ledger row is joined to its account and account type and is kept only for the
        ' current company; rows are ordered by date, then by reference number.
        cmd.CommandText = "SELECT G.refno,G.refdate,G.dr,G.cr,G.glaccuuid,G.description,G.journaltype , A.accdesc, A.GLacc, A.acctypeid, T.acctypename, T.acctypecode, G.refuuid, G.refno2 FROM generalledger G,glacc A,acctype T WHERE " & filters & "AND G.glaccuuid = A.glaccuuid AND A.acctypeid = T.acctypeid AND G.companyid = @companyid ORDER BY G.refdate , G.refno ;"
        cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        Dim r As SqlClient.SqlDataReader = cmd.ExecuteReader()
        Dim dt As New DataTable
        dt.Load(r)
        ' The title comes from the first row only; with the account filter every row shares that
        ' account, but with the reference filter the rows may span several accounts.
        If dt.Rows.Count > 0 Then
            Me.Text = dt.Rows(0).Item("accdesc") & " " & dt.Rows(0).Item("glacc")
        End If
        dt.TableName = "generalledger"
        gcGL.DataSource = dt
        gcGL.RefreshDataSource()
        gcGL.UseEmbeddedNavigator = False
        gvGL.RefreshData()
        With gvGL
            .OptionsBehavior.Editable = False
            .OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.False
            .OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.False
            .ViewCaption = "General Ledger"
            .OptionsView.ShowViewCaption = True
            .OptionsView.ShowGroupPanel = False
        End With
        For Each column As DevExpress.XtraGrid.Columns.GridColumn In gvGL.Columns
            column.Visible = False
            column.OptionsColumn.ShowInCustomizationForm = False
            Select Case column.FieldName
                Case "refno"
                    column.Visible = True
                    column.Caption = "Ref No"
                Case "refdate"
                    column.Visible = True
                    column.Caption = "Date"
                    ' hh with tt gives a 12-hour clock, so 14:05 shows as 02:05 PM.
                    column.DisplayFormat.FormatString = "yyyy-MM-dd hh:mm tt"
                Case "dr"
                    column.Visible = True
                    column.Caption = "Debit Amt"
                    column.Summary.Clear()
                    ' Existing summaries are cleared first, so the column keeps exactly one Sum
                    ' summary.
                    column.Summary.Add(DevExpress.Data.SummaryItemType.Sum)
                Case "cr"
                    column.Visible = True
                    column.Caption = "Credit Amt"
                    column.Summary.Clear()
                    column.Summary.Add(DevExpress.Data.SummaryItemType.Sum)
                Case "journaltype"
                    column.Visible = True
                    column.Caption = "Type"
                Case "GLacc"
                    column.Visible = True
                    column.Caption = "GL Acc"
                Case "accdesc"
                    column.Visible = True
                    column.Caption = "Acc Desc"
                Case "acctypename"
                    column.Visible = True
                    column.Caption = "Type Name"
            End Select
        Next
        r.Close()
        cmd.Connection.Close()
    End Sub

    Private Sub gvGL_CustomDrawRowIndicator(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowIndicatorCustomDrawEventArgs) Handles gvGL.CustomDrawRowIndicator
        ' Negative handles belong to non-data rows and are left alone; data rows get 1-based
        ' numbers, so handle 0 shows "1".
        If e.RowHandle > -1 Then
            e.Info.DisplayText = e.RowHandle + 1
        End If
    End Sub
End Class
