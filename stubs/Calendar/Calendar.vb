' Stand-in for the sample-code calendar controls (System.Windows.Forms.Calendar: Calendar, MonthView,
' CalendarItem …) that the leave-calendar designers name. Only the members the code calls. Calendar
' draws one column a day of its view range with the items that fall on each day; items can be
' selected, renamed (double-click), added (double-click on a free day, when AllowNew) and deleted
' (Delete key), and raise the events the forms handle.
Imports System.ComponentModel

Namespace System.Windows.Forms.Calendar

    Public Enum CalendarTimeScale
        SixtyMinutes = 60
        ThirtyMinutes = 30
        FifteenMinutes = 15
        TenMinutes = 10
        SixMinutes = 6
        FiveMinutes = 5
    End Enum

    ''' <summary>Working hours of a weekday, shaded in the calendar.</summary>
    Public Class CalendarHighlightRange
        Public Property DayOfWeek As DayOfWeek
        Public Property StartTime As TimeSpan
        Public Property EndTime As TimeSpan
    End Class

    Public Class CalendarItem
        Public ReadOnly Property Calendar As Calendar
        Public Property Text As String = ""
        Public Property StartDate As DateTime
        Public Property EndDate As DateTime
        Public Property Tag As Object
        ''' <summary>A locked item cannot be edited or deleted in the calendar.</summary>
        Public Property Locked As Boolean
        Public Property Selected As Boolean

        Public Sub New(ByVal calendar As Calendar)
            Me.Calendar = calendar
        End Sub
    End Class

    Public Class CalendarDay
        Public ReadOnly Property [Date] As DateTime
        Public Property Selected As Boolean

        Friend Sub New(ByVal d As DateTime)
            [Date] = d.Date
        End Sub
    End Class

    Public Class CalendarItemEventArgs
        Inherits EventArgs
        Public ReadOnly Property Item As CalendarItem

        Public Sub New(ByVal item As CalendarItem)
            Me.Item = item
        End Sub
    End Class

    Public Class CalendarItemCancelEventArgs
        Inherits CancelEventArgs
        Public ReadOnly Property Item As CalendarItem

        Public Sub New(ByVal item As CalendarItem)
            Me.Item = item
        End Sub
    End Class

    Public Class CalendarItemCollection
        Inherits List(Of CalendarItem)
    End Class

    Public Class Calendar
        Inherits Control

        Public Event ItemClick(ByVal sender As Object, ByVal e As CalendarItemEventArgs)
        Public Event ItemSelected(ByVal sender As Object, ByVal e As CalendarItemEventArgs)
        Public Event ItemCreated(ByVal sender As Object, ByVal e As CalendarItemCancelEventArgs)
        Public Event ItemTextEdited(ByVal sender As Object, ByVal e As CalendarItemCancelEventArgs)
        Public Event ItemDatesChanged(ByVal sender As Object, ByVal e As CalendarItemEventArgs)
        Public Event ItemDeleting(ByVal sender As Object, ByVal e As CalendarItemCancelEventArgs)
        Public Event ItemDeleted(ByVal sender As Object, ByVal e As CalendarItemEventArgs)

        Public ReadOnly Property Items As New CalendarItemCollection()
        Public Property AllowNew As Boolean = True
        Public Property AllowItemEdit As Boolean = True
        Public Property AllowItemResize As Boolean = True
        Public Property TimeScale As CalendarTimeScale = CalendarTimeScale.ThirtyMinutes
        Public Property HighlightRanges As CalendarHighlightRange() = New CalendarHighlightRange() {}
        Public Property SelectionStart As DateTime
        Public Property SelectionEnd As DateTime

        Private dayList As CalendarDay() = New CalendarDay() {}
        Private ReadOnly editor As New TextBox()
        Private editing As CalendarItem
        Private editingIsNew As Boolean
        Private Const HeaderHeight As Integer = 22
        Private Const ItemHeight As Integer = 20

        Public Sub New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.Selectable, True)
            BackColor = Color.White
            editor.Visible = False
            AddHandler editor.KeyDown, AddressOf Editor_KeyDown
            AddHandler editor.Leave, Sub() EndEdit(True)
            Controls.Add(editor)
            SetViewRange(DateTime.Today, DateTime.Today.AddDays(6))
        End Sub

        ''' <summary>The days shown, one column each.</summary>
        Public ReadOnly Property Days As CalendarDay()
            Get
                Return dayList
            End Get
        End Property

        Public Sub SetViewRange(ByVal dateStart As DateTime, ByVal dateEnd As DateTime)
            If dateEnd.Date < dateStart.Date Then dateEnd = dateStart
            Dim list As New List(Of CalendarDay)
            Dim d As DateTime = dateStart.Date
            While d <= dateEnd.Date
                Dim day As New CalendarDay(d)
                day.Selected = d >= SelectionStart.Date AndAlso d <= SelectionEnd.Date
                list.Add(day)
                d = d.AddDays(1)
            End While
            dayList = list.ToArray()
            Invalidate()
        End Sub

        Private ReadOnly Property ColumnWidth As Single
            Get
                Return CSng(Math.Max(1, ClientSize.Width)) / Math.Max(1, dayList.Length)
            End Get
        End Property

        ''' <summary>Items that touch the view, each with its row (items never overlap within a row).</summary>
        Private Function Layout() As List(Of KeyValuePair(Of CalendarItem, Rectangle))
            Dim result As New List(Of KeyValuePair(Of CalendarItem, Rectangle))
            If dayList.Length = 0 Then Return result
            Dim first As DateTime = dayList(0).Date, last As DateTime = dayList(dayList.Length - 1).Date
            Dim rowsEnd As New List(Of Integer)
            For Each it As CalendarItem In Items.OrderBy(Function(i) i.StartDate)
                If it.EndDate.Date < first OrElse it.StartDate.Date > last Then Continue For
                Dim c0 As Integer = CInt(Math.Max(0, (it.StartDate.Date - first).TotalDays))
                Dim c1 As Integer = CInt(Math.Min(dayList.Length - 1, (it.EndDate.Date - first).TotalDays))
                Dim row As Integer = rowsEnd.FindIndex(Function(e) e < c0)
                If row < 0 Then
                    rowsEnd.Add(c1)
                    row = rowsEnd.Count - 1
                Else
                    rowsEnd(row) = c1
                End If
                Dim r As New Rectangle(CInt(c0 * ColumnWidth) + 2, HeaderHeight + 2 + row * (ItemHeight + 2), CInt((c1 - c0 + 1) * ColumnWidth) - 4, ItemHeight)
                result.Add(New KeyValuePair(Of CalendarItem, Rectangle)(it, r))
            Next
            Return result
        End Function

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim g As Graphics = e.Graphics
            Dim w As Single = ColumnWidth
            For i As Integer = 0 To dayList.Length - 1
                Dim day As CalendarDay = dayList(i)
                Dim col As New RectangleF(i * w, 0, w, ClientSize.Height)
                If HighlightRanges IsNot Nothing AndAlso HighlightRanges.Any(Function(h) h.DayOfWeek = day.Date.DayOfWeek) Then
                    g.FillRectangle(Brushes.LightYellow, col)
                End If
                If day.Selected Then g.FillRectangle(SystemBrushes.Highlight, col.X, 0, w, HeaderHeight)
                g.DrawRectangle(Pens.Silver, col.X, col.Y, col.Width, col.Height - 1)
                Dim header As String = day.Date.ToString(If(w > 90, "ddd d MMM", "d"))
                TextRenderer.DrawText(g, header, Font, Rectangle.Round(New RectangleF(col.X, 0, w, HeaderHeight)),
                                      If(day.Selected, SystemColors.HighlightText, ForeColor), TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
            Next
            For Each kv As KeyValuePair(Of CalendarItem, Rectangle) In Layout()
                Dim back As Color = If(kv.Key.Selected, Color.SteelBlue, Color.LightSteelBlue)
                Using b As New SolidBrush(back)
                    g.FillRectangle(b, kv.Value)
                End Using
                g.DrawRectangle(Pens.SteelBlue, kv.Value)
                TextRenderer.DrawText(g, kv.Key.Text, Font, kv.Value, If(kv.Key.Selected, Color.White, Color.Black), TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
            Next
        End Sub

        Private Function ItemAt(ByVal p As Point) As CalendarItem
            For Each kv As KeyValuePair(Of CalendarItem, Rectangle) In Layout()
                If kv.Value.Contains(p) Then Return kv.Key
            Next
            Return Nothing
        End Function

        Private Function DayAt(ByVal p As Point) As CalendarDay
            Dim i As Integer = CInt(Math.Floor(p.X / ColumnWidth))
            If i < 0 OrElse i >= dayList.Length Then Return Nothing
            Return dayList(i)
        End Function

        Private ReadOnly Property SelectedItem As CalendarItem
            Get
                Return Items.FirstOrDefault(Function(i) i.Selected)
            End Get
        End Property

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            Focus()
            EndEdit(True)
            Dim it As CalendarItem = ItemAt(e.Location)
            For Each other As CalendarItem In Items
                other.Selected = other Is it
            Next
            Dim day As CalendarDay = DayAt(e.Location)
            For Each d As CalendarDay In dayList
                d.Selected = d Is day
            Next
            If day IsNot Nothing Then
                SelectionStart = day.Date
                SelectionEnd = day.Date.AddDays(1).AddSeconds(-1)
            End If
            Invalidate()
            If it IsNot Nothing Then
                RaiseEvent ItemSelected(Me, New CalendarItemEventArgs(it))
                RaiseEvent ItemClick(Me, New CalendarItemEventArgs(it))
            End If
            MyBase.OnMouseDown(e)
        End Sub

        Protected Overrides Sub OnMouseDoubleClick(ByVal e As MouseEventArgs)
            Dim it As CalendarItem = ItemAt(e.Location)
            If it IsNot Nothing Then
                If AllowItemEdit AndAlso Not it.Locked Then BeginEdit(it, False)
            ElseIf AllowNew Then
                Dim day As CalendarDay = DayAt(e.Location)
                If day IsNot Nothing Then
                    Dim created As New CalendarItem(Me)
                    created.StartDate = day.Date
                    created.EndDate = day.Date.AddDays(1).AddSeconds(-1)
                    Items.Add(created)
                    BeginEdit(created, True)
                End If
            End If
            MyBase.OnMouseDoubleClick(e)
        End Sub

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            Dim it As CalendarItem = SelectedItem
            If e.KeyCode = Keys.Delete AndAlso it IsNot Nothing AndAlso Not it.Locked Then
                Dim args As New CalendarItemCancelEventArgs(it)
                RaiseEvent ItemDeleting(Me, args)
                If Not args.Cancel Then
                    Items.Remove(it)
                    Invalidate()
                    RaiseEvent ItemDeleted(Me, New CalendarItemEventArgs(it))
                End If
            ElseIf (e.KeyCode = Keys.Left OrElse e.KeyCode = Keys.Right) AndAlso e.Alt AndAlso it IsNot Nothing AndAlso Not it.Locked AndAlso AllowItemEdit Then
                ' Alt+arrow moves the selected item one day.
                Dim shift As Integer = If(e.KeyCode = Keys.Left, -1, 1)
                it.StartDate = it.StartDate.AddDays(shift)
                it.EndDate = it.EndDate.AddDays(shift)
                Invalidate()
                RaiseEvent ItemDatesChanged(Me, New CalendarItemEventArgs(it))
            End If
            MyBase.OnKeyDown(e)
        End Sub

        Private Sub BeginEdit(ByVal it As CalendarItem, ByVal isNew As Boolean)
            Dim kv = Layout().FirstOrDefault(Function(x) x.Key Is it)
            editing = it
            editingIsNew = isNew
            editor.Bounds = If(kv.Key Is Nothing, New Rectangle(0, HeaderHeight, CInt(ColumnWidth), ItemHeight), kv.Value)
            editor.Text = it.Text
            editor.Visible = True
            editor.Focus()
        End Sub

        Private Sub Editor_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
            If e.KeyCode = Keys.Enter Then
                EndEdit(True)
                e.SuppressKeyPress = True
            ElseIf e.KeyCode = Keys.Escape Then
                EndEdit(False)
                e.SuppressKeyPress = True
            End If
        End Sub

        Private Sub EndEdit(ByVal keep As Boolean)
            If editing Is Nothing Then Return
            Dim it As CalendarItem = editing, isNew As Boolean = editingIsNew
            editing = Nothing
            editor.Visible = False
            Dim oldText As String = it.Text
            If keep Then it.Text = editor.Text
            Dim args As New CalendarItemCancelEventArgs(it)
            If isNew Then
                If keep Then RaiseEvent ItemCreated(Me, args)
                If Not keep OrElse args.Cancel Then Items.Remove(it)
            ElseIf keep AndAlso it.Text <> oldText Then
                RaiseEvent ItemTextEdited(Me, args)
                If args.Cancel Then it.Text = oldText
            End If
            Invalidate()
        End Sub
    End Class

    ''' <summary>A month to pick a day from; the WinForms month calendar does the work.</summary>
    Public Class MonthView
        Inherits MonthCalendar

        Public Event SelectionChanged As EventHandler

        Public Property ArrowsColor As Color
        Public Property ArrowsSelectedColor As Color
        Public Property DayBackgroundColor As Color
        Public Property DaySelectedBackgroundColor As Color
        Public Property DaySelectedColor As Color
        Public Property DaySelectedTextColor As Color
        Public Property ItemPadding As Padding
        Public Property MonthTitleColorInactive As Color
        Public Property MonthTitleTextColorInactive As Color
        Public Property TodayBorderColor As Color

        Public Sub New()
            MaxSelectionCount = 1
        End Sub

        Public Property MonthTitleColor As Color
            Get
                Return TitleBackColor
            End Get
            Set(value As Color)
                TitleBackColor = value
            End Set
        End Property

        Public Property MonthTitleTextColor As Color
            Get
                Return TitleForeColor
            End Get
            Set(value As Color)
                TitleForeColor = value
            End Set
        End Property

        Public Property DayGrayedText As Color
            Get
                Return TrailingForeColor
            End Get
            Set(value As Color)
                TrailingForeColor = value
            End Set
        End Property

        Protected Overrides Sub OnDateChanged(ByVal drevent As DateRangeEventArgs)
            MyBase.OnDateChanged(drevent)
            RaiseEvent SelectionChanged(Me, EventArgs.Empty)
        End Sub
    End Class

End Namespace
