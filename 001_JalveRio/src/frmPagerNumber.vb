' Lets the user choose a pager number from numbered buttons built at load from global settings;
' the caller reads pagerNo after the form closes, with zero meaning none. Every number button
' keeps its number in Tag and shares one click handler that records it and closes the form.
Imports ixlavel.WelsalixOnline

Public Class frmPagerNumber
    ''' <summary>
    ''' Indexed by pager number, so slot 0 stays unused and quantities above 255 raise an error that
    ''' newAdminButton catches and shows.
    ''' </summary>
    Private adminButton(255) As Button
    Public pagerNo As Integer = 0

#Region "Form only"

    Private Sub frmServiceBy_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.TopMost = modGlobals.WELSALIXAdmin3x.varTopMost
        populateAdminBtn()
    End Sub

    Private Sub populateAdminBtn()
        If modGlobals.WELSALIXAdmin3x.varPagerEnable Then
            p_admin.Controls.Clear()
            For i = 1 To modGlobals.WELSALIXAdmin3x.varPagerQty
                newAdminButton(i)
            Next
        End If
    End Sub

    Private Sub newAdminButton(text As String)
        Try
            adminButton(text) = New Button
            With adminButton(text)
                .BackColor = Color.Transparent
                ' Size and font come from the btnAdmin template button.
                .Width = btnAdmin.Width
                .Height = btnAdmin.Height
                .Text = text
                .Tag = text
                .Font = btnAdmin.Font
                .BringToFront()
                AddHandler adminButton(text).Click, AddressOf btnAdmin_idx_Click
            End With
            p_admin.Controls.Add(adminButton(text))
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub btnAdmin_idx_Click(sender As Object, e As EventArgs)
        ' Tag holds the number as text; clicking "7" sets pagerNo to 7.
        pagerNo = sender.tag
        Me.Close()
    End Sub

    Private Sub btnConfirm_Click(sender As Object, e As EventArgs) Handles btnConfirm.Click
        If modGlobals.WELSALIXAdmin3x.varPagerCompul And pagerNo = 0 Then
            clsTopMostMessageBox.Show("", "Please select a pager number.", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            Me.Close()
        End If
    End Sub

    Private Sub btnSetEmpty_Click(sender As Object, e As EventArgs) Handles btnSetEmpty.Click
        ' With pagers compulsory, zeroing first means this path always shows the prompt and keeps
        ' the form open.
        pagerNo = 0
        If modGlobals.WELSALIXAdmin3x.varPagerCompul And pagerNo = 0 Then
            clsTopMostMessageBox.Show("", "Please select a pager number.", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            Me.Close()
        End If
    End Sub

#End Region

End Class
