Imports Xunit
Imports System.Reflection
Imports JalveRio

' Quotations, appointments, CRM, messages, pets, vehicles, job sheets and calls (issue 24): each job's form opened as
' its menu opens it, driven through its controls, the result read back from the database or the printed document.
Public MustInherit Class CrmDrive
    Implements IDisposable

    ''' <summary>
    ''' After each test the pictures and fonts its forms let go are finalized while drawing still runs: left to the
    ''' runner's exit, their finalizers fail in GDI+ and the run's summary is lost.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        GC.Collect()
        GC.WaitForPendingFinalizers()
    End Sub
    Public Shared Function member(ByVal o As Object, ByVal name As String) As Object
        Dim flags As BindingFlags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic
        Dim pr As PropertyInfo = o.GetType.GetProperty(name, flags)
        If pr IsNot Nothing Then Return pr.GetValue(o, Nothing)
        Return o.GetType.GetField(name, flags).GetValue(o)
    End Function

    Public Shared Function ctl(ByVal o As Object, ByVal name As String) As Control
        Return CType(member(o, name), Control)
    End Function

    Public Shared Sub click(ByVal o As Object, ByVal name As String)
        CType(member(o, name), Button).PerformClick()
    End Sub

    Public Shared Function scalar(ByVal sql As String, ParamArray values() As Object) As Object
        Dim cmd As SqlClient.SqlCommand = modGlobals.getCmd()
        For i As Integer = 0 To values.Length - 1
            cmd.Parameters.AddWithValue("@p" & i, values(i))
        Next
        cmd.Connection.Open()
        Try
            cmd.CommandText = sql
            Return cmd.ExecuteScalar()
        Finally
            cmd.Connection.Close()
        End Try
    End Function

    ''' <summary>A value from the local catalog (the one the program reaches through DB.getlzcmd).</summary>
    Public Shared Function localScalar(ByVal sql As String) As Object
        Dim cmd As SqlClient.SqlCommand = modGlobals.DB.getlzcmd()
        cmd.Connection.Open()
        Try
            cmd.CommandText = sql
            Return cmd.ExecuteScalar()
        Finally
            cmd.Connection.Close()
        End Try
    End Function

    ''' <summary>Raises a grid view's Click (or another of its Raise... events) as a click on its focused row does.</summary>
    Public Shared Sub raiseView(ByVal view As Object, ByVal what As String)
        Dim m As MethodInfo = view.GetType.GetMethod(what, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public)
        m.Invoke(view, New Object() {New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)})
    End Sub

    ''' <summary>
    ''' Runs the steps on the forms that show while a modal dialog is open: each tick, the first step whose form is
    ''' visible runs on it once (steps in order). The texts of the message boxes answered are kept in Said.
    ''' </summary>
    Public Class Answers
        Implements IDisposable
        Private ReadOnly t As New Timer With {.Interval = 300}
        Private ReadOnly steps As New List(Of KeyValuePair(Of Func(Of Form, Boolean), Action(Of Form)))
        Public ReadOnly Said As New List(Of String)
        Public ReadOnly Errors As New List(Of String)

        Public Sub New()
            AddHandler t.Tick, AddressOf tick
            t.Start()
        End Sub

        Public Function [When](ByVal isIt As Func(Of Form, Boolean), ByVal act As Action(Of Form)) As Answers
            steps.Add(New KeyValuePair(Of Func(Of Form, Boolean), Action(Of Form))(isIt, act))
            Return Me
        End Function

        ''' <summary>Answers the next message box (the program's own top message boxes or a MsgBox) with its first button.</summary>
        Public Function Ok() As Answers
            Return [When](Function(f) TypeOf f Is frmTopMsgBox OrElse f.GetType.Name.Contains("MessageBox"), AddressOf pressFirst)
        End Function

        Private Sub pressFirst(ByVal f As Form)
            Dim texts As New List(Of String)
            Dim buttons As New List(Of Button)
            walk(f, texts, buttons)
            Said.Add(String.Join(" ", texts))
            If TypeOf f Is frmTopMsgBox Then
                CType(f, frmTopMsgBox).Button1.PerformClick()
            ElseIf buttons.Count > 0 Then
                Dim yes As Button = buttons.FirstOrDefault(Function(b) {"ok", "yes"}.Contains(b.Text.Replace("&", "").ToLower()))
                If yes Is Nothing Then yes = buttons(0)
                yes.PerformClick()
            Else
                f.Close()
            End If
        End Sub

        Private Shared Sub walk(ByVal c As Control, ByVal texts As List(Of String), ByVal buttons As List(Of Button))
            For Each ch As Control In c.Controls
                If TypeOf ch Is Button Then
                    If ch.Visible Then buttons.Add(CType(ch, Button))
                ElseIf ch.Visible AndAlso ch.Text <> "" Then
                    texts.Add(ch.Text)
                End If
                walk(ch, texts, buttons)
            Next
            If c.GetType.Name.Contains("MessageBox") Then
                Dim fi As FieldInfo = c.GetType.GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
                If fi IsNot Nothing Then texts.Add(CStr(fi.GetValue(c)))
            End If
        End Sub

        Private Sub tick(ByVal sender As Object, ByVal e As EventArgs)
            If steps.Count = 0 Then Return
            Dim st As KeyValuePair(Of Func(Of Form, Boolean), Action(Of Form)) = steps(0)
            ' Only the form on top (the active one, else the last shown): the forms under a modal dialog wait.
            Dim top As Form = Form.ActiveForm
            Dim open As List(Of Form) = Application.OpenForms.Cast(Of Form)().ToList()
            If top Is Nothing OrElse Not top.Visible OrElse open.Contains(top) Then top = open.LastOrDefault(Function(x) x.Visible)
            If top Is Nothing Then Return
            For Each f As Form In New Form() {top}
                If f.Visible AndAlso st.Key(f) Then
                    steps.RemoveAt(0)
                    ' Run from the message loop, not inside the tick, so a dialog that the step opens gets ticks of its own.
                    Dim target As Form = f
                    f.BeginInvoke(New MethodInvoker(Sub()
                                                        Try
                                                            st.Value.Invoke(target)
                                                        Catch ex As Exception
                                                            Errors.Add(target.Name & ": " & ex.ToString())
                                                            steps.Clear()
                                                            target.Close()
                                                        End Try
                                                    End Sub))
                    Return
                End If
            Next
        End Sub

        Public ReadOnly Property Left As Integer
            Get
                Return steps.Count
            End Get
        End Property

        Public Sub Dispose() Implements IDisposable.Dispose
            t.Stop()
            t.Dispose()
        End Sub
    End Class

    Public Shared Sub newItem(ByVal name As String, ByVal code As String, ByVal price As String)
        Dim it As New clsInventory3x.item
        For Each fi As FieldInfo In it.GetType.GetFields()
            If fi.FieldType Is GetType(String) Then fi.SetValue(it, "")
        Next
        it.name = name : it.mfgcode = code : it.price = price : it.cost = "1" : it.costtype = "Fixed Cost"
        it.onhand = "0" : it.initialonhand = "0" : it.status = "Active" : it.reloadCredit = "0"
        it.unitName = "pcs" : it.unituuid = modGlobals.inventory3x_cls.insertItemUnit("pcs")
        it.qty_limit = -1 : it.disc_qty_limit = -1 : it.display = 1 : it.price_changable = 1 : it.allCategories = 1 : it.allBranches = 1
        modGlobals.inventory3x_cls.newItem(it)
    End Sub

    ''' <summary>The newest preview PDF whose name starts so (the report stand-in writes them under $TMPDIR/xreports-preview).</summary>
    Public Shared Function newestPreview(ByVal start As String) As String
        Dim dir As New IO.DirectoryInfo(IO.Path.Combine(IO.Path.GetTempPath(), "xreports-preview"))
        Dim f As IO.FileInfo = dir.GetFiles(start & "*.pdf").OrderByDescending(Function(x) x.LastWriteTimeUtc).First()
        Return f.FullName
    End Function

    Public Shared Function pdfText(ByVal path As String) As String
        Dim psi As New ProcessStartInfo("pdftotext", "-layout """ & path & """ -")
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        Using p As Process = Process.Start(psi)
            Dim s As String = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return s
        End Using
    End Function

    ''' <summary>The rows a grid shows, each as its values joined by "|".</summary>
    Public Shared Function rowsOf(ByVal grid As Object) As List(Of String)
        Dim src As Object = CType(grid, DevExpress.XtraGrid.GridControl).DataSource
        Dim rows As New List(Of String)
        Dim dt As DataTable = TryCast(src, DataTable)
        If dt Is Nothing AndAlso TypeOf src Is DataView Then dt = CType(src, DataView).ToTable()
        If dt Is Nothing AndAlso TypeOf src Is DataSet Then dt = CType(src, DataSet).Tables(0)
        If dt IsNot Nothing Then
            For Each r As DataRow In dt.Rows
                If r.RowState <> DataRowState.Deleted Then rows.Add(String.Join("|", r.ItemArray.Select(Function(x) x.ToString)))
            Next
        End If
        Return rows
    End Function

    Public Shared Function rowsOfSql(ByVal sql As String, ParamArray values() As Object) As List(Of String)
        Dim cmd As SqlClient.SqlCommand = modGlobals.getCmd()
        For i As Integer = 0 To values.Length - 1
            cmd.Parameters.AddWithValue("@p" & i, values(i))
        Next
        cmd.CommandText = sql
        Dim dt As New DataTable
        Dim da As New SqlClient.SqlDataAdapter(cmd)
        da.Fill(dt)
        Return dt.Rows.Cast(Of DataRow)().Select(Function(r) String.Join("|", r.ItemArray.Select(Function(x) x.ToString))).ToList()
    End Function

    Public Shared Sub closePreviews()
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If f.GetType.Name.StartsWith("PrintPreview") Then f.Close()
        Next
    End Sub

    Public Shared Sub loginCashier()
        If modGlobals.WELSALIX3x IsNot Nothing Then modGlobals.WELSALIX3x.clearUser()
        Assert.True(TryStart.Login(New frmLogin4x, "cashier", "secret"))
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If TypeOf f Is frmPOS25x Then f.Hide()
        Next
    End Sub
End Class

<Collection("program")>
Public Class QuotationTests
    Inherits CrmDrive

    Public Sub New(ByVal start As StartFixture)
        loginCashier()
    End Sub

    ''' <summary>Picks the item named in the item list dialog by searching its code and clicking its row.</summary>
    Private Shared Sub pickItem(ByVal f As Form, ByVal code As String)
        Dim il As frmItemList3x = CType(f, frmItemList3x)
        il.txtMfgCode.Text = code
        click(il, "btnSearch")
        Dim gv As Object = member(il, "gvInventoryItem")
        gv.FocusedRowHandle = 0
        gv.SelectRow(0)
        raiseView(gv, "RaiseClick")
    End Sub

    <Fact>
    Public Sub quotationSettingNumbersTheNextQuotationAndAHeaderIsOffered()
        Using a As New Answers
            a.When(Function(f) TypeOf f Is frmQuotationSetting, Sub(f)
                                                                   ctl(f, "txtQuotationPrefix").Text = "QT-"
                                                                   ctl(f, "txtQuotationSuffix").Text = "0041"
                                                                   CType(member(f, "tsBtnSave"), ToolStripItem).PerformClick()
                                                               End Sub).Ok() _
             .When(Function(f) TypeOf f Is frmQuotationSetting AndAlso f.Visible, Sub(f) f.Close())
            TryStart.DefaultForm("frmQuotationSetting").ShowDialog()
            Assert.Empty(a.Errors)
            Assert.Equal("Setting saved", a.Said(0).Trim())
        End Using
        Using a As New Answers
            a.When(Function(f) TypeOf f Is frmQuotationHeader, Sub(f)
                                                                  ctl(f, "txtQuotationHeader").Text = "Renovation works"
                                                                  click(f, "btnSave")
                                                              End Sub).Ok() _
             .When(Function(f) TypeOf f Is frmQuotationHeader, Sub(f) f.Close())
            TryStart.DefaultForm("frmQuotationHeader").ShowDialog()
            Assert.Equal("Quotation header inserted", a.Said(0).Trim())
        End Using
        ' A new quotation shows the number it will take and offers the header.
        Dim q As frmQuotationNew = CType(TryStart.DefaultForm("frmQuotationNew"), frmQuotationNew)
        q.selectedQuotationuuid = ""
        Dim nextNo As String = "", headers As New List(Of String)
        Using a As New Answers
            a.When(Function(f) f Is q, Sub(f)
                                          nextNo = ctl(f, "lblNextPossibleQuote").Text
                                          Dim cbo As ComboBox = CType(member(f, "cboHeaderTitle"), ComboBox)
                                          For Each it As Object In cbo.Items
                                              headers.Add(cbo.GetItemText(it))
                                          Next
                                          f.Close()
                                      End Sub)
            q.ShowDialog()
        End Using
        Assert.Equal("QT-0041", nextNo)
        Assert.Contains("Renovation works", headers)
        ' Taking the number moves the counter on, keeping its width.
        Dim cls As New ixlavel.clsQuotation(modGlobals.WELSALIX3x, modGlobals.db_conn)
        Assert.Equal("QT-0041", cls.getNewQuotationNo(True))
        Assert.Equal("QT-0042", cls.getNewQuotationNo(False))
    End Sub

    <Fact>
    Public Sub newQuotationWithTwoItemsIsSavedListedAndPrinted()
        newItem("Quote Lamp", "QL01", "40.00")
        newItem("Quote Cable", "QC02", "2.50")
        ' A status made in the status form, as the Quotation Status menu opens it.
        Using a As New Answers
            a.When(Function(f) TypeOf f Is frmQuotationStatus, Sub(f)
                                                                  ctl(f, "txtQuotationStatus").Text = "Sent to customer"
                                                                  click(f, "btnSave")
                                                              End Sub).Ok() _
             .When(Function(f) TypeOf f Is frmQuotationStatus, Sub(f) f.Close())
            TryStart.DefaultForm("frmQuotationStatus").ShowDialog()
            Assert.Equal("Quotation status inserted", a.Said(0).Trim())
        End Using
        Dim statusuuid As String = CStr(scalar("select statusuuid from quotationstatus where statusname = 'Sent to customer'"))

        Dim q As frmQuotationNew = CType(TryStart.DefaultForm("frmQuotationNew"), frmQuotationNew)
        q.selectedQuotationuuid = ""
        Dim quotes As Integer = CInt(scalar("select count(*) from quotation"))
        Using a As New Answers
            a.When(Function(f) TypeOf f Is frmQuotationNew, Sub(f) click(f, "btnSave")).Ok() _
             .When(Function(f) TypeOf f Is frmQuotationNew, Sub(f) click(f, "btnItemList")) _
             .When(Function(f) TypeOf f Is frmItemList3x, Sub(f) pickItem(f, "QL01")) _
             .When(Function(f) TypeOf f Is frmQuotationNew, Sub(f) click(f, "btnItemList")) _
             .When(Function(f) TypeOf f Is frmItemList3x, Sub(f) pickItem(f, "QC02")) _
             .When(Function(f) TypeOf f Is frmQuotationNew, Sub(f)
                                                               ctl(f, "txtQuotationTitle").Text = "Lamps for the hall"
                                                               CType(member(f, "cboStatus"), ComboBox).SelectedValue = statusuuid
                                                               click(f, "btnSave")
                                                           End Sub).Ok() _
             .When(Function(f) TypeOf f Is frmQuotationNew, Sub(f) CType(member(f, "tsBtnPrint"), ToolStripItem).PerformClick()) _
             .When(Function(f) f.GetType.Name.StartsWith("PrintPreview"), Sub(f) f.Hide()) _
             .When(Function(f) TypeOf f Is frmQuotationNew, Sub(f) f.Close())
            q.ShowDialog()
            Assert.Empty(a.Errors)
            Assert.Equal(0, a.Left)
            Assert.Equal("Quotation detail is empty.", a.Said(0).Trim())
        End Using
        Assert.Equal(quotes + 1, CInt(scalar("select count(*) from quotation")))
        Dim quoteuuid As String = CStr(scalar("select quoteuuid from quotation where quotationtitle = 'Lamps for the hall'"))
        Assert.Equal(statusuuid, CStr(scalar("select statusuuid from quotation where quoteuuid = @p0", quoteuuid)))
        Assert.Equal(2, CInt(scalar("select count(*) from quotationdetail where quoteuuid = @p0 and (offline <> '3' or offline is null)", quoteuuid)))
        Assert.Equal(42.5, CDbl(scalar("select sum(itemprice * itemqty) from quotationdetail where quoteuuid = @p0 and (offline <> '3' or offline is null)", quoteuuid)))
        Dim pdf As String = newestPreview("quotation")
        Dim text As String = pdfText(pdf)
        Assert.Contains("Quote Lamp", text)
        Assert.Contains("Quote Cable", text)
        closePreviews()
    End Sub
End Class

<Collection("program")>
Public Class VehicleAndPetTests
    Inherits CrmDrive

    Public Sub New(ByVal start As StartFixture)
        loginCashier()
    End Sub

    ''' <summary>Fills and saves the new vehicle form, as the New Vehicle menu opens it; returns the messages shown.</summary>
    Private Shared Function newVehicle(ByVal regNo As String, ByVal model As String) As Answers
        Dim a As New Answers
        Dim fv As frmVehicleNew = CType(TryStart.DefaultForm("frmVehicleNew"), frmVehicleNew)
        fv.selectedVehicleuuid = ""
        a.When(Function(f) TypeOf f Is frmVehicleNew, Sub(f)
                                                         ctl(f, "txtRegNo").Text = regNo
                                                         ctl(f, "cboModel").Text = model
                                                         ctl(f, "txtMileage").Text = "12000"
                                                         CType(member(f, "tsBtnSave"), ToolStripItem).PerformClick()
                                                     End Sub).Ok() _
         .When(Function(f) TypeOf f Is frmVehicleNew, Sub(f) f.Close())
        fv.ShowDialog()
        a.Dispose()
        Return a
    End Function

    <Fact>
    Public Sub newVehiclesAreSavedAndListedAndARepeatedPlateIsRefused()
        Dim first As Answers = newVehicle("WXY 1234", "Saga")
        Assert.Empty(first.Errors)
        Assert.Equal("Vehicle saved", first.Said(0).Trim())
        Assert.Equal("Vehicle saved", newVehicle("ABC 77", "Myvi").Said(0).Trim())
        Dim again As Answers = newVehicle("WXY 1234", "Wira")
        Assert.Contains("Reg. no./Plate no. existed.", again.Said(0))
        Assert.Equal(1, CInt(scalar("select count(*) from vehicle where regno = 'WXY 1234' and (offline <> '3' or offline is null)")))
        Assert.Equal("Saga", CStr(scalar("select model from vehicle where regno = 'WXY 1234'")))

        Dim list As Form = TryStart.DefaultForm("frmVehicleList")
        Dim shown As New List(Of String)
        Using a As New Answers
            a.When(Function(f) f Is list, Sub(f)
                                              Dim dv As DataView = CType(CType(member(f, "gcVehicleList"), Object).DataSource, DataView)
                                              For Each r As DataRowView In dv
                                                  shown.Add(r.Row.ItemArray.Select(Function(x) x.ToString).Aggregate(Function(x, y) x & "|" & y))
                                              Next
                                              f.Close()
                                          End Sub)
            list.ShowDialog()
            Assert.Empty(a.Errors)
        End Using
        Assert.Contains(shown, Function(s) s.Contains("WXY 1234"))
        Assert.Contains(shown, Function(s) s.Contains("ABC 77"))
    End Sub

    ''' <summary>Fills and saves the new pet form, as the till's New Pet menu opens it.</summary>
    Private Shared Sub newPet(ByVal name As String, ByVal kind As String)
        Using a As New Answers
            a.When(Function(f) TypeOf f Is frmPetNew, Sub(f)
                                                         ctl(f, "txtName").Text = name
                                                         ctl(f, "cboType").Text = kind
                                                         CType(member(f, "tsBtnSave"), ToolStripItem).PerformClick()
                                                     End Sub).Ok() _
             .When(Function(f) TypeOf f Is frmPetNew AndAlso f.Visible, Sub(f) f.Close())
            TryStart.DefaultForm("frmPetNew").ShowDialog()
            Assert.Empty(a.Errors)
            Assert.Equal("Pet saved", a.Said(0).Trim())
        End Using
    End Sub

    <Fact>
    Public Sub petJobSheetNeedsAPetIsSavedAndPrinted()
        newPet("Rex", "Dog")
        Dim js As frmPetJobSheet = CType(TryStart.DefaultForm("frmPetJobSheet"), frmPetJobSheet)
        js.selectedpetjobuuid = ""
        Using a As New Answers
            ' The job sheet list's New: Save As with no pet, then the pet picked from the pet list.
            a.When(Function(f) f Is js, Sub(f) CType(member(f, "tsBtnSaveAs"), ToolStripItem).PerformClick()).Ok() _
             .When(Function(f) f Is js, Sub(f) click(f, "btnLoadPet")) _
             .When(Function(f) TypeOf f Is frmPetList, Sub(f)
                                                          Dim gv As DevExpress.XtraGrid.Views.Grid.GridView = CType(member(f, "gvPet"), DevExpress.XtraGrid.Views.Grid.GridView)
                                                          For i As Integer = 0 To gv.RowCount - 1
                                                              If CStr(gv.GetRowCellValue(i, "name") & "") = "Rex" Then gv.FocusedRowHandle = i : gv.SelectRow(i)
                                                          Next
                                                          CType(member(f, "ToolStripButton2"), ToolStripItem).PerformClick()
                                                      End Sub) _
             .When(Function(f) f Is js, Sub(f)
                                           ctl(f, "txtRemark").Text = "Ear cleaning, nails"
                                           CType(member(f, "tsBtnSaveAs"), ToolStripItem).PerformClick()
                                       End Sub).Ok() _
             .When(Function(f) f Is js, Sub(f) CType(member(f, "tsBtnPrint"), ToolStripItem).PerformClick()) _
             .When(Function(f) f.GetType.Name.StartsWith("PrintPreview"), Sub(f) f.Hide()) _
             .When(Function(f) f Is js, Sub(f) f.Close())
            js.ShowDialog()
            Assert.Empty(a.Errors)
            Assert.Equal(0, a.Left)
            Assert.Contains("Please select a pet.", a.Said(0))
            Assert.Contains("Pet job sheet saved.", a.Said(1))
        End Using
        Dim petuuid As String = CStr(scalar("select petuuid from pet where name = 'Rex'"))
        Assert.Equal(1, CInt(scalar("select count(*) from pet_jobsheet where petuuid = @p0", petuuid)))
        Assert.Contains("Rex", pdfText(newestPreview("petJobSheet")))
        closePreviews()
    End Sub

    <Fact>
    Public Sub newPetsAreSavedAndListed()
        newPet("Milo", "Dog")
        newPet("Luna", "Cat")
        Assert.Equal("Cat", CStr(scalar("select type from pet where name = 'Luna'")))

        Dim list As Form = TryStart.DefaultForm("frmPetList")
        Dim rows As Integer = 0
        Using a As New Answers
            a.When(Function(f) f Is list, Sub(f)
                                              Dim dt As DataTable = CType(CType(member(f, "gcPet"), Object).DataSource, DataTable)
                                              rows = dt.Select("name in ('Milo', 'Luna')").Length
                                              f.Close()
                                          End Sub)
            list.ShowDialog()
            Assert.Empty(a.Errors)
        End Using
        Assert.Equal(2, rows)
    End Sub
End Class

<Collection("program")>
Public Class AppointmentTests
    Inherits CrmDrive

    Public Sub New(ByVal start As StartFixture)
        loginCashier()
    End Sub

    <Fact>
    Public Sub appointmentsTypedIntoTheEventListAreSavedAndReadBack()
        ' The contact list's Event List menu opens a new list with Show.
        Dim fl As New frmEventList
        fl.Show()
        Try
            ' Rows typed into the list's new-item row land in its table as these do.
            Dim dt As DataTable = CType(CType(member(fl, "gcAppointment"), Object).DataSource, DataTable)
            Dim startAt As Date = Date.Today.AddDays(3).AddHours(10)
            For Each t As String In {"Fitting for Mrs Tan", "Delivery to Jalan Ipoh"}
                Dim r As DataRow = dt.NewRow()
                r("events_heading") = t
                r("events_body") = "booked by phone"
                r("events_time") = startAt
                r("events_time_to") = startAt.AddHours(1)
                dt.Rows.Add(r)
                startAt = startAt.AddDays(1)
            Next
            Using a As New Answers
                a.Ok()
                click(fl, "BtnSaveEvents")
                Assert.Equal("Data saved", a.Said(0).Trim())
            End Using
            Assert.Equal(1, CInt(scalar("select count(*) from events where events_heading = 'Fitting for Mrs Tan'")))
            Assert.Equal(1, CInt(scalar("select count(*) from events where events_heading = 'Delivery to Jalan Ipoh'")))
            Assert.NotEqual("", CStr(scalar("select events_uuid from events where events_heading = 'Delivery to Jalan Ipoh'") & ""))
            ' Saved rows come back in the list (Refresh after Save), latest first.
            dt = CType(CType(member(fl, "gcAppointment"), Object).DataSource, DataTable)
            Assert.Equal("Delivery to Jalan Ipoh", CStr(dt.Rows(0)("events_heading")))
        Finally
            fl.Close()
        End Try
    End Sub
End Class

<Collection("program")>
Public Class CrmTaskTests
    Inherits CrmDrive

    Public Sub New(ByVal start As StartFixture)
        loginCashier()
    End Sub

    <Fact>
    Public Sub newTaskNeedsASubjectIsSavedAndListed()
        Dim fn As frmServiceHistTaskNew = CType(TryStart.DefaultForm("frmServiceHistTaskNew"), frmServiceHistTaskNew)
        For Each subj As String In {"Aircond service at Block C", "Follow up overdue invoice"}
            Dim subject As String = subj
            fn.selectedContactHistoryTaskuuid = ""
            Using a As New Answers
                ' CRM > New Task: Save with no subject first (confirmed), then with one.
                a.When(Function(f) TypeOf f Is frmServiceHistTaskNew, Sub(f)
                                                                         ctl(f, "txtSubject").Text = ""
                                                                         CType(member(f, "tsBtnSave"), ToolStripItem).PerformClick()
                                                                     End Sub).Ok().Ok() _
                 .When(Function(f) TypeOf f Is frmServiceHistTaskNew, Sub(f)
                                                                        ctl(f, "txtSubject").Text = subject
                                                                        CType(member(f, "tsBtnSave"), ToolStripItem).PerformClick()
                                                                    End Sub).Ok().Ok()
                fn.ShowDialog()
                Assert.Empty(a.Errors)
                Assert.Equal(0, a.Left)
                Assert.Equal("Please enter task subject", a.Said(1).Trim())
                Assert.Equal("Contact history task saved", a.Said(3).Trim())
            End Using
        Next
        Assert.Equal(1, CInt(scalar("select count(*) from contacthistory_task where subject = 'Aircond service at Block C'")))

        ' CRM > Task List shows both.
        Dim list As Form = TryStart.DefaultForm("frmServiceHistTask")
        Dim shown As New List(Of String)
        Using a As New Answers
            a.When(Function(f) f Is list, Sub(f)
                                              click(f, "btnSearch")
                                              shown.AddRange(rowsOf(member(f, "gcServiceHistoryTask")))
                                              f.Close()
                                          End Sub)
            list.ShowDialog()
            Assert.Empty(a.Errors)
        End Using
        Assert.Contains(shown, Function(s) s.Contains("Aircond service at Block C"))
        Assert.Contains(shown, Function(s) s.Contains("Follow up overdue invoice"))
    End Sub
End Class

<Collection("program")>
Public Class DocScanTests
    Inherits CrmDrive

    Public Sub New(ByVal start As StartFixture)
        loginCashier()
    End Sub

    <Fact>
    Public Sub scannedPicturesInTheFolderAreReadByOcr()
        Dim dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "docscan_" & Guid.NewGuid.ToString("N"))
        IO.Directory.CreateDirectory(dir)
        For Each t As String() In {New String() {"bill1.png", "INVOICE 4711"}, New String() {"bill2.png", "RECEIPT 0815"}}
            Using bmp As New Bitmap(900, 200)
                Using g As Graphics = Graphics.FromImage(bmp), fnt As New Font(FontFamily.GenericSansSerif, 48, FontStyle.Bold)
                    g.Clear(Color.White)
                    g.DrawString(t(1), fnt, Brushes.Black, 20, 50)
                End Using
                bmp.Save(IO.Path.Combine(dir, t(0)), Imaging.ImageFormat.Png)
            End Using
        Next
        ' The contact list's Scan Document menu shows the form's default instance.
        Dim ds As Form = TryStart.DefaultForm("frmDocScan")
        ds.Show()
        Try
            ctl(ds, "txtScannedFolder").Text = dir
            click(ds, "btnRefresh")
            click(ds, "btnGetInfo")
            Dim excerpt As String = ctl(ds, "txtExcerpt").Text
            Assert.Contains("INVOICE 4711", excerpt)
            Assert.Contains("RECEIPT 0815", excerpt)
            Dim found As List(Of String) = rowsOf(member(ds, "gcResult"))
            Assert.Equal(2, found.Count)
            Assert.Contains(found, Function(s) s.StartsWith(IO.Path.Combine(dir, "bill1.png")) AndAlso s.Contains("INVOICE 4711"))
        Finally
            ' The last picture read stays with the form's OCR component: it is let go here, not at the runner's exit.
            Dim ocr As Object = member(ds, "ocr")
            If ocr.Picture IsNot Nothing Then CType(ocr.Picture, Image).Dispose()
            ds.Close()
        End Try
    End Sub
End Class

<Collection("program")>
Public Class SmsTests
    Inherits CrmDrive

    Public Sub New(ByVal start As StartFixture)
        loginCashier()
    End Sub

    <Fact>
    Public Sub bulkSmsIsRefusedEmptyAndItsCampaignKeptWhenTheGatewayIsOut()
        Dim sms As Form = TryStart.DefaultForm("frmiSMS3x")
        Dim campaigns As Integer = CInt(scalar("select count(*) from sms_campaign"))
        Using a As New Answers
            a.Ok() _
             .When(Function(f) f Is sms, Sub(f)
                                             ctl(f, "txtMsg").Text = ""
                                             ctl(f, "txtPhoneNo").Text = "60123456789"
                                             click(f, "txtSend")
                                         End Sub).Ok() _
             .When(Function(f) f Is sms, Sub(f)
                                             ctl(f, "txtCampaign").Text = "Year end"
                                             ctl(f, "txtPhoneNo").Text = "60123456789,60198765432"
                                             ctl(f, "txtMsg").Text = "Year end sale 10 percent off"
                                             click(f, "txtSend")
                                         End Sub).Ok().Ok() _
             .When(Function(f) f Is sms AndAlso Not ctl(f, "txtSend").Enabled, Sub(f)
                                                                                   Threading.Thread.Sleep(3000)
                                                                                   f.Close()
                                                                               End Sub)
            sms.ShowDialog()
            Assert.Empty(a.Errors)
            Assert.Equal("Message is empty", a.Said(1).Trim())
        End Using
        Assert.Equal(campaigns + 1, CInt(scalar("select count(*) from sms_campaign")))
        Dim campaign As String = CStr(scalar("select sms_campaign_uuid from sms_campaign where sms_campaign_title = 'Year end'"))
        Assert.Equal("Year end sale 10 percent off", CStr(scalar("select messages from sms_campaign where sms_campaign_uuid = @p0", campaign)))
        ' Each number gets its message built; the gateway is an outside host, so none is marked sent.
        Dim dtl As List(Of String) = rowsOfSql("select phone_no, msg, sent_status from sms_campaign_dtl where sms_campaign_uuid = @p0 order by phone_no", campaign)
        Assert.Equal({"60123456789|Year end sale 10 percent off|0", "60198765432|Year end sale 10 percent off|0"}, dtl.ToArray())
    End Sub
End Class

<Collection("program")>
Public Class OptoJobSheetTests
    Inherits CrmDrive

    Public Sub New(ByVal start As StartFixture)
        loginCashier()
    End Sub

    <Fact>
    Public Sub optoJobSheetNeedsACustomerIsSavedWithItsPrescriptionAndPrinted()
        ContactDriver.newContact("Siti Optic", "60123334444")
        Dim js As frmOptoJobSheet = CType(TryStart.DefaultForm("frmOptoJobSheet"), frmOptoJobSheet)
        Using a As New Answers
            ' The job sheet list's New: Save As with no customer, then the customer loaded through the contact search.
            a.When(Function(f) f Is js, Sub(f) CType(member(f, "tsBtnSaveAs"), ToolStripItem).PerformClick()).Ok() _
             .When(Function(f) f Is js, Sub(f) click(f, "btnLoadCustomer")) _
             .When(Function(f) TypeOf f Is frmSearchCustomer3x, Sub(f)
                                                                   Dim gv As DevExpress.XtraGrid.Views.Grid.GridView = CType(member(f, "gvCustomer"), DevExpress.XtraGrid.Views.Grid.GridView)
                                                                   For i As Integer = 0 To gv.RowCount - 1
                                                                       If CStr(gv.GetRowCellValue(i, "comname") & "") = "Siti Optic" Then gv.FocusedRowHandle = i
                                                                   Next
                                                                   click(f, "btnSelect")
                                                               End Sub) _
             .When(Function(f) f Is js, Sub(f)
                                           ctl(f, "txtFrame").Text = "Titan 52"
                                           ctl(f, "txtRSPH").Text = "-1.25"
                                           ctl(f, "txtLSPH").Text = "-1.50"
                                           CType(member(f, "tsBtnSaveAs"), ToolStripItem).PerformClick()
                                       End Sub).Ok() _
             .When(Function(f) f Is js, Sub(f) CType(member(f, "PrintToolStripMenuItem"), ToolStripItem).PerformClick()) _
             .When(Function(f) f.GetType.Name.StartsWith("PrintPreview"), Sub(f) f.Hide()) _
             .When(Function(f) f Is js, Sub(f) f.Close())
            js.ShowDialog()
            Assert.Empty(a.Errors)
            Assert.Equal(0, a.Left)
            Assert.Equal("Please select a customer", a.Said(0).Trim())
            Assert.Equal("Job sheet saved", a.Said(1).Trim())
        End Using
        Assert.Equal("Titan 52", CStr(scalar("select j.frame from jobsheet_opto j join customer c on c.customeruuid = j.customeruuid where c.comname = 'Siti Optic'")))
        Assert.Contains("Titan 52", pdfText(newestPreview("OptoJobSheetSingle")))
        closePreviews()
    End Sub
End Class

<Collection("program")>
Public Class CallTests
    Inherits CrmDrive

    Public Sub New(ByVal start As StartFixture)
        loginCashier()
    End Sub

    <Fact>
    Public Sub softphoneCallIsRecordedAndItsFailureHandled()
        Dim calls As Integer = CInt(scalar("select count(*) from crm_call_hist"))
        Dim phone As Form = TryStart.DefaultForm("PhoneForm")
        Dim said As New List(Of String)
        ' The call list's and the contact's Call show the softphone; no SIP line registers here.
        Using a As New Answers
            a.Ok().Ok().Ok()
            phone.Show()
            Dim waitUntil As Date = Now.AddSeconds(5)
            While Now < waitUntil
                Application.DoEvents()
            End While
            said.AddRange(a.Said)
        End Using
        Using a As New Answers
            a.Ok().Ok().Ok()
            ctl(phone, "txtPhoneToCall").Text = "0312345678"
            click(phone, "btnCall")
            Dim waitUntil As Date = Now.AddSeconds(5)
            While Now < waitUntil
                Application.DoEvents()
            End While
            said.AddRange(a.Said)
            Assert.Empty(a.Errors)
        End Using
        phone.Close()
        Assert.Contains(said, Function(m) m.StartsWith("No setting found, please register a Alienvoip account"))
        Assert.Contains(said, Function(m) m.Trim() = "Phone line state is not valid!")
        Assert.Equal(calls + 1, CInt(scalar("select count(*) from crm_call_hist")))
        Assert.Equal("OUTGOING", CStr(scalar("select call_type from crm_call_hist where dest_no = '0312345678'")))
    End Sub

    <Fact>
    Public Sub pbxOverSshAsksForItsLoginThenReportsAnUnreachableHost()
        Dim adm As ixlavel.clsAdmin3x = modGlobals.WELSALIXAdmin3x
        Dim ip As String = adm.varCTImysqlIP, sshIp As String = adm.varCTISSHIP, port As String = adm.varCTISSHPort
        Try
            adm.varCTImysqlIP = ""
            Using a As New Answers
                a.Ok().When(Function(f) TypeOf f Is frmSSH, Sub(f) f.Close())
                Dim ssh As New frmSSH
                ssh.ShowDialog()
                Assert.Empty(a.Errors)
                Assert.Equal("Please setup your YeaStar SSH login in settings", a.Said(0).Trim())
            End Using
            ' A PBX that does not answer (a closed port here).
            Dim l As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
            l.Start()
            Dim closed As Integer = CType(l.LocalEndpoint, Net.IPEndPoint).Port
            l.Stop()
            adm.varCTImysqlIP = "127.0.0.1" : adm.varCTISSHIP = "127.0.0.1" : adm.varCTISSHPort = closed.ToString
            Using a As New Answers
                a.Ok()
                Dim ssh As New frmSSH
                Try
                    ssh.ShowDialog()
                Catch ex As Exception
                    a.Errors.Add("ShowDialog: " & ex.ToString())
                End Try
                Assert.Empty(a.Errors)
                Assert.False(ssh.Visible)
                Assert.Equal("Failed to connect to server with the information provided", a.Said(0).Trim())
            End Using
        Finally
            adm.varCTImysqlIP = ip : adm.varCTISSHIP = sshIp : adm.varCTISSHPort = port
        End Try
    End Sub
End Class

<Collection("program")>
Public Class WorkshopJobSheetTests
    Inherits CrmDrive

    Public Sub New(ByVal start As StartFixture)
        loginCashier()
    End Sub

    <Fact>
    Public Sub jobSheetDesignIsSavedAndAJobSheetFilledOnIt()
        Dim name As String = "Service" & Now.ToString("HHmmss")
        Dim design As Form = TryStart.DefaultForm("frmJobSheetDesign")
        Using a As New Answers
            ' The vehicle list's JS Design: the job number placed twice (refused), the customer name, then Save under a name.
            a.When(Function(f) f Is design, Sub(f)
                                               click(f, "btnJsNo")
                                               click(f, "btnJsNo")
                                           End Sub).Ok() _
             .When(Function(f) f Is design, Sub(f)
                                               click(f, "btnCustomerName")
                                               click(f, "btnSave")
                                           End Sub) _
             .When(Function(f) f.Text = "Save Job Sheet", Sub(f)
                                                             ' The InputBox asking for the design's name.
                                                             Dim all As New List(Of Control)
                                                             Dim stack As New Stack(Of Control)(New Control() {f})
                                                             While stack.Count > 0
                                                                 For Each c As Control In stack.Pop().Controls
                                                                     all.Add(c) : stack.Push(c)
                                                                 Next
                                                             End While
                                                             all.OfType(Of TextBox)().First().Text = name
                                                             all.OfType(Of Button)().First(Function(b) b.Text.Replace("&", "").ToUpper() = "OK").PerformClick()
                                                         End Sub).Ok() _
             .When(Function(f) f Is design, Sub(f) f.Close())
            design.ShowDialog()
            Assert.Empty(a.Errors)
            Assert.Equal(0, a.Left)
            Assert.Equal("JobSheet number exists.", a.Said(0).Trim())
            Assert.Equal("Design saved", a.Said(1).Trim())
        End Using
        Dim xml As String = IO.File.ReadAllText(IO.Path.Combine(modGlobals.SettingLoc, "jobsheet", name & ".xml"))
        Assert.Contains("js_no", xml)
        Assert.Contains("js_cust", xml)

        ' The vehicle list's JS: the design picked from the list and the sheet saved.
        Dim sheets As Integer = CInt(localScalar("select count(*) from jobsheet"))
        Dim form As Form = TryStart.DefaultForm("frmJobSheetForm")
        Using a As New Answers
            a.When(Function(f) f Is form, Sub(f)
                                             Dim lst As ListBox = CType(member(f, "lstWorkSheet"), ListBox)
                                             lst.SelectedItem = name
                                             CType(member(f, "tsbtnSave"), ToolStripItem).PerformClick()
                                         End Sub).Ok() _
             .When(Function(f) f Is form, Sub(f) f.Close())
            form.ShowDialog()
            Assert.Empty(a.Errors)
            Assert.Equal(0, a.Left)
            Assert.Equal("Data saved as new jobsheet.", a.Said(0).Trim())
        End Using
        Assert.Equal(sheets + 1, CInt(localScalar("select count(*) from jobsheet")))
    End Sub
End Class

<Collection("program")>
Public Class ServiceHistoryTests
    Inherits CrmDrive

    Public Sub New(ByVal start As StartFixture)
        loginCashier()
    End Sub

    <Fact>
    Public Sub serviceRecordNeedsACustomerAndIsSavedWithItsStatus()
        ContactDriver.newContact("Ahmad Aircond", "60127776666")
        Using a As New Answers
            a.When(Function(f) TypeOf f Is frmServiceStatus, Sub(f)
                                                                ctl(f, "txtStatusName").Text = "Visited"
                                                                click(f, "btnSave")
                                                            End Sub).Ok() _
             .When(Function(f) TypeOf f Is frmServiceStatus, Sub(f) f.Close())
            TryStart.DefaultForm("frmServiceStatus").ShowDialog()
            Assert.Equal("Service status inserted", a.Said(0).Trim())
        End Using

        ' CRM > New Service History: Save with no customer, then with the customer searched and the status chosen.
        Dim sh As frmServiceHistNew = CType(TryStart.DefaultForm("frmServiceHistNew"), frmServiceHistNew)
        sh.selectedContactHistoryuuid = ""
        Using a As New Answers
            a.When(Function(f) f Is sh, Sub(f) CType(member(f, "tsBtnSave"), ToolStripItem).PerformClick()).Ok() _
             .When(Function(f) f Is sh, Sub(f) click(f, "btnSearchCustomer")) _
             .When(Function(f) TypeOf f Is frmSearchCustomer3x, Sub(f)
                                                                   Dim gv As DevExpress.XtraGrid.Views.Grid.GridView = CType(member(f, "gvCustomer"), DevExpress.XtraGrid.Views.Grid.GridView)
                                                                   For i As Integer = 0 To gv.RowCount - 1
                                                                       If CStr(gv.GetRowCellValue(i, "comname") & "") = "Ahmad Aircond" Then gv.FocusedRowHandle = i
                                                                   Next
                                                                   click(f, "btnSelect")
                                                               End Sub) _
             .When(Function(f) f Is sh, Sub(f)
                                           Dim cbo As ComboBox = CType(member(f, "cboStatus"), ComboBox)
                                           For i As Integer = 0 To cbo.Items.Count - 1
                                               If cbo.GetItemText(cbo.Items(i)) = "Visited" Then cbo.SelectedIndex = i
                                           Next
                                           ctl(f, "txtDesc").Text = "Gas top up, filter cleaned"
                                           CType(member(f, "tsBtnSave"), ToolStripItem).PerformClick()
                                       End Sub).Ok() _
             .When(Function(f) f Is sh AndAlso f.Visible, Sub(f) f.Close())
            sh.ShowDialog()
            Assert.Empty(a.Errors)
            Assert.Equal("Please select a customer", a.Said(0).Trim())
            Assert.Equal("Contact history saved", a.Said(1).Trim())
        End Using
        Assert.Equal("Gas top up, filter cleaned", CStr(scalar("select h.description from contacthistory h join customer c on c.customeruuid = h.customeruuid where c.comname = 'Ahmad Aircond'")))
        Assert.Equal("Visited", CStr(scalar("select s.status_name from contacthistory h join contacthistory_status s on s.statusuuid = h.statusuuid where h.description = 'Gas top up, filter cleaned'")))
    End Sub
End Class
