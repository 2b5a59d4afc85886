' Lets the user search active inventory items whose manufacturer code starts with the typed text,
' and pick one. Clicking a row stores that item's uuid in selectedItemuuid and closes the form, so
' the caller reads the field afterwards, where "" means nothing was picked. Setting mfgcode before
' the form loads makes the search run as soon as it opens.
Imports System.Data.SqlClient

Public Class frmMatchedMfgCode
    Public mfgcode As String = ""
    Public selectedItemuuid As String = ""

    Private Sub frmMatchedMfgCode_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        ' Cleared on load so that a reused instance does not return an earlier pick.
        selectedItemuuid = ""
        populateLayout()
    End Sub

    ''' <summary>
    ''' Columns and rows are rebuilt on every call, so each search replaces the previous grid.
    ''' </summary>
    Private Sub populateLayout()
        dgwMatchedMfgCode.Columns.Clear()
        dgwMatchedMfgCode.Rows.Clear()

        dgwMatchedMfgCode.Columns.Add("itemcode", "itemcode")
        dgwMatchedMfgCode.Columns(0).Width = 450

        dgwMatchedMfgCode.Columns.Add("MFGCode", "MFGCode")
        dgwMatchedMfgCode.Columns(1).Width = 180

        dgwMatchedMfgCode.Columns.Add("itemuuid", "itemuuid")
        dgwMatchedMfgCode.Columns(2).Width = 80
        ' The hidden itemuuid column is what CellClick returns to the caller.
        dgwMatchedMfgCode.Columns(2).Visible = False


        ' An empty code leaves the grid empty and runs no query.
        If mfgcode = "" Then Exit Sub

        Dim s_cmd As SqlCommand = getCmd()
        s_cmd.Connection.Open()
        ' Matches by prefix: "AB" becomes "AB%", which finds "AB12" but not "XAB". Any % or _ the
        ' user types also act as wildcards, and a null status counts as active.
        s_cmd.CommandText = "Select i.mfgcode, i.itemuuid, i.itemcode, i.companyid" &
            " From inventoryitem i" &
            " where i.companyid=@companyid" &
            " and i.mfgcode like @mfgcode" &
            " and (i.status <> 'Inactive' or i.status is null)"
        s_cmd.Parameters.Clear()
        ' A Nothing companyid is replaced by "", which only matches rows whose companyid is empty.
        s_cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        s_cmd.Parameters.AddWithValue("@mfgcode", mfgcode & "%")
        Dim item_dr As SqlDataReader = s_cmd.ExecuteReader
        Dim tmparr() As String


        While item_dr.Read()
            tmparr = {
                item_dr("itemcode").ToString,
                item_dr("mfgcode").ToString,
                item_dr("itemuuid").ToString
            }
            dgwMatchedMfgCode.Rows.Add(tmparr)
        End While
        item_dr.Close()

        s_cmd.Connection.Close()

    End Sub

    Private Sub dgwMatchedMfgCode_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgwMatchedMfgCode.CellClick
        If dgwMatchedMfgCode.CurrentRow Is Nothing Then Exit Sub

        ' A click on any cell picks its row through the hidden uuid column.
        selectedItemuuid = dgwMatchedMfgCode.Item("itemuuid", dgwMatchedMfgCode.CurrentRow.Index).Value.ToString

        Me.Close()
    End Sub

    Private Sub txtMfgCode_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtMfgCode.KeyPress
        ' Enter (character 13) runs the same search as the button.
        If e.KeyChar = Chr(13) Then
            Me.btnSearch.PerformClick()
        End If
    End Sub

    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click
        mfgcode = txtMfgCode.Text
        populateLayout()
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub frmMatchedMfgCode_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        txtMfgCode.Focus()
    End Sub
End Class
