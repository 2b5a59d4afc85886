' Shows, for the record identified by gluuid and the current currency, every note preset along
' with the count of that note recorded against it. A caller sets the public gluuid before the form
' loads. Load then rebuilds the grid columns and fills them from a query that left-joins presets
' to the recorded counts. Presets with no recorded count still appear, with an empty note id and a
' count of 0.
Imports MySql.Data.MySqlClient
Public Class frmPettyCashNotes

    ''' <summary>
    ''' Must be assigned before the form is shown, because Load reads it. When it is empty, the join
    ''' looks for notes whose gluuid is empty.
    ''' </summary>
    Public gluuid As String = ""

    Private Sub frmPettyCashNotes_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost

        populatePettyCashNotes()
    End Sub

    ''' <summary>
    ''' The order of Columns.Add here sets the index order that populatePettyCashNotes uses to fill
    ''' each row array. The three id columns are hidden.
    ''' </summary>
    Private Sub layoutPettyCashNotes()
        dgwPettyCashNotes.Rows.Clear()
        dgwPettyCashNotes.Columns.Clear()
        dgwPettyCashNotes.Columns.Add("petty_cash_notes_uuid", "petty_cash_notes_uuid")
        dgwPettyCashNotes.Columns.Item("petty_cash_notes_uuid").Visible = False
        dgwPettyCashNotes.Columns.Add("petty_cash_notes_preset_uuid", "petty_cash_notes_preset_uuid")
        dgwPettyCashNotes.Columns.Item("petty_cash_notes_preset_uuid").Visible = False
        dgwPettyCashNotes.Columns.Add("gluuid", "gluuid")
        dgwPettyCashNotes.Columns.Item("gluuid").Visible = False

        dgwPettyCashNotes.Columns.Add("petty_cash_notes_preset_name", "Note")
        dgwPettyCashNotes.Columns.Item("petty_cash_notes_preset_name").Width = 100
        dgwPettyCashNotes.Columns.Item("petty_cash_notes_preset_name").ReadOnly = True
        dgwPettyCashNotes.Columns.Add("code", "Currency")
        dgwPettyCashNotes.Columns.Item("code").Width = 100
        dgwPettyCashNotes.Columns.Item("code").ReadOnly = True
        dgwPettyCashNotes.Columns.Add("petty_cash_notes_count", "Count")
        dgwPettyCashNotes.Columns.Item("petty_cash_notes_count").Width = 50
        dgwPettyCashNotes.Columns.Item("petty_cash_notes_count").ReadOnly = True
    End Sub

    Private Sub populatePettyCashNotes()
        layoutPettyCashNotes()

        Dim dr As SqlClient.SqlDataReader
        Dim cmd As SqlClient.SqlCommand = getCmd()

        cmd.Connection.Open()
        ' The left join keeps each matching preset even when no note exists for it. When there is
        ' no undeleted note for this gluuid, coalesce returns '' for the note id and 0 for the
        ' count. An inactive preset still appears if a note already exists for it. For example, an
        ' active preset with no note yields one row showing Count 0.
        cmd.CommandText = "select coalesce(petty_cash_notes_uuid, '') as petty_cash_notes_uuid, coalesce(petty_cash_notes_count, 0) as petty_cash_notes_count, coalesce(gluuid, '') as gluuid, p.petty_cash_notes_preset_uuid, petty_cash_notes_preset_name, currencies_code from petty_cash_notes_preset p" _
            & " left join petty_cash_notes pn on pn.petty_cash_notes_preset_uuid = p.petty_cash_notes_preset_uuid and gluuid = @gluuid and (pn.offline <> '3' or pn.offline is null)" _
            & " where (pn.company_id = @companyid or pn.company_id is null) and (p.offline <> '3' or p.offline is null) and (petty_cash_notes_preset_active = '1' or petty_cash_notes_uuid is not null)" _
            & " and (gluuid = @gluuid or gluuid is null) and p.currencies_code = @currency;"
        ' @gluuid appears twice in the query text but is added once, and both uses take this
        ' value. Each parameter falls back to an empty string when its source is Nothing.
        cmd.Parameters.AddWithValue("@gluuid", If(gluuid, ""))
        cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        cmd.Parameters.AddWithValue("@currency", If(WELSALIXAdmin3x.varCurrency, ""))

        dr = cmd.ExecuteReader
        While dr.Read
            ' Six cells in layoutPettyCashNotes' order: note id, preset id, gluuid, preset name,
            ' currency code, count.
            Dim row(5) As String
            row(0) = dr("petty_cash_notes_uuid").ToString
            row(1) = dr("petty_cash_notes_preset_uuid").ToString
            row(2) = dr("gluuid").ToString
            row(3) = dr("petty_cash_notes_preset_name").ToString
            row(4) = dr("currencies_code").ToString
            row(5) = dr("petty_cash_notes_count").ToString
            dgwPettyCashNotes.Rows.Add(row)
        End While
        dr.Close()
        cmd.Connection.Close()
    End Sub
End Class
