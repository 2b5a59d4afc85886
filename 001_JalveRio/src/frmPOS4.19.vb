' Builds optional receipt-detail panels (job sheet, vehicle, pets) inside panelReceiptProp on
' demand, and handles several POS toolbar buttons: warranty and appointment panels, calendar,
' layout, locker, line deletion and the idle-logout countdown. Each panel builder first searches
' panelReceiptProp for the panel's Name and does nothing if one is found, so calling it again
' never duplicates controls. The toggle handlers use the same lookup to flip an existing panel's
' Visible flag instead of rebuilding it. Control Name strings act as shared keys: the appointment
' handler, for example, finds txtAppt by Name, so renaming a control breaks such lookups.
' Permission-gated actions set frmPassword3x.permission_to_verify, show that form modally and then
' read permission_authenticated, and that order must be kept.
Imports Zen.Barcode
Imports DevExpress.Utils
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.Utils.Drawing
Imports DevExpress.Utils.Menu
Imports DevExpress.Utils.VisualEffects
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.ViewInfo
Imports System.Data.SqlClient
Imports System.Resources
Imports CommonTools.clsMySQL
Imports CommonTools.clsSQLite
Imports System.Data.SqlServerCe
Imports System.Data
Imports System.Drawing.Printing
Imports ReportingCloud.Engine
Imports ReportingCloud.Viewer
Imports DevExpress.XtraVerticalGrid
Imports MySql.Data.MySqlClient
Imports Microsoft.Win32.TaskScheduler
Imports ixlavel.clsEvent3x

