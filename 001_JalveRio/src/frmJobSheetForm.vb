' Edits job sheets. Blank templates come from the XML files in the jobsheet folder under
' SettingLoc, and saved sheets are read from the jobsheet table into the grid. Picking either one
' makes clsJobSheet build controls inside picJs. The form then finds those controls by fixed names
' (js_cust, js_dtp and others) to set defaults and to wire the customer combo to fill in credit
' and membership fields. Save and Update hand the shared selectedjobsheetuuid and imagefilename to
' clsJobSheet.saveJobSheet, passing an empty uuid when the form reports a new sheet, and then
' reload the grid.
Imports JalveRio.modGlobals
Imports System.Data.SqlClient
Public Class frmJobSheetForm
    Public imagefilename As String
    ''' <summary>
    ''' Empty when the sheet on screen came from a template; holds a grid row's uuid once one is
    ''' focused. Save and Update both branch on it.
    ''' </summary>
    Public selectedjobsheetuuid As String
    ''' <summary>
    ''' Read only in Load, together with imagefilename, when a caller sets a uuid before the form is
    ''' shown.
    ''' </summary>
    Public selectedjobsheetdata As String


    Private Sub frmJobSheetForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost

        ' Both are cleared so that a reopened form rebuilds the controls and the template list
        ' from scratch.
        picJs.Controls.Clear()
        lstWorkSheet.Items.Clear()

        Dim tdi As New System.IO.DirectoryInfo(SettingLoc & "jobsheet\")
        Dim tFi As System.IO.FileInfo() = tdi.GetFiles("*.xml")
        For Each tFiTemp As System.IO.FileInfo In tFi
            ' The template name is the file name up to its first dot, so "service.v2.xml" is
            ' listed as "service".
            lstWorkSheet.Items.Add(tFiTemp.Name.Substring(0, tFiTemp.Name.IndexOf(".")))
        Next
        populateGV()

        ' A caller that preset the uuid and data gets that saved sheet drawn straight away instead
        ' of an empty panel.
        If selectedjobsheetuuid <> "" Then
            Dim myJobSheet As New clsJobSheet
            myJobSheet.loadJobSheetData(selectedjobsheetdata, imagefilename, picJs)

            'bind event
            Dim selectCustControl As Control() = picJs.Controls.Find("js_cust", False)
            If selectCustControl.Count > 0 Then
                Dim cbox As ComboBox = selectCustControl(0)
                ' The handler is removed before it is added so that it stays attached once.
                ' RemoveHandler on a handler that is not attached does nothing.
                RemoveHandler cbox.SelectedValueChanged, AddressOf js_cust_SelectedValueChanged
                AddHandler cbox.SelectedValueChanged, AddressOf js_cust_SelectedValueChanged

            End If
        End If
    End Sub

    Private Sub js_cust_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim selectCustControl As Control() = picJs.Controls.Find("js_cust", False)

        Dim cbox As ComboBox = selectCustControl(0)
        ' An empty selected value means no customer is chosen, so no contact lookups are made.
        If cbox.SelectedValue <> "" Then
            Dim methods As New ixlavel.Contacts(WELSALIX3x, WELSALIX3x.companyid, WELSALIXAdmin3x.varAPIKey, WELSALIX3x.branchid, WELSALIXAdmin3x.varCurrency, sqlceloc, sqlServerloc)
            Dim contactid As String = cbox.SelectedValue

            ' Each target field is filled only if the loaded layout contains a control with that
            ' name.
            Dim selectArray As Control() = picJs.Controls.Find("js_prepaidCredit", False)
            If selectArray.Count > 0 Then
                Dim balance As String = methods.getMemberCreditBalance(contactid)
                selectArray(0).Text = balance

            End If
            selectArray = picJs.Controls.Find("js_membershipStart", False)
            If selectArray.Count > 0 Then
                ' Keeps the first ten characters, the date part of a value that starts as
                ' yyyy-MM-dd. Substring throws if the returned string is shorter than ten
                ' characters.
                Dim membershipstart As String = methods.getMemberActivateFrom(contactid).Substring(0, 10)
                selectArray(0).Text = membershipstart

            End If
            selectArray = picJs.Controls.Find("js_membershipEnd", False)
            If selectArray.Count > 0 Then
                Dim membershipend As String = methods.getMemberActivateTo(contactid).Substring(0, 10)
                selectArray(0).Text = membershipend

            End If
        End If

    End Sub

    Private Sub populateGV()
        Dim DBcmd As SqlCommand = DB.getlzcmd
        ' Newest first, so the grid's row 1 is the most recent sheet.
        DBcmd.CommandText = "select jobsheetuuid, jobsheetno, companyid, created_date, jobsheetdate, adminuuid, data, refuuid, customeruuid, imagefilename FROM jobsheet ORDER BY created_date desc"
        DBcmd.Connection.Open()
        Dim reader As SqlDataReader = DBcmd.ExecuteReader
        Dim PackDT As New DataTable
        PackDT.Load(reader)
        DBcmd.Connection.Close()

        gcJS.DataSource = PackDT

        gvJS.OptionsBehavior.Editable = False
        ' Every column is hidden except the number and the date. The hidden uuid, data and
        ' imagefilename fields stay in the rows for gvJS_FocusedRowChanged to read.
        gvJS.PopulateColumns()
        For Each column As DevExpress.XtraGrid.Columns.GridColumn In gvJS.Columns
            column.Visible = False
            column.OptionsColumn.ShowInCustomizationForm = False
            Select Case column.FieldName
                Case "jobsheetno"
                    column.Visible = True
                    column.Caption = "JobSheet No"
                Case "created_date"
                    column.Visible = True
                    column.Caption = "Date"
                    column.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
                    column.DisplayFormat.FormatString = "yyyy-MM-dd"
            End Select
        Next

    End Sub
    Private Sub tsbtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtnSave.Click
        Dim myJobSheet As New clsJobSheet
        If selectedjobsheetuuid <> "" Then
            'loaded jobsheet
            Dim ans As MsgBoxResult = MsgBox("This is loaded jobsheet, please confirm you want to save it as new jobsheet.", MsgBoxStyle.YesNo)
            If ans = MsgBoxResult.Yes Then
                'save new
                myJobSheet.saveJobSheet("", picJs, imagefilename)
                MsgBox("Data saved as new jobsheet.")
            Else
                'save as the exist
                myJobSheet.saveJobSheet(selectedjobsheetuuid, picJs, imagefilename)
                MsgBox("Data updated.")
            End If
        Else
            'save new
            myJobSheet.saveJobSheet("", picJs, imagefilename)
            MsgBox("Data saved as new jobsheet.")
        End If
        ' Reloads the grid so that a newly saved sheet appears at the top.
        populateGV()

    End Sub


    Private Sub lstWorkSheet_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstWorkSheet.SelectedIndexChanged
        Dim myJobSheet As New clsJobSheet
        myJobSheet.loadJobSheet(lstWorkSheet.Text, picJs)

        'default value
        Dim selectDtpArray As Control() = picJs.Controls.Find("js_dtp", False)
        If selectDtpArray.Count > 0 Then
            Dim dtp As System.Windows.Forms.DateTimePicker = selectDtpArray(0)
            dtp.Value = Now
        End If


        'bind event
        Dim selectCustControl As Control() = picJs.Controls.Find("js_cust", False)
        If selectCustControl.Count > 0 Then
            Dim cbox As ComboBox = selectCustControl(0)
            RemoveHandler cbox.SelectedValueChanged, AddressOf js_cust_SelectedValueChanged
            AddHandler cbox.SelectedValueChanged, AddressOf js_cust_SelectedValueChanged

        End If

        ' The picture file sits next to the template with the same base name. If it is absent,
        ' imagefilename keeps whatever it held before.
        Dim imgFile As String = SettingLoc & "jobsheet\" & lstWorkSheet.Text & ".picture"
        If IO.File.Exists(imgFile) Then
            imagefilename = lstWorkSheet.Text & ".picture"
        End If

        ' Clearing the uuid marks the sheet as new, so Update refuses it and Save stores a new
        ' record.
        selectedjobsheetuuid = ""

    End Sub

    Private Sub gvJS_CustomDrawRowIndicator(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowIndicatorCustomDrawEventArgs) Handles gvJS.CustomDrawRowIndicator
        ' Row handles start at 0, so handle 0 shows "1". Negative handles keep their default text.
        If (e.RowHandle > -1) Then e.Info.DisplayText = (e.RowHandle + 1).ToString()
    End Sub

    Private Sub gvJS_FocusedRowChanged(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.FocusedRowChangedEventArgs) Handles gvJS.FocusedRowChanged
        Dim row As DataRow = gvJS.GetFocusedDataRow
        Dim uuid As String = row("jobsheetuuid")
        Dim data As String = row("data")
        ' This local hides the form field of the same name, so the field itself is not changed
        ' here.
        Dim imagefilename As String = row("imagefilename")
        selectedjobsheetuuid = uuid

        Dim myJobSheet As New clsJobSheet
        myJobSheet.loadJobSheetData(data, imagefilename, picJs)


    End Sub

    Public Sub loadJobSheet(ByVal jobsheetuuid As String)
        Dim row As DataRow = gvJS.GetFocusedDataRow

    End Sub

    Private Sub tsBtnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnPrint.Click
        Dim pd As New PrintPreviewDialog
        With pd
            .TopMost = WELSALIXAdmin3x.varTopMost
            .Document = Me.PrintDocument1
            .ShowDialog()
        End With
    End Sub

    Private Sub PrintDocument1_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        Dim bm As New Bitmap(picJs.Width, picJs.Height)
        ' Captures picJs and its child controls at their screen size and draws them at the page's
        ' top-left corner.
        picJs.DrawToBitmap(bm, New Rectangle(0, 0, picJs.Width, picJs.Height))
        e.Graphics.DrawImage(bm, 0, 0)
    End Sub

    Private Sub SplitContainer1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles SplitContainer1.Resize

        Try
            ' Forces the splitter back to 383 pixels on every resize. Any exception from setting
            ' it is swallowed.
            SplitContainer1.SplitterDistance = 383
        Catch ex As Exception
        End Try

    End Sub

    Private Sub tsBtnUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnUpdate.Click
        Dim myJobSheet As New clsJobSheet
        ' Updating is allowed only for a sheet that was loaded from the grid.
        If selectedjobsheetuuid <> "" Then
            'save as the exist
            myJobSheet.saveJobSheet(selectedjobsheetuuid, picJs, imagefilename)
            MsgBox("Data updated.")
        Else
            MsgBox("Please save as new jobsheet.")
        End If
        populateGV()

    End Sub
End Class
