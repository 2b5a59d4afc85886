' Handles the POS screen actions that find, load, copy or reopen a receipt, and the action that
' picks a table from the layout form. Most paths end by passing a posuuid to populatePOS. The copy
' and reopen paths then call renewGVuuidafterCopy, clear frmPOS25x.posReceipt.posuuid and
' paidHist, reset the status button and show the next running receipt number, so the loaded items
' appear under a new receipt. Shared state passes through frmPOS25x (posReceipt,
' rcpPayment.tableNo, POStbl), getPOSfrm controls and the public fields of frmLayout3x, which are
' read after that form closes.
Imports System.Net.Sockets
Imports System.Data.SqlClient
Imports System.Drawing.Drawing2D
Imports System.Text.RegularExpressions

Partial Public Class clsPOS
    ''' <summary>
    ''' The tag is read before clear(False) and written back after it, so the search text survives
    ''' the reset of the screen.
    ''' </summary>
    Public Sub pos_btnSearchReceiptByTagClick()
        Dim transnoTag As String = getPOSfrm.txtTag.Text
        If transnoTag = "" Then Return
        Me.clear(False)
        getPOSfrm.txtTag.Text = transnoTag
        frmPOS25x.posReceipt.receiptno = ""
        If getPOSfrm.txtTag.Text <> "" Then
            frmPOS25x.posReceipt.receiptno = getPOSfrm.txtTag.Text
            Dim posuuid As String = ""
            ' posuuid was just set to "", so this lookup always runs.
            If posuuid = "" Then
                Dim tbl As New DataTable
                Dim sql As String = ""
                ' Returns one row per distinct receipt whose attachment text contains the tag,
                ' because it is wrapped in % on both sides ("A1" also matches "XA12"). Attachments
                ' with offline = 3 are skipped, while blank or null offline values are kept. The
                ' companyid filter in WHERE also drops attachments that have no matching pos row.
                sql = "Select pos.posuuid, count(pos.posuuid) as pos_c from pos_attach left join pos on pos.posuuid=pos_attach.posuuid where pos_attach.attach_dtl like @tag and pos.companyid=" & WELSALIX3x.companyid & " and (pos_attach.offline !=3 or pos_attach.offline='' or pos_attach.offline is null) group by pos.posuuid;"
                Dim adp1 = getAdp(sql)
                adp1.SelectCommand.Parameters.AddWithValue("@tag", "%" & frmPOS25x.posReceipt.receiptno & "%")
                adp1.Fill(tbl)
                If tbl.Rows.Count > 0 Then
                    ' Two or more distinct receipts matched, so the user picks one in a modal list
                    ' and the chosen posuuid is read back once the list closes.
                    If tbl.Rows.Count > 1 Then
                        'popup list to let users choose 1
                        frmMatchedReceipts3x.transnoTagQ = frmPOS25x.posReceipt.receiptno
                        frmMatchedReceipts3x.Location = New Point(getPOSfrm.Location.X, 200)
                        Try
                            ' A failure to set the splitter width is ignored, so the dialog still
                            ' opens.
                            frmMatchedReceipts3x.SplitContainer1.SplitterDistance = 440
                        Catch ex As Exception
                        End Try
                        frmMatchedReceipts3x.ShowDialog()
                        posuuid = frmMatchedReceipts3x.selectedposuuid
                    Else
                        posuuid = tbl(0).Item("posuuid").ToString
                    End If
                End If
            End If

            ' No receipt was found or chosen: a message closes itself after 1300 ms, and the
            ' receipt number box goes back to the prefix plus the running number.
            If posuuid = "" Then
                Dim frmMsg = New frmTopMsgBox
                frmMsg.Label1.Text = "The receipt not exist"
                frmMsg.Label1.Visible = True
                frmMsg.Timer_autooff.Interval = 1300
                frmMsg.Timer_autooff.Enabled = True
                frmMsg.Show()

                getPOSfrm.txtReceiptNo.Text = WELSALIXAdmin3x.varPrefix & runningReceiptNo
            Else
                ' Switches to the item tab before the found receipt is loaded.
                getPOSfrm.tabLeft.SelectedPage = frmPOS25x.tItem
                populatePOS(posuuid, False, "", False)
            End If
        End If
    End Sub
    Public Sub pos_btnReceiptLayoutClick()
        ' -1 marks "no table chosen", so pos_btnReceiptLayoutClick2 exits unless the layout form
        ' sets a table.
        frmLayout3x.selectedidx = -1
        frmLayout3x.selectMode = True
        frmLayout3x.Location = New Point(getPOSfrm.Location.X + 50, 100)

        ' In keep-open mode the layout form is modeless: any open instance is brought forward
        ' instead of opening a second one, and pos_btnReceiptLayoutClick2 is not called from here.
        If WELSALIXAdmin3x.varKeepLayoutOpen Then
            For Each f As Form In Application.OpenForms
                If TypeOf f Is frmLayout3x Then
                    f.Activate()
                    Exit Sub
                End If
            Next

            frmLayout3x.Show()
        Else
            ' In modal mode the chosen table is applied as soon as the layout form closes.
            frmLayout3x.ShowDialog()
            pos_btnReceiptLayoutClick2()
        End If
    End Sub
    Public Sub pos_btnReceiptLayoutClick2()
        Dim posidx As String
        Try
            If frmLayout3x.selectedidx = -1 Then Exit Sub
            ' The flag stays True unless the receipt loaded below ends up as the current posuuid.
            populatingPOSFromLayout = True
            frmPOS25x.rcpPayment.tableNo = frmLayout3x.selectedidx
            getPOSfrm.txtTableName.SelectedValue = frmLayout3x.selectedidx
            frmPOS25x.tsLblTable.Text = getPOSfrm.txtTableName.Text

            ' A customer passed from the layout form is applied once and then cleared, so it is
            ' not applied again on the next table pick.
            If frmLayout3x.customeruuid <> "" Then
                frmPOS25x.leContacts.EditValue = frmLayout3x.customeruuid
                frmLayout3x.customeruuid = ""
            End If

            If frmPOS25x.rcpPayment.tableNo > 0 Then
                posidx = runningReceipt3x.findReceiptByTable_notpaid(frmPOS25x.rcpPayment.tableNo, "", "")
                If posidx <> "" Then
                    getPOSfrm.txtReceiptNo.Text = runningReceipt3x.getReceiptNo(posidx)
                    ' If the grid already holds items, the user decides. Yes replaces them with
                    ' the table's unpaid receipt. No keeps the items and sets tableNo to 0 and
                    ' clears the table name, so the items are not linked to that table.
                    If frmPOS25x.gvPOS.RowCount > 0 Then
                        Dim confirm As MsgBoxResult = MsgBox("There's an unpaid receipt attached to this table, overwrite the current item list?", vbYesNo, "Confirmation")
                        If confirm = MsgBoxResult.Yes Then
                            populatePOS(posidx, False, "", False)
                        Else
                            frmPOS25x.rcpPayment.tableNo = 0
                            getPOSfrm.txtTableName.Text = ""
                            frmPOS25x.tsLblTable.Text = ""
                        End If
                    Else
                        populatePOS(posidx, False, "", False)
                    End If
                    If frmPOS25x.posReceipt.posuuid = posidx Then populatingPOSFromLayout = False
                End If

                ' The table has no unpaid receipt, so the appointment text and uuid from the
                ' layout form are carried over.
                If posidx = "" Then
                    getPOSfrm.txtAppt.Text = frmLayout3x.eventbody
                    getPOSfrm.txtAppt.Tag = frmLayout3x.eventuuid

                    ' Auto-clear only runs when the option is on, a saved receipt is loaded and no
                    ' contact is set. Because this uses And, not AndAlso, every operand is
                    ' evaluated.
                    If WELSALIXAdmin3x.varAutoClearOrderChangeTable And frmPOS25x.posReceipt.posuuid <> "" And getPOSfrm.leContacts.Text = "" Then
                        Me.pos_btnClearClick(False, True)
                    End If
                End If
            End If

        Catch ex As Exception

        End Try
    End Sub
    Public Sub pos_numTableNoKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If e.KeyChar = Chr(13) And frmPOS25x.rcpPayment.tableNo > 0 Then
            Dim tableno As Integer = frmPOS25x.rcpPayment.tableNo 'preserve it because findReceiptByTable_notpaid may change the value of tableno as variable is passed by reference 
            ' Runs only on Enter with a table number above 0. The receipt found for the table is
            ' loaded without asking.
            Dim posidx As String = runningReceipt3x.findReceiptByTable_notpaid(frmPOS25x.rcpPayment.tableNo, "", "")
            Dim receiptno As String = runningReceipt3x.getReceiptNo(posidx)
            getPOSfrm.txtReceiptNo.Text = receiptno
            populatePOS(posidx, False, "", False)
            frmPOS25x.rcpPayment.tableNo = tableno 'restoring
        End If
    End Sub
    Public Sub pos_numTableNoLeave()
        If frmPOS25x.rcpPayment.tableNo > 0 Then
            Dim tableno As Integer = frmPOS25x.rcpPayment.tableNo 'preserve it because findReceiptByTable_notpaid may change the value of tableno as variable is passed by reference 
            Dim posidx As String = runningReceipt3x.findReceiptByTable_notpaid(frmPOS25x.rcpPayment.tableNo, "", "")
            Dim receiptno As String = runningReceipt3x.getReceiptNo(posidx)
            getPOSfrm.txtReceiptNo.Text = receiptno
            If posidx <> "" Then
                ' Unlike the Enter key path, leaving the field asks before loading. Cancel returns
                ' before the table number is restored below.
                Dim confirm As MsgBoxResult = MsgBox("There is a receipt on this table that is not paid, do you want to load it?", vbOKCancel + vbInformation, "Update")
                If confirm = MsgBoxResult.Cancel Then Exit Sub
                populatePOS(posidx, False, "", False)
            End If
            frmPOS25x.rcpPayment.tableNo = tableno 'restoring
        End If
    End Sub
    Public Sub pos_btnItemTotalCalcClick()
        Dim ttl As String
        ttl = getPOSfrm.tsLblItemTtl.Text
        ' Val reads the number after the label prefix, so "Item Ttl: 12.50" gives 12.5 and opens
        ' the dialog, while text with no number gives 0 and shows the message.
        If Val(ttl.Replace("Item Ttl: ", "")) > 0 Then
            frmItemPay3x.Location = New Point(getPOSfrm.Location.X, 20)
            frmItemPay3x.ShowDialog()
            ' The last receipt is reloaded only if the item payment did not settle it.
            If runningReceipt3x.isPaid(getPOSfrm.lastPOSuuid) = False Then
                populatePOS(getPOSfrm.lastPOSuuid, False, "", False)
            End If
        Else
            MsgBox("No item selected")
        End If
    End Sub
    Public Sub pos_btnReopenClick()
        'Set Parent Receipt to Void
        If frmPOS25x.posReceipt.posuuid <> "" Then
            ' The current receipt is voided first, and the screen changes only if the void
            ' succeeds.
            Dim success As Boolean = runningReceipt3x.voidReceipt(frmPOS25x.posReceipt.posuuid)
            If success = True Then
                frmPOS25x.tsLblEdit.Visible = False
                'Populate Gridview
                populatePOS(frmPOS25x.posReceipt.posuuid, True, "", False)

                'Reset Receipt Parent, Destination
                renewGVuuidafterCopy()
                frmPOS25x.posReceipt.posuuid = ""
                frmPOS25x.posReceipt.paidHist = 0
                getPOSfrm.tsLblEdit.Visible = False
                getPOSfrm.btnPosStatus.Tag = "None"
                getPOSfrm.btnPosStatus.Text = "Status"
                getPOSfrm.btnPosStatus.Image = Nothing
                getPOSfrm.txtReceiptNo.Text = WELSALIXAdmin3x.varPrefix & runningReceiptNo

                MsgBox("All items/payment void and copied.")

                ' With no saved receipt loaded, void and reopen are turned off before checkBtn
                ' updates the other buttons.
                getPOSfrm.btnVoid.Enabled = False
                getPOSfrm.btnReopen.Enabled = False
                frmPOS25x.checkBtn()
            End If
        Else
            ixlavel.WelsalixOnline.clsTopMostMessageBox.Show("", "No receipt to void.", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub
    Public Sub renewGVuuidafterCopy()
        ' Gives each item row in POStbl a new GUID posdetailuuid, so rows copied from a loaded
        ' receipt no longer share keys with that receipt.
        For a As Integer = 0 To frmPOS25x.POStbl.Rows.Count - 1
            Dim pkey1 As String = System.Guid.NewGuid.ToString
            frmPOS25x.POStbl(a).Item("posdetailuuid") = pkey1
            For a1 As Integer = 0 To frmPOS25x.POStblSet.Rows.Count - 1
                If frmPOS25x.POStblSet(a1).Item("parent_dtluuid") = pkey1 Then
                    frmPOS25x.POStblSet(a1).Item("posdetailuuid") = System.Guid.NewGuid.ToString
                End If
            Next
        Next
        ' Collapsing and then expanding each valid master row reopens its detail view after the
        ' key change.
        For i = 0 To frmPOS25x.gvPOS.RowCount - 1
            If frmPOS25x.gvPOS.IsValidRowHandle(i) Then
                frmPOS25x.gvPOS.CollapseMasterRow(i)
                frmPOS25x.gvPOS.ExpandMasterRow(i)
            End If
        Next
    End Sub
    Public Sub pos_btnCopyClick(suppressMsgBox As Boolean, posuuid As String, Optional dummy As Boolean = False)
        ' An expired account blocks copying before anything is loaded.
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        ' A posuuid passed in takes priority; otherwise the receipt already on screen is copied.
        ' Only this branch passes dummy on to populatePOS.
        If posuuid <> "" Then
            populatePOS(posuuid, True, "", dummy)

            renewGVuuidafterCopy()
            frmPOS25x.posReceipt.posuuid = ""
            frmPOS25x.posReceipt.paidHist = 0
            getPOSfrm.tsLblEdit.Visible = False
            getPOSfrm.btnPosStatus.Tag = "None"
            getPOSfrm.btnPosStatus.Text = "Status"
            getPOSfrm.btnPosStatus.Image = Nothing
            getPOSfrm.txtReceiptNo.Text = WELSALIXAdmin3x.varPrefix & runningReceiptNo

            '2017-10-03
            If WELSALIXAdmin3x.varReceiptStatusOCC <> "" Then
                ' The new receipt gets the status that follows the first empty entry in the list,
                ' wrapping to the start. For "Dine in,,Take away", the empty entry is at index 1,
                ' so index 2 "Take away" is used. For "A,B," the empty entry is last, so it wraps
                ' to "A". With no empty entry, IndexOf gives -1 and index 0 is used.
                Dim arrStatus = WELSALIXAdmin3x.varReceiptStatusOCC.Split(",")
                Dim idx As String = Array.IndexOf(arrStatus, "")
                If idx + 1 < arrStatus.Count Then
                    idx += 1
                Else
                    idx = 0
                End If
                pos_cls.setPOPStatusDisplay(arrStatus(idx))
            End If
            '2017 end
            If suppressMsgBox = False Then
                Dim frmMsg = New frmTopMsgBox
                frmMsg.Label1.Text = "All items/payment copied."
                frmMsg.Label1.Visible = True
                frmMsg.Timer_autooff.Interval = 1300
                frmMsg.Timer_autooff.Enabled = True
                frmMsg.Show()
            End If

            frmPOS25x.checkBtn()

        ElseIf frmPOS25x.posReceipt.posuuid <> "" Then
            ' Same steps as above, using the receipt currently on screen as the source.
            populatePOS(frmPOS25x.posReceipt.posuuid, True, "", False)
            renewGVuuidafterCopy()
            frmPOS25x.posReceipt.posuuid = ""
            frmPOS25x.posReceipt.paidHist = 0
            getPOSfrm.tsLblEdit.Visible = False
            getPOSfrm.btnPosStatus.Tag = "None"
            getPOSfrm.btnPosStatus.Text = "Status"
            getPOSfrm.btnPosStatus.Image = Nothing
            getPOSfrm.txtReceiptNo.Text = WELSALIXAdmin3x.varPrefix & runningReceiptNo

            '2017-10-03
            If WELSALIXAdmin3x.varReceiptStatusOCC <> "" Then
                Dim arrStatus = WELSALIXAdmin3x.varReceiptStatusOCC.Split(",")
                ' Same status choice as in the first branch, for example "Dine in,,Take away"
                ' gives "Take away".
                Dim idx As String = Array.IndexOf(arrStatus, "")
                If idx + 1 < arrStatus.Count Then
                    idx += 1
                Else
                    idx = 0
                End If
                pos_cls.setPOPStatusDisplay(arrStatus(idx))
            End If
            '2017 end

            If suppressMsgBox = False Then
                Dim frmMsg = New frmTopMsgBox
                frmMsg.Label1.Text = "All items/payment copied."
                frmMsg.Label1.Visible = True
                frmMsg.Timer_autooff.Interval = 1300
                frmMsg.Timer_autooff.Enabled = True
                frmMsg.Show()
            End If

            frmPOS25x.checkBtn()

        End If
    End Sub
    Public Sub pos_btnUpdateAttachClick()
        ' Saves the tag and attachment grid for the current receipt, then reloads the receipt so
        ' the screen shows what was stored.
        saveAttach(frmPOS25x.posReceipt.posuuid, getPOSfrm.txtTag, getPOSfrm.dgwAttach)
        MsgBox("Attachments Saved")
        populatePOS(frmPOS25x.posReceipt.posuuid, True, "", False)
    End Sub
    Private Sub refreshStatus()
        ' A missing Tag becomes "None" so the string comparisons below have a value. A Tag not
        ' listed below leaves the button text as it is.
        If getPOSfrm.btnPosStatus.Tag Is Nothing Then getPOSfrm.btnPosStatus.Tag = "None"
        If getPOSfrm.btnPosStatus.Tag = "None" Then
            getPOSfrm.btnPosStatus.Text = "Status"
        ElseIf getPOSfrm.btnPosStatus.Tag = "" Then
            getPOSfrm.btnPosStatus.Text = "Status"
        ElseIf getPOSfrm.btnPosStatus.Tag = "Dine in" Then
            getPOSfrm.btnPosStatus.Text = "Dine in"
        ElseIf getPOSfrm.btnPosStatus.Tag = "Take away" Then
            getPOSfrm.btnPosStatus.Text = "Take away"
        End If
    End Sub
End Class
