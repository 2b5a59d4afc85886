' Lets the user pick one or more dates from a bound date list and, optionally, enter a payment
' amount spread across them. The constructor binds the list, works out which date to shade, shows
' only the Date column and switches between the two layouts. Load then fills the amount from the
' item's selling price. The amount box keeps a per-date figure in its Tag and a total in its Text,
' and selection and typing events keep these and the "each" box in step. Apply fills
' selected_datelist and closes the form, so the caller reads that list after the form closes.
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.Utils
Imports MySql.Data.MySqlClient
Imports JalveRio.modGlobals

''' <summary>
''' Dialog that returns the chosen dates through selected_datelist.
''' </summary>
Public Class frmDateSelection
    Public selected_datelist As ArrayList
    Private highlight_date As Date
    Private _PaymentAmount_show As dateselection_display
    ''' <summary>
    ''' When True, Cancel will not close the form, so the user has to finish through Apply.
    ''' </summary>
    Public firstCreation As Boolean = False

    Enum dateselection_display
        PaymentAmount_show
        PaymentAmount_hide
    End Enum

    Private _itemuuid As String = ""

    Private Sub frmDateSelection_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost

        ' _itemuuid is set at the end of the constructor, so it is already filled when Load runs.
        ' Text and Tag both start as the single-date price.
        Dim dPrice As Double = inventory3x_cls.getSellingPrice(_itemuuid)
        txtPaymentAmount.Text = dPrice.ToString("0.00")
        txtPaymentAmount.Tag = dPrice.ToString("0.00")

        With gvDateSelection
            .OptionsBehavior.Editable = False
            .OptionsBehavior.AllowAddRows = DefaultBoolean.False
            .OptionsBehavior.AllowDeleteRows = DefaultBoolean.True
            .OptionsView.NewItemRowPosition = NewItemRowPosition.Top
            .ViewCaption = "Customer Group"
            .OptionsView.ShowViewCaption = True
            .OptionsView.ShowGroupPanel = False
        End With
    End Sub

    Sub New(datelist As ArrayList, payment_date As Date, PaymentAmount_show As dateselection_display, itemuuid As String)
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        gcDateSelection.DataSource = datelist
        ' Marks the first date in list order that falls at least one whole day after payment_date.
        ' For example, with payment_date 10-Mar and the list 09-Mar, 11-Mar, 12-Mar, the shaded
        ' date is 11-Mar. If payment_date is Nothing, or no date qualifies, highlight_date stays
        ' Nothing.
        Dim _highlight_date As Date = Nothing
        If payment_date <> Nothing Then
            Dim iDay As Integer = 0
            For Each date_item As Date In datelist
                Dim lDay As Integer = DateDiff(DateInterval.Day, payment_date, date_item)
                If lDay > 0 Then
                    iDay = lDay
                    _highlight_date = date_item
                    Exit For
                End If
            Next
        End If
        highlight_date = _highlight_date

        ' Hides every column and drops it from the customization form, then shows only the "Date"
        ' field.
        For Each col As GridColumn In Me.gvDateSelection.Columns
            col.Visible = False
            col.OptionsColumn.ShowInCustomizationForm = False
            Select Case col.FieldName
                Case "Date"
                    col.Visible = True
                    col.Caption = "Date"
                    col.DisplayFormat.FormatType = FormatType.DateTime
                    col.DisplayFormat.FormatString = "dd-MMM-yyyy"
            End Select
        Next

        _PaymentAmount_show = PaymentAmount_show
        ' The hide layout stretches the grid into the space the amount controls would use.
        Select Case PaymentAmount_show
            Case dateselection_display.PaymentAmount_hide
                txtPaymentAmount.Visible = False
                dtpPaymentDate.Visible = False
                gcDateSelection.Height = 550
                gcDateSelection.Location = New Point(12, 12)
                Me.Refresh()
            Case dateselection_display.PaymentAmount_show
                txtPaymentAmount.Visible = True
                dtpPaymentDate.Visible = True
                gcDateSelection.Height = 434
                gcDateSelection.Location = New Point(12, 124)
                Me.Refresh()
        End Select

        _itemuuid = itemuuid
    End Sub

    Private Sub bthApply_Click(sender As Object, e As EventArgs) Handles bthApply.Click
        Select Case _PaymentAmount_show
            Case dateselection_display.PaymentAmount_hide

            Case dateselection_display.PaymentAmount_show
                ' Val reads unparsable or empty text as 0, so it is rejected as well.
                If Val(txtPaymentAmount.Text) <= 0 Then
                    MsgBox("Payment Amount cannot empty.", vbOKOnly, "Error")
                    txtPaymentAmount.Focus()
                    Exit Sub
                End If
        End Select

        ' Selected row handles are used directly as indexes into the bound ArrayList. If nothing
        ' is selected, the form stays open and selected_datelist is left as an empty list.
        selected_datelist = New ArrayList
        selected_datelist.Clear()
        Dim datelist As ArrayList = gcDateSelection.DataSource
        For Each rowhandle As Integer In gvDateSelection.GetSelectedRows
            Dim date_item As Date = datelist(rowhandle)
            selected_datelist.Add(date_item)
        Next

        If selected_datelist.Count = 0 Then
            MsgBox("Please select a date.", vbOKOnly, "Error")
            Exit Sub
        End If

        Me.Close()
    End Sub

    Private Sub gvDateSelection_CustomDrawCell(ByVal sender As Object, ByVal e As RowCellCustomDrawEventArgs) Handles gvDateSelection.CustomDrawCell
        If e.Column.Name = "colDate" Then
            ' Greys the highlight date worked out in the constructor.
            If e.CellValue = highlight_date Then
                e.Appearance.BackColor = Color.LightGray
            End If
        End If
    End Sub

    Private Sub txtPaymentAmount_KeyUp(sender As Object, e As KeyEventArgs) Handles txtPaymentAmount.KeyUp
        ' Whatever the user types becomes the per-date figure that the next selection change
        ' multiplies.
        txtPaymentAmount.Tag = txtPaymentAmount.Text
    End Sub

    Private Sub txtPaymentAmount_TextChanged(sender As Object, e As EventArgs) Handles txtPaymentAmount.TextChanged
        Dim row_cnt As Integer = gvDateSelection.GetSelectedRows.Count
        If (row_cnt > 0 And Val(txtPaymentAmount.Text) > 0) Then
            ' Splits the total over the selected rows. For example, 30 with 4 rows gives 7.500.
            txtEach.Text = (Val(txtPaymentAmount.Text) / row_cnt).ToString("0.000")
        End If
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        ' Closing is blocked for a new group, and a message is shown instead.
        If firstCreation Then
            Dim _frm As New frmTopMsgBox
            _frm.showMsg("Please select a date for new group.", True, "Ok", True, "", False, "", False, 1300, False, True)
        Else
            Me.Close()
        End If

    End Sub

    Private Sub gvDateSelection_SelectionChanged(sender As Object, e As DevExpress.Data.SelectionChangedEventArgs) Handles gvDateSelection.SelectionChanged

        Dim row_cnt As Integer = gvDateSelection.GetSelectedRows.Count
        If (row_cnt > 0 And Val(txtPaymentAmount.Tag) > 0) Then
            ' Rebuilds the total from the per-date Tag. For example, Tag 12.50 with 3 rows gives
            ' 37.500 and each 12.500. Setting Text also fires TextChanged.
            Dim dPaymentAmount As Double = Val(txtPaymentAmount.Tag) * row_cnt
            txtPaymentAmount.Text = dPaymentAmount.ToString("0.000")
            txtEach.Text = (dPaymentAmount / row_cnt).ToString("0.000")
        End If
    End Sub
End Class
