''' <summary>
''' Receives stock of one item (sel_itemuuid) into the current location through
''' inventory3x_cls.receiveItem. A serial-controlled item (isSerialCtrl) takes one serial number a
''' line, and the quantity received is the number of serials.
''' </summary>
Public Class frmInventoryReceive3x

    Public sel_itemuuid As String = ""
    Public isSerialCtrl As Boolean = False

    Private Sub frmInventoryReceive3x_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Not Me.Visible Then Exit Sub
        nudQty.Value = 0
        txtCost.Text = ""
        txtDesc.Text = ""
        txtSerial.Text = ""
        lblSerial.Visible = isSerialCtrl
        txtSerial.Visible = isSerialCtrl
        nudQty.Enabled = Not isSerialCtrl
        Try
            Dim cmd As SqlClient.SqlCommand = getCmd()
            cmd.Connection.Open()
            cmd.CommandText = "select itemcode, itemdesc from inventoryitem where itemuuid = @itemuuid"
            cmd.Parameters.AddWithValue("@itemuuid", sel_itemuuid)
            Dim dr As SqlClient.SqlDataReader = cmd.ExecuteReader()
            lblItem.Text = ""
            If dr.Read() Then lblItem.Text = dr("itemcode").ToString & " " & dr("itemdesc").ToString
            dr.Close()
            cmd.Parameters.Clear()
            cmd.Connection.Close()
            txtCost.Text = inventory3x_cls.getAverageCost(sel_itemuuid, WELSALIX3x.locuuid).ToString("0.00")
        Catch ex As Exception
            Dim msg As New frmTopMsgBox
            msg.showMsg(ex.Message, True, "Ok", True, "", False, "", False, 1300, False, True)
        End Try
    End Sub

    Private Sub txtSerial_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSerial.TextChanged
        If isSerialCtrl Then
            nudQty.Value = getSerials().Count
        End If
    End Sub

    Private Function getSerials() As List(Of String)
        Dim serials As New List(Of String)
        For Each s As String In txtSerial.Lines
            If s.Trim <> "" Then serials.Add(s.Trim)
        Next
        Return serials
    End Function

    Private Sub btnReceive_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReceive.Click
        Dim msg As New frmTopMsgBox
        If nudQty.Value <= 0 Then
            msg.showMsg("Please enter the quantity received", True, "Ok", True, "", False, "", False, 1300, False, True)
            Exit Sub
        End If
        Try
            Dim recvuuid As String = ""
            Dim baluuid As String = ""
            If inventory3x_cls.receiveItem(sel_itemuuid, WELSALIX3x.locuuid, nudQty.Value, Val(txtCost.Text), txtDesc.Text, Nothing, Nothing, recvuuid, "", baluuid) Then
                If isSerialCtrl Then
                    For Each serial As String In getSerials()
                        inventory3x_cls.receiveItemSerial(sel_itemuuid, recvuuid, serial, "", "", "", "", "", "", "", baluuid)
                    Next
                End If
                msg.showMsg("Item Received", 1300)
                Me.Close()
            Else
                msg.showMsg("Receive Failed", True, "Ok", True, "", False, "", False, 1300, False, True)
            End If
        Catch ex As Exception
            msg.showMsg(ex.Message, True, "Ok", True, "", False, "", False, 1300, False, True)
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

End Class
