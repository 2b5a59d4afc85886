' Lets the user lay out a job sheet on the panel pJS by adding labels, text boxes, check boxes,
' combo boxes and a date picker, then saving or reloading the layout through clsJobSheet. Every
' placed control is wired on MouseUp to ctrl_MouseClick, whose context menu drives the rest: Move
' puts the control into move mode so pJS_MouseMove drags it, Properties loads a clsJobSheetCtrl
' into PropertyGrid1 and edits return through PropertyGrid1_PropertyValueChanged, and Delete
' removes it. All of these find controls by Name in pJS, so names must stay unique, and per-kind
' counters supply the numbers in new names.
Imports System.Data.SqlClient

Public Class frmJobSheetDesign


#Region "Definition"
    ''' <summary>
    ''' Each counter holds the number for the next control of its kind, starting at 1 so the first
    ''' check box is js_chk1; btnOpen_Click resets them to the loaded count plus one.
    ''' </summary>
    Dim chkCount As Integer = 1
    Dim txtCount As Integer = 1
    Dim lblCount As Integer = 1
    Dim regNoCount As Integer = 1
    ''' <summary>
    ''' selectedCtrl holds the name of the control being edited or moved. selectedCtrlMove holds the
    ''' name of the control that follows the mouse. An empty value means no control is chosen.
    ''' </summary>
    Dim selectedCtrl As String
    Dim selectedCtrlMove As String
    ''' <summary>
    ''' Set when a background image is picked; the path is passed to clsJobSheet when saving.
    ''' </summary>
    Dim imagefilepath As String
    Dim imagefilename As String
    Dim imagefileext As String

#End Region

#Region "Event"
    ''' <summary>
    ''' A new context menu is built on every mouse-up of a placed control, for any button. The
    ''' lambdas capture ctrl, so each menu item acts on the control that was clicked.
    ''' </summary>
    Private Sub ctrl_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim ctrl As Object = sender
        Dim ctx As New ContextMenuStrip
        Dim ctxitem As ToolStripItem
        Dim ctxitemDel As ToolStripItem

        ' Move mode is matched by control name, so the first item toggles between starting and
        ' stopping the move for this control.
        If selectedCtrlMove = CType(ctrl, Object).Name.ToString Then
            ctxitem = ctx.Items.Add("Stop Moving")
            AddHandler ctxitem.Click, CType(Sub()
                                                selectedCtrlMove = ""
                                                selectedCtrl = ""
                                            End Sub, EventHandler)
        Else
            ctxitem = ctx.Items.Add("Move")
            AddHandler ctxitem.Click, CType(Sub()
                                                selectedCtrl = CType(ctrl, Object).Name.ToString()
                                                selectedCtrlMove = CType(ctrl, Object).Name.ToString()
                                            End Sub, EventHandler)
        End If
        ' Properties ends move mode and copies the control's position, text, size and font into a
        ' clsJobSheetCtrl. PropertyGrid1_PropertyValueChanged later finds the control again
        ' through propName.
        Dim ctxitemPty As ToolStripItem = ctx.Items.Add("Properties")
        AddHandler ctxitemPty.Click, CType(Sub()
                                               selectedCtrlMove = ""
                                               selectedCtrl = CType(ctrl, Object).Name.ToString()
                                               Dim design As New clsJobSheetCtrl
                                               With design
                                                   .propName = selectedCtrl
                                                   .locX = ctrl.location.x
                                                   .locY = ctrl.location.y
                                                   .ctrlText = ctrl.Text
                                                   .width = ctrl.Width
                                                   .height = ctrl.Height
                                                   .Font = ctrl.Font
                                               End With
                                               PropertyGrid1.SelectedObject = design
                                           End Sub, EventHandler)

        ctxitemDel = ctx.Items.Add("Delete")

        ' Both names are cleared before removal, so later panel mouse moves do not look for the
        ' removed control. A later grid edit for it finds nothing and changes nothing.
        AddHandler ctxitemDel.Click, CType(Sub()
                                               selectedCtrl = ""
                                               selectedCtrlMove = ""
                                               pJS.Controls.Remove(ctrl)
                                           End Sub, EventHandler)
        ' The menu opens at the click point, in the clicked control's own coordinates.
        ctx.Show(ctrl, e.X, e.Y)
    End Sub

    Public Event getSelectedIndex(ByVal idx As Integer)
    Public Event getRightClickSelectedIndex(idx As Integer, ItemName As String, point As Point)
    Public Event getMouseHoverSelectedIndex(idx As Integer, ItemName As String, point As Point)
    Public Event getMouseLeaveSelectedIndex(idx As Integer)
    Public Event getMouseDownSelectedIndex(idx As Integer)

    Private Sub chkMouseMove(sender As Object, e As MouseEventArgs)
        sender.location.x = e.X
        sender.location.y = e.Y
    End Sub

    Private Sub picPaint(sender As Object, e As PaintEventArgs)
        Dim angle As Integer = 0
        Dim p1x As Integer = 3
        Dim p2x As Integer = 9
        Dim p2y As Integer = 12
        Dim pen As Pen = New Pen(Color.Red, 3)

    End Sub
#End Region

    ''' <summary>
    ''' While a name is held in selectedCtrlMove, each mouse move over the panel puts that control's
    ''' top-left corner at the cursor. For example, a cursor at (150, 80) in panel coordinates
    ''' places it at (150, 80). Moves over child controls go to those controls and not to the panel.
    ''' The search looks only at direct children of pJS.
    ''' </summary>
    Private Sub pJS_MouseMove(sender As Object, e As MouseEventArgs) Handles pJS.MouseMove
        ' In Visual Basic, = treats a Nothing string as "", so both tests reject an unset name.
        If selectedCtrlMove = Nothing Or selectedCtrlMove = "" Then Exit Sub
        Dim obj As Object
        Dim ctrl() As Control = pJS.Controls.Find(selectedCtrlMove, False)
        obj = Nothing
        If ctrl.Count > 0 Then
            obj = ctrl(0)
        End If
        If Not obj Is Nothing Then
            obj.location = New Point(e.X, e.Y)
        End If
    End Sub

    ''' <summary>
    ''' Escape clears only selectedCtrl. Move mode in selectedCtrlMove continues until Stop Moving,
    ''' Properties or Delete is used.
    ''' </summary>
    Private Sub frmJobSheet_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        If e.KeyCode = Keys.Escape Then 'if escape pressed
            selectedCtrl = "" 'reset variable

        End If

    End Sub

    ''' <summary>
    ''' Every time the form opens, it starts with an empty panel and no background image. TopMost
    ''' follows the shared WELSALIXAdmin3x.varTopMost setting.
    ''' </summary>
    Private Sub frmJobSheet_Load(sender As Object, e As EventArgs) Handles Me.Load


        Me.TopMost = WELSALIXAdmin3x.varTopMost
        pJS.Controls.Clear()
        pJS.BackgroundImage = Nothing


    End Sub

    ''' <summary>
    ''' TopMost is turned off while the input box is open, so the prompt is not hidden behind this
    ''' form, and restored afterwards. Cancel returns "", so it aborts the save like an empty name
    ''' does.
    ''' </summary>
    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        Me.TopMost = False


        Dim g As String = InputBox("Please specify file name.", "Save Job Sheet")
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        If g = "" Then Exit Sub
        Dim js As New clsJobSheet
        js.saveJobSheetDesign(g, imagefilepath, pJS)
        MsgBox("Design saved")
    End Sub

    ''' <summary>
    ''' ImageLayout.None draws the image at its real size from the top-left corner, so control
    ''' positions line up with the picture.
    ''' </summary>
    Private Sub btnBgImg_Click(sender As Object, e As EventArgs) Handles btnBgImg.Click
        Dim od As OpenFileDialog = New OpenFileDialog()


        od.Filter = ("PNG files (*.png)|*.png|JPG files (*.jpg)|*.jpg")
        Dim d As Windows.Forms.DialogResult = od.ShowDialog()
        If d = Windows.Forms.DialogResult.OK Then
            pJS.BackgroundImageLayout = ImageLayout.None
            imagefilepath = od.FileName
            ' The name is cut at the first dot while the extension starts at the last dot. For
            ' example, "card.v2.png" gives "card" and ".png".
            imagefilename = od.SafeFileName.Substring(0, od.SafeFileName.IndexOf("."))
            imagefileext = IO.Path.GetExtension(od.FileName)

            pJS.BackgroundImage = Image.FromFile(od.FileName)
        End If
    End Sub

    ''' <summary>
    ''' Reads the background from the jobsheet folder under SettingLoc, then the chosen XML file.
    ''' The XML is read by its bare file name from that same folder, not from the path picked in the
    ''' dialog.
    ''' </summary>
    Private Sub btnOpen_Click(sender As Object, e As EventArgs) Handles btnOpen.Click 'click open button to open an old jobsheet design
        Dim od As OpenFileDialog = New OpenFileDialog()
        Dim d As DialogResult

        od.Filter = ("XML files (*.xml)|*.xml")
        od.InitialDirectory = SettingLoc & "jobsheet\"
        d = od.ShowDialog()

        If d = Windows.Forms.DialogResult.OK Then


            ' Cut at the first dot, so "job.a.xml" gives the base name "job", and the image looked
            ' for is "job.picture".
            Dim filename As String = od.SafeFileName.Substring(0, od.SafeFileName.IndexOf("."))
            Dim bgimgPath As String = SettingLoc & "jobsheet\" & filename & ".picture"
            If bgimgPath <> "" Then
                pJS.BackgroundImageLayout = ImageLayout.None
                If System.IO.File.Exists(bgimgPath) Then
                    pJS.BackgroundImage = Image.FromFile(SettingLoc & "jobsheet\" & filename & ".picture")
                End If
            End If
            Dim xmldoc As New Xml.XmlDataDocument
            ' With no resolver, external resources referenced by the XML are not fetched while
            ' loading.
            xmldoc.XmlResolver = Nothing
            xmldoc.Load(SettingLoc & "jobsheet\" & od.SafeFileName)
            Dim objJb As New clsJobSheet
            Dim xmlnode As Xml.XmlNodeList


            ' Each tag group is rebuilt onto pJS by clsJobSheet. Each counter is then set to the
            ' element count plus one. For example, three js_lbl elements make the next new label
            ' js_lbl4.
            xmlnode = xmldoc.GetElementsByTagName("js_lbl")
            lblCount = objJb.lblLabel(xmlnode, pJS)
            lblCount = xmlnode.Count + 1
            xmlnode = xmldoc.GetElementsByTagName("js_chk")
            chkCount = objJb.chkBox(xmlnode, pJS)
            chkCount = xmlnode.Count + 1
            xmlnode = xmldoc.GetElementsByTagName("js_txt")
            txtCount = objJb.txtBox(xmlnode, pJS)
            txtCount = xmlnode.Count + 1
            ' The job sheet number, prepaid credit and membership fields are rebuilt as text
            ' boxes, matching how their buttons create them.
            xmlnode = xmldoc.GetElementsByTagName("js_no")
            objJb.txtBox(xmlnode, pJS)
            xmlnode = xmldoc.GetElementsByTagName("js_dtp")
            objJb.dtp(xmlnode, pJS)
            xmlnode = xmldoc.GetElementsByTagName("js_cust")
            objJb.custCbo(xmlnode, pJS)
            xmlnode = xmldoc.GetElementsByTagName("js_regno")
            regNoCount = objJb.regnoCbo(xmlnode, pJS)
            regNoCount = xmlnode.Count + 1

            xmlnode = xmldoc.GetElementsByTagName("js_prepaidCredit")
            objJb.txtBox(xmlnode, pJS)
            xmlnode = xmldoc.GetElementsByTagName("js_membershipStart")
            objJb.txtBox(xmlnode, pJS)
            xmlnode = xmldoc.GetElementsByTagName("js_membershipEnd")
            objJb.txtBox(xmlnode, pJS)


            ' The menu handler is attached after every group has been added, so loaded controls
            ' get the same context menu as newly placed ones.
            For Each ctrl As Control In pJS.Controls
                AddHandler ctrl.MouseUp, AddressOf Me.ctrl_MouseClick
            Next

        End If
    End Sub

    ''' <summary>
    ''' Writes every grid value back to the control of the same name. The font is rebuilt only from
    ''' its family name and size, so style settings such as bold are not carried over.
    ''' </summary>
    Private Sub PropertyGrid1_PropertyValueChanged(s As Object, e As System.Windows.Forms.PropertyValueChangedEventArgs) Handles PropertyGrid1.PropertyValueChanged
        Dim ctrl As clsJobSheetCtrl = PropertyGrid1.SelectedObject
        Dim ctrl1() As Control = pJS.Controls.Find(ctrl.propName, False)
        If ctrl1.Count > 0 Then
            Dim ctrl2 As Control = ctrl1(0) 'Only one control should be found
            ctrl2.Font = New System.Drawing.Font(ctrl.Font.FontFamily.Name, CSng(ctrl.Font.Size.ToString()))
            ctrl2.Height = ctrl.height
            ctrl2.Width = ctrl.width

            ctrl2.Text = ctrl.ctrlText
            ctrl2.Location = New Drawing.Point(ctrl.locX, ctrl.locY)
        End If

    End Sub

    ''' <summary>
    ''' Each new control is 100 by 20 at (20, 20), so new controls stack on the same spot until
    ''' moved. The counter rises after the name and caption use it.
    ''' </summary>
    Private Sub newTxt()
        Dim txt As TextBox = New TextBox
        With txt
            .Name = "js_txt" & txtCount
            .Width = 100
            .Height = 20
            .Text = "New TextBox " & txtCount
            .Location = New Drawing.Point(20, 20)
            AddHandler .MouseUp, AddressOf Me.ctrl_MouseClick
        End With
        txtCount = txtCount + 1
        pJS.Controls.Add(txt)

    End Sub

    ''' <summary>
    ''' The job sheet number is a single control with a fixed name. A second request only shows a
    ''' message.
    ''' </summary>
    Private Sub newJsNo()

        Dim objCtrl As Control() = pJS.Controls.Find("js_no", False)
        If objCtrl.Count = 0 Then
            Dim txtJSNo As TextBox = New TextBox
            With txtJSNo
                .Name = "js_no"
                .Width = 100
                .Height = 20
                .Text = "Jobsheet No"
                .Location = New Drawing.Point(20, 20)
                AddHandler .MouseUp, AddressOf Me.ctrl_MouseClick
            End With
            pJS.Controls.Add(txtJSNo)
        Else
            MsgBox("JobSheet number exists.")
        End If
    End Sub

    Private Sub newChk()
        Dim chk As New CheckBox
        With chk
            .Name = "js_chk" & chkCount
            .Width = 100
            .Height = 20
            .Text = "New CheckBox " & chkCount
            .Location = New Drawing.Point(20, 20)
            AddHandler .MouseUp, AddressOf Me.ctrl_MouseClick
        End With
        chkCount = chkCount + 1

        pJS.Controls.Add(chk)
    End Sub

    Private Sub newlbl()
        Dim lbl As New Label
        With lbl
            .Name = "js_lbl" & lblCount
            .Width = 100
            .Height = 20
            .Text = "New Label " & lblCount
            .Location = New Drawing.Point(20, 20)
            AddHandler .MouseUp, AddressOf Me.ctrl_MouseClick
        End With

        lblCount = lblCount + 1

        pJS.Controls.Add(lbl)
    End Sub

    ''' <summary>
    ''' Only one customer combo is allowed. Its list holds customers whose offline value is not 3 or
    ''' is null, shows comname and returns customeruuid. DropDownList limits the choice to those
    ''' rows.
    ''' </summary>
    Private Sub newCustName()
        Dim objCtrl As Control() = pJS.Controls.Find("js_cust", False)
        If objCtrl.Count = 0 Then
            Dim dr As SqlDataReader
            Dim tbl As DataTable
            Dim cmd As SqlCommand
            Dim cbo As New ComboBox
            With cbo
                .Name = "js_cust"
                .Width = 100
                .Height = 20
                .Text = "Customer Name"
                .Location = New Drawing.Point(20, 20)
                cmd = getCmd()
                tbl = New DataTable
                cmd.CommandText = "select comname, customeruuid from customer where offline !=3 or offline is null"

                ' The connection stays open only while the reader fills the table.
                cmd.Connection.Open()
                dr = cmd.ExecuteReader
                tbl.Load(dr)
                cmd.Connection.Close()

                cbo.DataSource = tbl
                cbo.DisplayMember = "comname"
                cbo.ValueMember = "customeruuid"
                cbo.DropDownStyle = ComboBoxStyle.DropDownList
                AddHandler .MouseUp, AddressOf Me.ctrl_MouseClick
            End With

            pJS.Controls.Add(cbo)
        Else
            MsgBox("Customer name exists.")
        End If
    End Sub

    ''' <summary>
    ''' The date picker is single-instance and starts at the current date and time.
    ''' </summary>
    Private Sub newDate()
        Dim objCtrl As Control() = pJS.Controls.Find("js_dtp", False)
        If objCtrl.Count = 0 Then
            Dim dtp As New DateTimePicker
            With dtp
                .Name = "js_dtp"
                .Width = 100
                .Height = 20
                .Value = Now
                .Location = New Drawing.Point(20, 20)
                AddHandler .MouseUp, AddressOf Me.ctrl_MouseClick
            End With
            pJS.Controls.Add(dtp)
        Else
            MsgBox("JobSheet date exists.")
        End If
    End Sub

    ''' <summary>
    ''' Several reg-no combos are possible, but only the most recently numbered name is checked.
    ''' With regNoCount 1 the check looks for js_regno0, finds none, and creates js_regno1. With
    ''' regNoCount 2 it finds js_regno1 and refuses. Once js_regno1 is deleted, js_regno2 is
    ''' created.
    ''' </summary>
    Private Sub newVehicleRegNo()
        Dim objCtrl As Control() = pJS.Controls.Find("js_regno" & (regNoCount - 1).ToString, False)
        If objCtrl.Count = 0 Then

            Dim dr As SqlDataReader
            Dim tbl As DataTable
            Dim cmd As SqlCommand
            Dim cbo As New ComboBox
            With cbo
                .Name = "js_regno" & regNoCount
                .Width = 100
                .Height = 20
                .Text = "Reg No"
                .Location = New Drawing.Point(20, 20)
                cmd = getCmd()
                tbl = New DataTable
                ' Lists vehicles whose offline value is not 3 or is null, showing regno and
                ' returning vhcuuid.
                cmd.CommandText = "select vhcuuid, regno from vehicle where offline!=3 or offline is null"

                cmd.Connection.Open()
                dr = cmd.ExecuteReader
                tbl.Load(dr)
                cmd.Connection.Close()

                cbo.DataSource = tbl
                cbo.DisplayMember = "regno"
                cbo.ValueMember = "vhcuuid"
                cbo.DropDownStyle = ComboBoxStyle.DropDownList
                AddHandler .MouseUp, AddressOf Me.ctrl_MouseClick 'wire up each cbo to click
            End With
            regNoCount = regNoCount + 1

            pJS.Controls.Add(cbo)
        Else
            MsgBox("Reg No exists.")
        End If
    End Sub
#Region "Compulsary"
    ''' <summary>
    ''' Like the other fixed fields, membership end is single-instance, and the name
    ''' js_membershipEnd is what btnOpen_Click looks for when reloading.
    ''' </summary>
    Private Sub btnMembershipEnd_Click(sender As Object, e As EventArgs) Handles btnMembershipEnd.Click
        Dim objCtrl As Control() = pJS.Controls.Find("js_membershipEnd", False)
        If objCtrl.Count = 0 Then

            Dim txtEnd As New TextBox
            With txtEnd
                .Name = "js_membershipEnd"
                .Width = 100
                .Height = 20
                .Text = "Membership End"
                .Location = New Drawing.Point(20, 20)
                AddHandler .MouseUp, AddressOf Me.ctrl_MouseClick
            End With

            pJS.Controls.Add(txtEnd)
        Else
            MsgBox("Membership end exists.")
        End If
    End Sub

    ''' <summary>
    ''' Same single-instance pattern, under the name js_membershipStart.
    ''' </summary>
    Private Sub btnMembershipStart_Click(sender As Object, e As EventArgs) Handles btnMembershipStart.Click
        Dim objCtrl As Control() = pJS.Controls.Find("js_membershipStart", False)
        If objCtrl.Count = 0 Then

            Dim txtStart As New TextBox
            With txtStart
                .Name = "js_membershipStart"
                .Width = 100
                .Height = 20
                .Text = "Membership Start"
                .Location = New Drawing.Point(20, 20)
                AddHandler .MouseUp, AddressOf Me.ctrl_MouseClick
            End With

            pJS.Controls.Add(txtStart)
        Else
            MsgBox("Membership start exists.")
        End If
    End Sub

    ''' <summary>
    ''' Same single-instance pattern, under the name js_prepaidCredit.
    ''' </summary>
    Private Sub btnPrepaidCredit_Click(sender As Object, e As EventArgs) Handles btnPrepaidCredit.Click
        Dim objCtrl As Control() = pJS.Controls.Find("js_prepaidCredit", False)
        If objCtrl.Count = 0 Then

            Dim txtPrepaidCrd As New TextBox
            With txtPrepaidCrd
                .Name = "js_prepaidCredit"
                .Width = 100
                .Height = 20
                .Text = "Prepaid Credit"
                .Location = New Drawing.Point(20, 20)
                AddHandler .MouseUp, AddressOf Me.ctrl_MouseClick
            End With

            pJS.Controls.Add(txtPrepaidCrd)
        Else
            MsgBox("Prepaid credit exists.")
        End If
    End Sub
#End Region

#Region "Fixed data field"

    ''' <summary>
    ''' The toolbar buttons only delegate to the creators above, which do the naming, counting and
    ''' duplicate checks.
    ''' </summary>
    Private Sub btnTextBox_Click(sender As Object, e As EventArgs) Handles btnTextBox.Click
        newTxt()
    End Sub

    Private Sub btnChk_Click(sender As Object, e As EventArgs) Handles btnChk.Click
        newChk()
    End Sub

    Private Sub btnJsNo_Click(sender As Object, e As EventArgs) Handles btnJsNo.Click
        newJsNo()
    End Sub

    Private Sub btnLabel_Click(sender As Object, e As EventArgs) Handles btnLabel.Click
        newlbl()
    End Sub

    Private Sub btnCustomerName_Click(sender As Object, e As EventArgs) Handles btnCustomerName.Click
        newCustName()
    End Sub

    Private Sub btnJsDate_Click(sender As Object, e As EventArgs) Handles btnJsDate.Click
        newDate()
    End Sub
#End Region
    ''' <summary>
    ''' Delegates to newVehicleRegNo, which applies the previous-number duplicate check.
    ''' </summary>
    Private Sub btnVehicleRegNo_Click(sender As Object, e As EventArgs) Handles btnVehicleRegNo.Click
        newVehicleRegNo()
    End Sub

End Class