Partial Public Class frmPOS4
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Creates the job sheet panel only once: Find searches recursively because of the True
    ''' argument, so an existing pJobSheet anywhere under panelReceiptProp leaves the empty branch
    ''' to run and nothing changes.
    ''' </summary>
    Private Sub panelJobSheet()
        Dim pArr = panelReceiptProp.Controls.Find("pJobSheet", True)
        If pArr.Length > 0 Then

        Else
            'job sheet
            Dim lblJobSheet As New Label
            ' Anchors the layout: the label sits at (10,10) with width 100, and the controls
            ' beside it take their X and Y from this label.
            With lblJobSheet
                .Name = "lbl_jobsheet"
                .Width = 100
                .Text = "Job Sheet"
                .Location = New Point(10, 10)

            End With

            Dim txtJobSheet As New TextBox
            With txtJobSheet
                .Name = "txtJobSheet"
                .Width = 150
                ' The textbox starts where the label ends, so X = 10 + 100 = 110 and Y = 10, on
                ' the same row.
                .Location = New Point(lblJobSheet.Location.X + lblJobSheet.Width, lblJobSheet.Location.Y)

            End With

            Dim btnopenjobsheet As New Button
            With btnopenjobsheet
                .Name = "btnopenjobsheet"
                .Width = 100
                .Height = 30
                .Text = "Open"
                ' Puts the Open button under the textbox in the same column: X = 110 and Y = 10 +
                ' the textbox's default height + 5.
                .Location = New Point(txtJobSheet.Location.X, txtJobSheet.Location.Y + txtJobSheet.Height + 5)
                ' Handlers are attached when the control is created, so the click wiring exists
                ' only after this builder has run.
                AddHandler .Click, AddressOf btnOpenJobSheet_Click
            End With
            Dim btnsearchjobsheet As New Button
            With btnsearchjobsheet
                .Name = "btnsearchjobsheet"
                .Width = 100
                .Height = 30
                .Text = "Search"
                ' Search sits right of Open on the same row, at X = 110 + 100 = 210.
                .Location = New Point(btnopenjobsheet.Location.X + btnopenjobsheet.Width, btnopenjobsheet.Location.Y)
                AddHandler .Click, AddressOf btnSearchJobSheet_Click
            End With
            Dim lblReceiptHeader As New Label
            With lblReceiptHeader
                .Name = "lblReceiptHeader"
                .Width = 100
                .Text = "Receipt Header"
                .Location = New Point(lblJobSheet.Location.X + lblJobSheet.Width, btnopenjobsheet.Location.Y)
            End With
            Dim cboReceiptHeader As New ComboBox
            With cboReceiptHeader
                .Name = "cboReceiptHeader"
                .Width = 100
                ' The combo follows the header label, starting at that label's X plus its width of
                ' 100.
                .Location = New Point(lblReceiptHeader.Location.X + lblReceiptHeader.Width, lblReceiptHeader.Location.Y)
            End With

            ' Fixed height of 80 and docked to the top edge, so the panel spans panelReceiptProp's
            ' full width and stacks with other top-docked panels.
            Dim pJobSheet As New Panel
            With pJobSheet
                .Name = "pJobSheet"
                .Height = 80
                .BackColor = Color.LightSkyBlue
                .Dock = DockStyle.Top
                .Visible = True
                .Controls.Add(lblJobSheet)
                .Controls.Add(txtJobSheet)
                .Controls.Add(btnopenjobsheet)
                .Controls.Add(btnsearchjobsheet)
                .Controls.Add(lblReceiptHeader)
                .Controls.Add(cboReceiptHeader)
            End With

            ' Once the panel is added here, a later Find("pJobSheet") succeeds, and that is what
            ' stops this builder from running twice.
            panelReceiptProp.Controls.Add(pJobSheet)
        End If
    End Sub


    ''' <summary>
    ''' Follows the same build-once pattern as panelJobSheet, using a label column at X = 10 and an
    ''' input column at X = 110.
    ''' </summary>
    Private Sub panelVehicle()
        Dim pArr = panelReceiptProp.Controls.Find("pVehicle", True)
        If pArr.Length > 0 Then

        Else
            Dim lblSearchVehicle As New Label
            With lblSearchVehicle
                .Name = "lbl_searchVehicle"
                .Width = 100
                .Text = "Search/New Vehicle"
                .Location = New Point(10, 10)
            End With

            Dim lblVehicle As New Label
            With lblVehicle
                .Name = "lbl_Vehicle"
                .Width = 100
                .Text = "Vehicle No"
                ' Each row's Y is the previous label's Y plus its height plus 5, so the rows step
                ' down by a default Label height plus 5 pixels.
                .Location = New Point(lblSearchVehicle.Location.X, lblSearchVehicle.Location.Y + lblSearchVehicle.Height + 5)
            End With

            Dim txtVehicleNo As New TextBox
            With txtVehicleNo
                .Name = "txtVehicleNo"
                .Width = 150
                .Location = New Point(lblVehicle.Location.X + lblVehicle.Width, lblVehicle.Location.Y)

            End With

            Dim lblVehicleMileage As New Label
            With lblVehicleMileage
                .Name = "lbl_VehicleMileage"
                .Width = 100
                .Text = "Mileage"
                .Location = New Point(lblVehicle.Location.X, lblVehicle.Location.Y + lblVehicle.Height + 5)
            End With

            Dim txtVehicleMileage As New TextBox
            With txtVehicleMileage
                .Name = "txtVehicleMileage"
                .Width = 150
                .Location = New Point(lblVehicleMileage.Location.X + lblVehicleMileage.Width, lblVehicleMileage.Location.Y)

            End With
            Dim lblModel As New Label
            With lblModel
                .Name = "lbl_Model"
                .Width = 100
                .Text = "Model"
                .Location = New Point(lblVehicleMileage.Location.X, lblVehicleMileage.Location.Y + lblVehicleMileage.Height + 5)
            End With

            Dim cboModel As New ComboBox
            With cboModel
                .Name = "cboModel"
                .Width = 150
                .Location = New Point(lblModel.Location.X + lblModel.Width, lblModel.Location.Y)
            End With

            Dim lblMaker As New Label
            With lblMaker
                .Name = "lbl_maker"
                .Width = 100
                .Text = "Maker"
                .Location = New Point(lblModel.Location.X, lblModel.Location.Y + lblModel.Height + 5)
            End With

            Dim cboMaker As New ComboBox
            With cboMaker
                .Name = "cboMaker"
                .Width = 150
                .Location = New Point(lblMaker.Location.X + lblMaker.Width, lblMaker.Location.Y)

            End With

            Dim lblColor As New Label
            With lblColor
                .Name = "lbl_Color"
                .Width = 100
                .Text = "Color"
                .Location = New Point(lblMaker.Location.X, lblMaker.Location.Y + lblMaker.Height + 5)
            End With

            Dim cboColor As New ComboBox
            With cboColor
                .Name = "cboColor"
                .Width = 150
                .Location = New Point(lblColor.Location.X + lblColor.Width, lblColor.Location.Y)

            End With


            Dim lblNextServMileage As New Label
            With lblNextServMileage
                .Name = "lbl_nextServMileage"
                .Width = 100
                .Text = "Next Serv.Mileage"
                .Location = New Point(lblColor.Location.X, lblColor.Location.Y + lblColor.Height + 5)
            End With

            Dim txtNextServiceMileage As New TextBox
            With txtNextServiceMileage
                .Name = "txtNextServiceMileage"
                .Width = 150
                .Location = New Point(lblNextServMileage.Location.X + lblNextServMileage.Width, lblNextServMileage.Location.Y)

            End With

            Dim lblNextServiceDate As New Label
            With lblNextServiceDate
                .Name = "lbl_nextservicedate"
                .Width = 100
                .Text = "Next Serv.Date"
                .Location = New Point(lblNextServMileage.Location.X, lblNextServMileage.Location.Y + lblNextServMileage.Height + 5)
            End With

            Dim dtpNextServiceDate As New DateTimePicker
            With dtpNextServiceDate
                ' The lookup Name is "dtpVehicleNextServiceDate", not the variable name, so any
                ' code that finds this picker must use that string. Its format keeps only the
                ' date.
                .Name = "dtpVehicleNextServiceDate"
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = "dd/MM/yyyy"
                .Location = New Point(lblNextServiceDate.Location.X + lblNextServiceDate.Width, lblNextServiceDate.Location.Y)

            End With


            Dim lblremark As New Label
            With lblremark
                .Name = "lbl_Remark"
                .Width = 100
                .Text = "Remark"
                .Location = New Point(lblNextServiceDate.Location.X, lblNextServiceDate.Location.Y + lblNextServiceDate.Height + 5)
            End With

            Dim txtRemark As New TextBox
            With txtRemark
                .Name = "txtRemark"
                .Width = 150
                .Location = New Point(lblremark.Location.X + lblremark.Width, lblremark.Location.Y)
            End With

            Dim btnClearVehicleInfo As New Button
            With btnClearVehicleInfo
                .Name = "btnClearVehicleInfo"
                .Width = 100
                .Height = 26
                .Text = "Clear"
                ' The Clear button goes under the remark textbox in the input column: X = 10 + 100
                ' = 110 and Y = the remark row's Y + txtRemark.Height.
                .Location = New Point(lblremark.Location.X + lblremark.Width, lblremark.Location.Y + txtRemark.Height)
                AddHandler .Click, AddressOf btnClearVehicle_Click
            End With
            Dim btnOpenVehicle As New Button
            With btnOpenVehicle
                .Name = "btnOpenVehicle"
                .Width = 100
                .Height = 26
                .Text = "Open"
                ' Open and Search continue along the same row at 100-pixel steps, giving X = 210
                ' and X = 310.
                .Location = New Point(btnClearVehicleInfo.Location.X + btnClearVehicleInfo.Width, btnClearVehicleInfo.Location.Y)
                AddHandler .Click, AddressOf btnOpenVehicle_click
            End With
            Dim btnSearchVehicle As New Button
            With btnSearchVehicle
                .Name = "btnSearchVehicle"
                .Width = 100
                .Height = 26
                .Text = "Search"
                .Location = New Point(btnOpenVehicle.Location.X + btnOpenVehicle.Width, btnOpenVehicle.Location.Y)
                AddHandler .Click, AddressOf btnsearchVehicle_click
            End With
            Dim pVehicle As New Panel
            With pVehicle
                .Name = "pVehicle"
                ' The panel does not auto-size, so anything placed below 300 pixels is cut off.
                ' New rows must fit inside this height.
                .Height = 300
                .BackColor = Color.LightSteelBlue
                .Dock = DockStyle.Top
                .Visible = True
                .Controls.Add(lblSearchVehicle)
                .Controls.Add(lblVehicle)
                .Controls.Add(txtVehicleNo)
                .Controls.Add(lblVehicleMileage)
                .Controls.Add(txtVehicleMileage)
                .Controls.Add(lblModel)
                .Controls.Add(cboModel)
                .Controls.Add(lblMaker)
                .Controls.Add(cboMaker)
                .Controls.Add(lblColor)
                .Controls.Add(cboColor)
                .Controls.Add(lblNextServMileage)
                .Controls.Add(txtNextServiceMileage)
                .Controls.Add(lblNextServiceDate)
                .Controls.Add(dtpNextServiceDate)
                .Controls.Add(lblremark)
                .Controls.Add(txtRemark)
                .Controls.Add(btnClearVehicleInfo)
                .Controls.Add(btnOpenVehicle)
                .Controls.Add(btnSearchVehicle)
            End With

            panelReceiptProp.Controls.Add(pVehicle)
        End If
    End Sub

    ''' <summary>
    ''' Same build-once guard as the other builders, but this layout starts at (20,20), so the input
    ''' column begins at X = 120.
    ''' </summary>
    Private Sub panelPets()
        Dim pArr = panelReceiptProp.Controls.Find("pPets", True)
        If pArr.Length > 0 Then

        Else
            Dim lblPetName As New Label
            With lblPetName
                .Name = "lbl_petname"
                .Width = 100
                .Text = "Pet Name"
                .Location = New Point(20, 20)
            End With

            Dim txtPet As New TextBox
            With txtPet
                .Name = "txtPet"
                .Width = 150
                .Location = New Point(lblPetName.Location.X + lblPetName.Width, lblPetName.Location.Y)
            End With

            Dim lblPetRemarks As New Label
            With lblPetRemarks
                .Name = "lbl_petRemarks"
                .Width = 100
                .Text = "Pet Remarks"
                .Location = New Point(lblPetName.Location.X, lblPetName.Location.Y + lblPetName.Height + 5)
            End With

            Dim txtPetRemarks As New TextBox
            With txtPetRemarks
                .Name = "txtPetRemarks"
                .Width = 150
                .Location = New Point(lblPetRemarks.Location.X + lblPetRemarks.Width, lblPetRemarks.Location.Y)
            End With

            Dim lblPetJobSheet As New Label
            With lblPetJobSheet
                .Name = "lbl_petJobSheet"
                .Width = 100
                .Text = "Pet Job Sheet"
                .Location = New Point(lblPetRemarks.Location.X, lblPetRemarks.Location.Y + lblPetRemarks.Height + 5)
            End With

            Dim txtPetJobSheet As New TextBox
            With txtPetJobSheet
                .Name = "txtPetJobSheet"
                .Width = 150
                .Location = New Point(lblPetJobSheet.Location.X + lblPetJobSheet.Width, lblPetJobSheet.Location.Y)
            End With

            Dim btnOpenPetJobSheet As New Button
            With btnOpenPetJobSheet
                .Name = "btnOpenPetJobSheet"
                .Width = 80
                .Height = 26
                .Text = "Open"
                ' X = 120 + 150 = 270, right after the job sheet textbox. The −4 raises the
                ' 26-pixel button so it lines up with the textbox row.
                .Location = New Point(txtPetJobSheet.Location.X + txtPetJobSheet.Width, txtPetJobSheet.Location.Y - 4)
                AddHandler .Click, AddressOf btnOpenPetJobSheet_Click
            End With

            Dim lblPetServ As New Label
            With lblPetServ
                ' The Name here is "lbl_nextVisitDate", while the variable is lblPetServ. Name
                ' lookups must use the Name string.
                .Name = "lbl_nextVisitDate"
                .Width = 100
                .Text = "Next Visit Date"
                .Location = New Point(lblPetJobSheet.Location.X, lblPetJobSheet.Location.Y + lblPetJobSheet.Height + 5)
            End With

            Dim dtpPetNextServDate As New DateTimePicker
            With dtpPetNextServDate
                .Name = "dtpPetNextServDate"
                .Width = 200
                .Format = DateTimePickerFormat.Custom
                ' Unlike the vehicle picker, this format shows the time down to seconds, and the
                ' width is widened to 200 to fit it.
                .CustomFormat = "dd/MM/yyyy HH:mm:ss"
                .Location = New Point(lblPetServ.Location.X + lblPetServ.Width, lblPetServ.Location.Y)
            End With

            Dim btnOpenVisitDate As New Button
            With btnOpenVisitDate
                .Name = "btnOpenVisitDate"
                .Width = 80
                .Height = 26
                .Text = "Open"
                ' Sits right of the 200-pixel picker, at X = 120 + 200 = 320, raised 4 pixels like
                ' the other Open button.
                .Location = New Point(dtpPetNextServDate.Location.X + dtpPetNextServDate.Width, dtpPetNextServDate.Location.Y - 4)
                AddHandler .Click, AddressOf btnOpenVisitDate_Click
            End With

            Dim pPets As New Panel
            With pPets
                .Name = "pPets"
                .Height = 150
                .BackColor = Color.LightSkyBlue
                .Dock = DockStyle.Top
                .Visible = True
                .Controls.Add(lblPetName)
                .Controls.Add(txtPet)
                .Controls.Add(lblPetRemarks)
                .Controls.Add(txtPetRemarks)
                .Controls.Add(lblPetJobSheet)
                .Controls.Add(txtPetJobSheet)
                .Controls.Add(btnOpenPetJobSheet)
                .Controls.Add(lblPetServ)
                .Controls.Add(dtpPetNextServDate)
                .Controls.Add(btnOpenVisitDate)
            End With

            panelReceiptProp.Controls.Add(pPets)
        End If
    End Sub

    ''' <summary>
    ''' Wired to btnWarranty. If the warranty panel exists, each click flips its visibility.
    ''' Otherwise the first click only builds it with panelWarranty and does not toggle.
    ''' </summary>
    Private Sub btnDate_Click(sender As Object, e As EventArgs) Handles btnWarranty.Click
        Dim pArr = panelReceiptProp.Controls.Find("pWarranty", True)
        If pArr.Length > 0 Then
            ' Takes the first match from Find and assigns it to a Panel variable, so a non-Panel
            ' control with that Name would fail this conversion.
            Dim p As Panel = pArr(0)
            If p.Visible = True Then
                p.Visible = False
            Else
                p.Visible = True
            End If
        Else
            panelWarranty()
        End If
    End Sub

    Private Sub btnAppointment_Click(sender As Object, e As EventArgs) Handles btnAppointment.Click
        ' Returns before any panel work when checkModule reports the appointment module as
        ' unavailable.
        If Not SN3x.checkModule("appointment", False) Then Return
        Dim pArr = panelReceiptProp.Controls.Find("pAppoint", True)
        If pArr.Length > 0 Then
            Dim p As Panel = pArr(0)
            If p.Visible = True Then
                p.Visible = False
            Else
                p.Visible = True
            End If
        Else
            panelAppointment()
        End If

        'Open the appointment dialog if an appointment is linked to the textbox
        Dim txtApptGlobal = DirectCast(panelReceiptProp.Controls.Find("txtAppt", True)(0), System.Windows.Forms.TextBox)

        ' Tag is an Object, so this is a late-bound string comparison, and a Tag of Nothing
        ' compares equal to "". An untagged textbox therefore skips the dialog.
        If txtApptGlobal.Tag <> "" Then
            Dim ev As ixlavel.clsEvent3x.calendarEvent
            ' The Tag value is used as the key to fetch the linked calendar event.
            ev = event_dll.getEv(txtApptGlobal.Tag)

            ' The category list is loaded first, then the fields are filled from ev, and eventuuid
            ' and the button text are set. All of this happens before ShowDialog, so the modal
            ' opens already filled as an update of this event.
            frmEvent.populateEventCattoCbo()
            frmEvent.populateTxtViaEv(ev)
            frmEvent.eventuuid = txtApptGlobal.Tag
            frmEvent.BtnSave.Text = "Update"
            frmEvent.ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' Uses the same module gate as appointments, then scans every open form so that an existing
    ''' calendar is brought forward with Activate instead of a second one being shown.
    ''' </summary>
    Private Sub btnCalendar_Click(sender As Object, e As EventArgs) Handles btnCalendar.Click
        If Not SN3x.checkModule("appointment", False) Then Return
        For Each frm As Form In Application.OpenForms 'check to see if form is already open
            If TypeOf frm Is frmNewCalendar Then
                frm.Activate()
                Exit Sub
            End If
        Next
        frmNewCalendar.Show()
    End Sub

    Private Sub btnLayout_Click(sender As Object, e As EventArgs) Handles btnLayout.Click
        ' When varShowLayoutFirst is True, the POS form is hidden before the layout routine runs.
        If WELSALIXAdmin3x.varShowLayoutFirst = True Then
            Me.Hide()
        End If
        pos_btnReceiptLayoutClick()
        ' Puts focus back in txtMfgCode2 after the action. Several handlers here end the same way.
        txtMfgCode2.Focus()
    End Sub

    Private Sub btnLocker_Click(sender As Object, e As EventArgs) Handles btnLocker.Click
        If Not SN3x.checkModule("locker", False) Then Return
        ' Stops at once while the expired flag is set, before any permission prompt.
        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub

        End If

        'check if user has permission 
        If WELSALIX3x.getPermission(WELSALIX3x.perm_disable_locker) = True Then 'user opted to disable locker function
            frmPassword3x.permission_to_verify = WELSALIX3x.perm_disable_locker
            frmPassword3x.ShowDialog()
        End If

        ' Access is refused only when both tests hold: not authenticated and the disable-locker
        ' permission set. When that permission is not set, the Else branch always runs, whatever
        ' permission_authenticated holds.
        If frmPassword3x.permission_authenticated = False And WELSALIX3x.getPermission(WELSALIX3x.perm_disable_locker) = True Then
            MsgBox("You do not have permission to open locker.", MsgBoxStyle.OkOnly, "")
        Else
            ' Passes the customer identity to the locker form as btnCustomer.Tag's string value. A
            ' Tag of Nothing would throw here, so a customer Tag must be set first.
            frmContact_locker3x.cuuid = btnCustomer.Tag.ToString()
            frmContact_locker3x.ShowDialog()
        End If
        txtMfgCode2.Focus()
    End Sub

    Private Sub tmTime_Tick(sender As Object, e As EventArgs) Handles tmTime.Tick
        pos_tmTimeTick()
    End Sub

    ''' <summary>
    ''' Reads WELSALIXAdmin3x.logoutTimer as a mode code when negative and as an idle limit in
    ''' seconds when it is zero or above. Codes −1, −2 and −3 switch the timer off, so later ticks
    ''' stop. Code −4 closes this form on the tick.
    ''' </summary>
    Public Sub pos_tmTimeTick()
        'Auto-logout timer
        'logoutTimer: -1 is never, -2 is log back in, -3 is log out and -4 is power off
        Dim timeIdle As Integer
        Dim pos_timer As Integer

        If WELSALIXAdmin3x.logoutTimer = -2 Then 'log back in
            tmTime.Enabled = False
            Exit Sub
        ElseIf WELSALIXAdmin3x.logoutTimer = -1 Then 'never
            tmTime.Enabled = False
            Exit Sub
        ElseIf WELSALIXAdmin3x.logoutTimer = -3 Then 'log out
            tmTime.Enabled = False
            Exit Sub
        ElseIf WELSALIXAdmin3x.logoutTimer = -4 Then 'power off
            Me.Close()
            Exit Sub
        End If

        ' Divides GetIdle by 1000 and floors the result. For example, 65400 gives 65.
        timeIdle = Math.Floor(clsPOS.GetIdle() / 1000)
        ' The auto-logout dialog opens only when the idle time has reached the limit and no
        ' synchronization is running. Any exception from showing it is caught and ignored, so the
        ' tick still updates the countdown.
        If WELSALIXAdmin3x.logoutTimer <= timeIdle And isSynchronizing = False Then
            Try
                frmAutoLogout3x.ShowDialog()
            Catch ex As Exception

            End Try
        End If

        ' Reads GetIdle a second time and computes the remaining time. With a limit of 300 and 65
        ' idle it shows 235. With 310 idle the result is −10, which is then clamped to 0.
        pos_timer = WELSALIXAdmin3x.logoutTimer - Math.Floor(clsPOS.GetIdle() / 1000)
        If pos_timer < 0 Then pos_timer = 0
        ' Writes the countdown to the txtTimer of the form returned by getPOSfrm, which is not
        ' necessarily Me, and formats it with pos_cls.GetTime.
        getPOSfrm().txtTimer.Text = pos_cls.GetTime(pos_timer)
    End Sub


    ''' <summary>
    ''' The two permission checks are exclusive because of ElseIf. When deletion is disabled, every
    ''' delete asks for a password. Only when it is not disabled does the ordered-item rule apply.
    ''' </summary>
    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        Dim permission_required As String = ""
        Dim focusedRow As System.Data.DataRow
        If WELSALIX3x.getPermission(WELSALIX3x.perm_disable_delete_pos_item) = True Then
            permission_required = WELSALIX3x.perm_disable_delete_pos_item
            frmPassword3x.permission_to_verify = WELSALIX3x.perm_disable_delete_pos_item
            frmPassword3x.ShowDialog()
            ' The action is refused only when authentication failed and the permission is still
            ' set. On refusal the handler exits before the delete call.
            If frmPassword3x.permission_authenticated = False And WELSALIX3x.getPermission(permission_required) = True Then
                MsgBox("You do not have permission to perform this action.", MsgBoxStyle.OkOnly, "")
                Exit Sub
            End If

        ElseIf WELSALIX3x.getPermission(WELSALIX3x.perm_disable_modify_ordered_item) = True Then
            permission_required = WELSALIX3x.perm_disable_modify_ordered_item
            ' Reads the focused grid row, so this path expects a row to be focused when the button
            ' is clicked.
            focusedRow = gvPOS.GetFocusedDataRow
            ' Only rows with a non-empty posdetailuuid prompt for the modify-ordered permission.
            ' Rows with an empty value go straight to deletion.
            If focusedRow("posdetailuuid") <> "" Then
                frmPassword3x.permission_to_verify = WELSALIX3x.perm_disable_modify_ordered_item
                frmPassword3x.ShowDialog()
                If frmPassword3x.permission_authenticated = False And WELSALIX3x.getPermission(permission_required) = True Then
                    MsgBox("You do not have permission to perform this action.", MsgBoxStyle.OkOnly, "")
                    Exit Sub
                End If
            End If

        End If

        ' Runs only after the gates above pass. It hands the dataset and itemArr2 to pos_cls,
        ' which removes the row.
        pos_cls.pos_btnDelRowClick(POSds, itemArr2, False, False)
        txtMfgCode2.Focus()
    End Sub
End Class
