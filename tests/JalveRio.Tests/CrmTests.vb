Imports Xunit
Imports System.Reflection
Imports JalveRio

' Quotations, appointments, CRM, messages, pets, vehicles, job sheets and calls (issue 24): each job's form opened as
' its menu opens it, driven through its controls, the result read back from the database or the printed document.
Public Module CrmDrive
    Public Function member(ByVal o As Object, ByVal name As String) As Object
        Dim flags As BindingFlags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic
        Dim pr As PropertyInfo = o.GetType.GetProperty(name, flags)
        If pr IsNot Nothing Then Return pr.GetValue(o, Nothing)
        Return o.GetType.GetField(name, flags).GetValue(o)
    End Function

    Public Function ctl(ByVal o As Object, ByVal name As String) As Control
        Return CType(member(o, name), Control)
    End Function

    Public Sub click(ByVal o As Object, ByVal name As String)
        CType(member(o, name), Button).PerformClick()
    End Sub

    Public Function scalar(ByVal sql As String, ParamArray values() As Object) As Object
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

    ''' <summary>Raises a grid view's Click (or another of its Raise... events) as a click on its focused row does.</summary>
    Public Sub raiseView(ByVal view As Object, ByVal what As String)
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
                buttons(0).PerformClick()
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

    Public Sub newItem(ByVal name As String, ByVal code As String, ByVal price As String)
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
    Public Function newestPreview(ByVal start As String) As String
        Dim dir As New IO.DirectoryInfo(IO.Path.Combine(IO.Path.GetTempPath(), "xreports-preview"))
        Dim f As IO.FileInfo = dir.GetFiles(start & "*.pdf").OrderByDescending(Function(x) x.LastWriteTimeUtc).First()
        Return f.FullName
    End Function

    Public Function pdfText(ByVal path As String) As String
        Dim psi As New ProcessStartInfo("pdftotext", "-layout """ & path & """ -")
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        Using p As Process = Process.Start(psi)
            Dim s As String = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return s
        End Using
    End Function

    Public Sub closePreviews()
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If f.GetType.Name.StartsWith("PrintPreview") Then f.Close()
        Next
    End Sub

    Public Sub loginCashier()
        If modGlobals.WELSALIX3x IsNot Nothing Then modGlobals.WELSALIX3x.clearUser()
        Assert.True(TryStart.Login(New frmLogin4x, "cashier", "secret"))
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If TypeOf f Is frmPOS25x Then f.Hide()
        Next
    End Sub
End Module

<Collection("program")>
Public Class QuotationTests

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
