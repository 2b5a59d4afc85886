' Adds run-time UI building and button-state logic to the point-of-sale form. The status and
' petty-cash routines only change captions and Enabled flags, and the petty-cash routine reaches
' into two other forms as well as this one. The panel builders create WinForms and DevExpress
' controls in code and dock them into existing containers. Each receipt panel builder first
' searches its host, nested children included, for a panel with a fixed Name and builds only when
' none is found, so a repeated call adds no duplicate panel. The item builder guards its two top
' strips the same way but empties and refills the category area genPanel on every call.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Base
Imports System
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports System.Math
Partial Public Class frmPOS4
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Turns the button's Tag into its caption. A Nothing Tag is first set to "None", so Tag is
    ''' never Nothing after this runs. "None" and an empty string both show "Status", and "Dine in"
    ''' and "Take away" are shown as they are. Any other Tag value leaves the current Text
    ''' unchanged.
    ''' </summary>
    Private Sub refreshStatus()
        If btnStatus.Tag Is Nothing Then
            btnStatus.Tag = "None"
        End If
        If btnStatus.Tag = "None" Then
            btnStatus.Text = "Status"
        ElseIf btnStatus.Tag = "" Then
            btnStatus.Text = "Status"
        ElseIf btnStatus.Tag = "Dine in" Then
            btnStatus.Text = "Dine in"
        ElseIf btnStatus.Tag = "Take away" Then
            btnStatus.Text = "Take away"
        End If
    End Sub
    ''' <summary>
    ''' Blocks or unblocks the payment buttons on frmTransInfo3x and frmPOS25x. Nothing happens
    ''' unless all three WELSALIXAdmin3x settings hold: the limit feature is on, the limit is above
    ''' zero, and blocking is on. The total must be strictly greater than the limit to block, so
    ''' with a limit of 500 a total of 500 keeps the buttons usable and 500.01 disables them.
    ''' </summary>
    Public Sub checkPettyCashOverLimitBlockTransaction()
        If WELSALIXAdmin3x.varPettyCashLimitEnable = True And WELSALIXAdmin3x.varPettyCashLimit > 0 And WELSALIXAdmin3x.varPettyCashBlockLimitReach = True Then
            ' The total is fetched again on every call rather than cached, so each check reflects
            ' the current petty-cash figure; the two empty strings are passed through as given.
            Dim total As Double = pettycash3x_dll.getTotalPettyCash("", "")
            If (total > WELSALIXAdmin3x.varPettyCashLimit) Then
                frmTransInfo3x.btnOrder.Enabled = False
                frmPOS25x.btnFront_Order.Enabled = False
                frmTransInfo3x.btnOther.Enabled = False
                frmPOS25x.btnFront_Other.Enabled = False
                frmTransInfo3x.btnExact.Enabled = False
                frmPOS25x.btnFront_Exact.Enabled = False
                frmTransInfo3x.btnCash.Enabled = False
                frmPOS25x.btnFront_Cash.Enabled = False
            Else
                ' Re-enabling happens per button group and only where its WELSALIXAdmin3x flag is
                ' True. A group whose flag is False keeps whatever Enabled state it already had.
                If WELSALIXAdmin3x.varButtonOrder Then
                    frmTransInfo3x.btnOrder.Enabled = True
                    frmPOS25x.btnFront_Order.Enabled = True
                End If
                If WELSALIXAdmin3x.varButtonOther Then
                    frmTransInfo3x.btnOther.Enabled = True
                    frmPOS25x.btnFront_Other.Enabled = True
                End If
                ' The single varButtonCash flag governs both the Exact and the Cash buttons on
                ' both forms.
                If WELSALIXAdmin3x.varButtonCash Then
                    frmTransInfo3x.btnExact.Enabled = True
                    frmPOS25x.btnFront_Exact.Enabled = True
                    frmTransInfo3x.btnCash.Enabled = True
                    frmPOS25x.btnFront_Cash.Enabled = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fills ThirdSplit.Panel2 from top to bottom: a 32-pixel strip holding a Set button, a
    ''' 32-pixel strip holding the item lookup editor and an Add button, and genPanel below them for
    ''' category buttons. The two strips are created only when no control with their Name exists
    ''' yet, while genPanel is rebuilt on every call.
    ''' </summary>
    Private Sub paneltemButtons()
        Dim f9 As New Font("Microsoft Sans Serif", 12, FontStyle.Regular)
        Dim setBtn As Button
        ' A new Set button and Click handler are created on every call, but the button is placed
        ' only when pOperation is missing. On later calls it never reaches the form.
        setBtn = New Button
        With setBtn
            .Name = "btnSet"
            .Text = "Set"
            .Width = 100
            .Height = 30
            AddHandler .Click, AddressOf set_Click
        End With
        ' Passing True to Find searches all nested children, so a pOperation anywhere under Panel2
        ' counts as already present.
        If ThirdSplit.Panel2.Controls.Find("pOperation", True).Length <= 0 Then
            Dim p00 As New Panel
            With p00
                .Name = "pOperation"
                .Height = 32
                .Dock = DockStyle.Top
                .Controls.Add(setBtn)
            End With

            ThirdSplit.Panel2.Controls.Add(p00)
        End If

        ' genPanel is a form-level panel that is added to Panel2 only once. Docking it to the
        ' bottom keeps it below the two strips docked to the top.
        If ThirdSplit.Panel2.Controls.Find("genPanel", True).Length <= 0 Then
            With ThirdSplit
                .Name = "ThirdSplit"
                .Dock = DockStyle.Fill
                genPanel.Dock = DockStyle.Bottom
                .Panel2.Controls.Add(genPanel)
            End With
        End If
        Dim btnadd As New Button
        With btnadd
            .Name = "btnAddItem_item"
            .Width = 80
            .Text = "Add"
            .Dock = DockStyle.Right
        End With
        ' A fresh GridView serves as the popup view of the lookup editor. Both the editor and this
        ' view are handed to populateItemCombo, along with an empty first argument.
        Dim gvItemName3 As New GridView
        With gvItemName3
            .Name = "gvItemName_suggest_item"
        End With

        Dim gLueItem As New GridLookUpEdit
        With gLueItem
            .Name = "glueItemName_suggest_item"
            .Font = f9
            .Dock = DockStyle.Fill
            .Properties.ImmediatePopup = True 'show initial suggestion
            ' The popup is at least 700 pixels wide; the height of 0 sets no minimum height.
            .Properties.PopupFormMinSize = New System.Drawing.Size(700, 0)
            .Properties.View = gvItemName3
        End With
        populateItemCombo("", gLueItem, gvItemName3)

        ' The GotFocus handler is attached to the editor created in this call. When pItem already
        ' exists, that editor is not added to any panel, so the handler only affects the editor
        ' placed on the first build.
        AddHandler gLueItem.GotFocus, AddressOf gLueItem_focus
        If ThirdSplit.Panel2.Controls.Find("pItem", True).Length <= 0 Then
            Dim pItem2 As New Panel
            With pItem2
                .Name = "pItem"
                .Padding = New Padding(3, 3, 3, 3)
                .Controls.Add(gLueItem)
                .Controls.Add(btnadd)
                .Height = 32
                .Dock = DockStyle.Top
            End With
            ThirdSplit.Panel2.Controls.Add(pItem2)
        End If

        ' Clearing first removes the previous call's category buttons, so repopulating does not
        ' stack them. The height leaves 64 pixels for the two 32-pixel strips above it; for
        ' example, a Panel2 that is 500 pixels tall gives genPanel 436 pixels.
        genPanel.Controls.Clear()
        genPanel.Height = ThirdSplit.Panel2.Height - 64
        ' genPanel.Parent is the container genPanel currently sits in, which is Panel2 once the
        ' block above has added it.
        buildBreadCrumb("", genPanel.Parent)
        populateCategoryButton(populatingCategory, genPanel)
    End Sub

    ''' <summary>
    ''' Adds the yellow appointment strip to panelReceiptProp only once, keyed on the Name
    ''' "pAppoint". Each control is positioned from the one before it: the label at (20,20) with
    ''' width 100 puts the text box at x=120.
    ''' </summary>
    Private Sub panelAppointment()
        If panelReceiptProp.Controls.Find("pAppoint", True).Length <= 0 Then
            Dim lblappt As New Label
            With lblappt
                .Name = "lblappt"
                .Width = 100
                .Text = "Appointment"
                .Location = New Point(20, 20)
            End With
            Dim txtAppt As New TextBox
            With txtAppt
                .Name = "txtAppt"
                .Width = 200
                .Location = New Point(lblappt.Location.X + lblappt.Width, lblappt.Location.Y)
            End With
            Dim btnOpenAppointment As New Button
            With btnOpenAppointment
                .Name = "btnOpenAppointment"
                .Text = "Open"
                .Width = 80
                .Height = 30
                ' Open sits directly under the text box at the same x, because its Y adds the text
                ' box's own Height.
                .Location = New Point(txtAppt.Location.X, txtAppt.Location.Y + txtAppt.Height)
                AddHandler .Click, AddressOf btnOpenAppointment_Click
            End With

            Dim btnAppointment As New Button
            With btnAppointment
                .Name = "btnAppointment"
                .Text = "Search"
                .Width = 80
                .Height = 30
                ' Search sits to the right of Open at x=200 (120 plus 80) on the same row, so a
                ' change to either width shifts it.
                .Location = New Point(btnOpenAppointment.Location.X + btnOpenAppointment.Width, btnOpenAppointment.Location.Y)
                AddHandler .Click, AddressOf btnAppointment_Click
            End With
            Dim pAppoint As New Panel
            With pAppoint
                .Name = "pAppoint"
                .Height = 100
                .BackColor = Color.LightYellow
                .Dock = DockStyle.Top
                .Visible = True

                .Controls.Add(lblappt)
                .Controls.Add(txtAppt)
                .Controls.Add(btnOpenAppointment)
                .Controls.Add(btnAppointment)
            End With

            panelReceiptProp.Controls.Add(pAppoint)
        End If
    End Sub


    ''' <summary>
    ''' Adds the pickup panel once, keyed on the Name "pDate". It has three rows: pickup, pickup
    ''' done and Alert1. Each row's Y is the previous label's Y plus that label's Height plus 5
    ''' pixels. The pickers show day, month, year and a 24-hour time to the second, while the alert
    ''' picker shows the date only.
    ''' </summary>
    Private Sub panelDate()
        If panelReceiptProp.Controls.Find("pDate", True).Length <= 0 Then
            Dim lbl_schdpickupdate As New Label
            With lbl_schdpickupdate
                .Name = "lbl_schdpickupdate"
                .Width = 100
                .Text = "Pickup"
                .Location = New Point(20, 20)
            End With

            Dim schd_pickupdate As New DateTimePicker
            With schd_pickupdate
                .Name = "schd_pickupdate"
                .Width = 200
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = "dd/MM/yyyy HH:mm:ss"
                .Location = New Point(lbl_schdpickupdate.Location.X + lbl_schdpickupdate.Width, lbl_schdpickupdate.Location.Y)
            End With

            Dim lbl_schdpickupdate_done As New Label
            With lbl_schdpickupdate_done
                .Name = "lbl_schdpickupdate_done"
                .Text = "Pickup done"
                .Location = New Point(lbl_schdpickupdate.Location.X, lbl_schdpickupdate.Location.Y + lbl_schdpickupdate.Height + 5)
            End With
            Dim chk_pickupdone As New CheckBox
            With chk_pickupdone
                .Name = "chk_pickupdone"
                .Width = 30
                .Text = ""
                .Location = New Point(lbl_schdpickupdate_done.Location.X + lbl_schdpickupdate_done.Width, lbl_schdpickupdate_done.Location.Y)
            End With
            Dim schd_pickupdate_done As New DateTimePicker
            With schd_pickupdate_done
                .Name = "schd_pickupdate_done"
                .Width = 170
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = "dd/MM/yyyy HH:mm:ss"
                ' This picker's x is the label's X, plus the label's Width, plus the checkbox's
                ' 30-pixel width, so it starts immediately after the checkbox. Changing the
                ' checkbox width without changing this sum would make the two overlap.
                .Location = New Point(lbl_schdpickupdate_done.Location.X + lbl_schdpickupdate_done.Width + chk_pickupdone.Width, lbl_schdpickupdate_done.Location.Y)
            End With

            Dim dtpAlert1 As New DateTimePicker
            Dim lblAlert1 As New Label
            With lblAlert1
                .Name = "lblAlert1"
                .Text = "Alert1"
                .Width = 100
                .Location = New Point(lbl_schdpickupdate_done.Location.X, lbl_schdpickupdate_done.Location.Y + lbl_schdpickupdate_done.Height + 5)

            End With
            With dtpAlert1
                .Name = "dtpAlert1"
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = "dd/MM/yyyy"
                .Location = New Point(lblAlert1.Location.X + lblAlert1.Width, lblAlert1.Location.Y)
            End With

            Dim pDate As New Panel
            With pDate
                .Name = "pDate"
                ' A height of 120 fits the three rows starting at y=20; adding a row needs more
                ' height.
                .Height = 120
                .BackColor = Color.LightGray
                .Dock = DockStyle.Top
                .Visible = True

                .Controls.Add(lbl_schdpickupdate)
                .Controls.Add(schd_pickupdate)
                .Controls.Add(lbl_schdpickupdate_done)
                .Controls.Add(chk_pickupdone)
                .Controls.Add(schd_pickupdate_done)
                .Controls.Add(dtpAlert1)
                .Controls.Add(lblAlert1)

            End With

            panelReceiptProp.Controls.Add(pDate)
        End If
    End Sub


    ''' <summary>
    ''' Adds the warranty panel once, keyed on the Name "pWarranty". It uses the same chained layout
    ''' as the pickup panel, with four rows: warranty, service, service done with its checkbox, and
    ''' Alert2. Its height of 150 gives room for the extra row.
    ''' </summary>
    Private Sub panelWarranty()
        If panelReceiptProp.Controls.Find("pWarranty", True).Length <= 0 Then
            Dim lbl_schdwarranty As New Label
            With lbl_schdwarranty
                .Name = "lbl_schdwarranty"
                .Width = 100
                .Text = "Waranty"
                .Location = New Point(20, 20)
            End With

            Dim schd_warrantydate As New DateTimePicker
            With schd_warrantydate
                .Name = "schd_warrantydate"
                .Width = 200
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = "dd/MM/yyyy HH:mm:ss"
                .Location = New Point(lbl_schdwarranty.Location.X + lbl_schdwarranty.Width, lbl_schdwarranty.Location.Y)
            End With
            Dim lbl_schdservicedate As New Label
            With lbl_schdservicedate
                .Name = "lbl_schdservicedate"
                .Width = 100
                .Text = "Service"
                .Location = New Point(lbl_schdwarranty.Location.X, lbl_schdwarranty.Location.Y + lbl_schdwarranty.Height + 5)
            End With
            Dim schd_servicedate As New DateTimePicker
            With schd_servicedate
                .Name = "schd_servicedate"
                .Width = 200
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = "dd/MM/yyyy HH:mm:ss"
                .Location = New Point(lbl_schdservicedate.Location.X + lbl_schdservicedate.Width, lbl_schdservicedate.Location.Y)
            End With
            Dim lbl_schdservicedate_done As New Label
            With lbl_schdservicedate_done
                .Name = "lbl_schdservicedate_done"
                .Width = 100
                .Text = "Service Done"
                .Location = New Point(lbl_schdservicedate.Location.X, lbl_schdservicedate.Location.Y + lbl_schdservicedate.Height + 5)
            End With

            Dim chk_service_done As New CheckBox
            With chk_service_done
                .Name = "chk_service_done"
                .Width = 30
                .Text = ""
                .Location = New Point(lbl_schdservicedate_done.Location.X + lbl_schdservicedate_done.Width, lbl_schdservicedate_done.Location.Y)
            End With
            Dim schd_servicedate_done As New DateTimePicker
            With schd_servicedate_done
                .Name = "schd_servicedate_done"
                .Width = 170
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = "dd/MM/yyyy HH:mm:ss"
                ' The service-done picker follows its checkbox the same way, at the label's X plus
                ' its Width plus 30.
                .Location = New Point(lbl_schdservicedate_done.Location.X + lbl_schdservicedate_done.Width + chk_service_done.Width, lbl_schdservicedate_done.Location.Y)
            End With

            Dim dtpAlert2 As New DateTimePicker
            Dim lblAlert2 As New Label
            With lblAlert2
                .Name = "lblAlert2"
                .Text = "Alert2"
                .Width = 100
                .Location = New Point(lbl_schdservicedate_done.Location.X, lbl_schdservicedate_done.Location.Y + lbl_schdservicedate_done.Height + 5)

            End With
            With dtpAlert2
                .Name = "dtpAlert2"
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = "dd/MM/yyyy"
                .Location = New Point(lblAlert2.Location.X + lblAlert2.Width, lblAlert2.Location.Y)
            End With

            Dim pWarranty As New Panel
            With pWarranty
                .Name = "pWarranty"
                .Height = 150
                .BackColor = Color.LightGoldenrodYellow
                .Dock = DockStyle.Top
                .Visible = True
                .Controls.Add(lbl_schdwarranty)
                .Controls.Add(schd_warrantydate)
                .Controls.Add(lbl_schdservicedate)
                .Controls.Add(schd_servicedate)
                .Controls.Add(lbl_schdservicedate_done)
                .Controls.Add(chk_service_done)
                .Controls.Add(schd_servicedate_done)
                .Controls.Add(dtpAlert2)
                .Controls.Add(lblAlert2)
            End With

            panelReceiptProp.Controls.Add(pWarranty)
        End If
    End Sub

    ''' <summary>
    ''' Adds the attachment panel once, keyed on the Name "pAttach". The first row runs from left to
    ''' right as: label 20–100, search box 100–250, Search 250–330 and Clear 330–410. The attachment
    ''' row below uses the same x positions.
    ''' </summary>
    Private Sub panelAttachment()
        If panelReceiptProp.Controls.Find("pAttach", True).Length <= 0 Then
            Dim lbl_searchAttchment As New Label
            With lbl_searchAttchment
                .Name = "lbl_searchAttchment"
                .Width = 80
                .Text = "Search"
                .Location = New Point(20, 20)
            End With

            Dim txt_searchAttachment As New TextBox
            With txt_searchAttachment
                .Name = "txt_searchAttachment"
                .Width = 150
                .Location = New Point(lbl_searchAttchment.Location.X + lbl_searchAttchment.Width, lbl_searchAttchment.Location.Y)
            End With
            Dim btnSearch As New Button
            With btnSearch
                .Name = "btnSearch"
                .Width = 80
                .Height = 26
                .Text = "Search"
                ' The buttons are 26 pixels high and raised 4 pixels so that they line up
                ' vertically with the text box on their row.
                .Location = New Point(txt_searchAttachment.Location.X + txt_searchAttachment.Width, txt_searchAttachment.Location.Y - 4)
                AddHandler .Click, AddressOf btnSearch_Attach
            End With

            Dim btnClear As New Button
            With btnClear
                .Name = "btnClear"
                .Width = 80
                .Height = 26
                .Text = "Clear"
                .Location = New Point(btnSearch.Location.X + btnSearch.Width, btnSearch.Location.Y)
                AddHandler .Click, AddressOf btnClear_Click
            End With

            Dim lbl_Attach As New Label
            With lbl_Attach
                .Name = "lbl_Attach"
                .Width = 80
                .Text = "Attachment"
                .Location = New Point(lbl_searchAttchment.Location.X, lbl_searchAttchment.Location.Y + lbl_searchAttchment.Height + 5)
            End With

            Dim txt_Attach As New TextBox
            With txt_Attach
                .Name = "txt_Attach"
                .Width = 150
                .Location = New Point(lbl_Attach.Location.X + lbl_Attach.Width, lbl_Attach.Location.Y)
            End With
            Dim btnAttach As New Button
            With btnAttach
                .Name = "btnAttach"
                .Width = 80
                .Height = 26
                .Text = "Attach"
                .Location = New Point(txt_Attach.Location.X + txt_Attach.Width, txt_Attach.Location.Y - 4)
                AddHandler .Click, AddressOf btnAttach_Click
            End With

            Dim btnClear_attach As New Button
            With btnClear_attach
                .Name = "btnClear_attach"
                .Width = 80
                .Height = 26
                .Text = "Clear"
                .Location = New Point(btnAttach.Location.X + btnAttach.Width, btnAttach.Location.Y)
            End With

            Dim btnAttachCoupon As New Button
            With btnAttachCoupon
                .Name = "btnAttachCoupon"
                .Width = 120
                .Height = 30
                .Text = "Attach Coupon"
                ' The coupon row starts under the attachment text box at x=100, and Detech follows
                ' to its right at x=220.
                .Location = New Point(txt_Attach.Location.X, txt_Attach.Location.Y + txt_Attach.Height + 5)
            End With

            Dim btnDetech As New Button
            With btnDetech
                .Name = "btnDetech"
                .Text = "Detech"
                .Height = 30
                .Location = New Point(btnAttachCoupon.Location.X + btnAttachCoupon.Width, btnAttachCoupon.Location.Y)
            End With

            Dim dgwAttach As New DataGridView
            With dgwAttach
                .Name = "dgwAttach"
                .Width = 300
                .Height = 120
                .ColumnHeadersVisible = False
                ' The grid returns to the left edge at x=20 and sits 10 pixels below the coupon
                ' row. Its column headers are hidden.
                .Location = New Point(lbl_searchAttchment.Location.X, btnAttachCoupon.Location.Y + btnAttachCoupon.Height + 10)

            End With

            Dim pAttach As New Panel
            With pAttach
                .Name = "pAttach"
                ' A height of 250 fits the three control rows plus the 120-pixel grid below them.
                .Height = 250
                .BackColor = Color.LightSteelBlue
                .Dock = DockStyle.Top
                .Visible = True

                .Controls.Add(lbl_searchAttchment)
                .Controls.Add(txt_searchAttachment)
                .Controls.Add(btnSearch)
                .Controls.Add(btnClear)
                .Controls.Add(lbl_Attach)
                .Controls.Add(txt_Attach)
                .Controls.Add(btnAttach)
                .Controls.Add(btnClear_attach)
                .Controls.Add(btnAttachCoupon)
                .Controls.Add(btnDetech)
                .Controls.Add(dgwAttach)
            End With

            panelReceiptProp.Controls.Add(pAttach)
        End If
    End Sub

End Class
