''' <summary>
''' Turns one layout item into a draggable PictureBox, sized from a reference picture and kept
''' inside a bounding rectangle; the class creates the box but adds it to no container itself. The
''' constructor prepares the images, builds picBox and wires its mouse and paint handlers, so it
''' must run before any property setter, since every setter touches picBox. Mouse-down stores drag
''' state in the box's Tag and swaps to a selected image, mouse-move relocates the box while that
''' Tag is set, and mouse-up clears it and raises a selection event. The selected and isOccupied
''' flags choose among four images, and most setters call Refresh so picPaint redraws the stacked
''' text lines from the current field values.
''' </summary>
Public Class clslayoutItem3x

    ''' <summary>
    ''' Index reported by getSelectedIndex on a non-right-button release, whereas every other event
    ''' reports item_No.
    ''' </summary>
    Private itemIndex As Integer ' dbPOS Layout Item Index
#Region "Public Property"
    Structure poslayout
        Public Shared postable As Integer = 1
        Public Shared poscashier As Integer = 2
        Public Shared posdoor As Integer = 3
        Public Shared posdash As Integer = 4
    End Structure
    ''' <summary>
    ''' Position set by the constructor and by each drag move, exposed through currentX and
    ''' currentY.
    ''' </summary>
    Private x As Integer ' X location
    Private y As Integer ' Y location
    Public item_color As String = ""
    Public regno As String = ""
    ''' <summary>
    ''' Not assigned by the constructor; while occupied these two images replace the normal selected
    ''' and unselected pair.
    ''' </summary>
    Public occupiedImage As Image
    Public occupiedImage_selected As Image
    ''' <summary>
    ''' Treated as set only when its year is after 2010; a never-assigned DateTime has year 1, which
    ''' hides the elapsed time, countdown and status lines.
    ''' </summary>
    Public starttime As DateTime
    ''' <summary>
    ''' Record as 1 or 0 which transforms the constructor applied to the images.
    ''' </summary>
    Public isMirror As Integer
    Public isFlip As Integer
    ''' <summary>
    ''' False stops drag movement only; mouse-down still swaps the image and all events are still
    ''' raised.
    ''' </summary>
    Public moveable As Boolean = True

    Public picBox As PictureBox

    ''' <summary>
    ''' RotateFlip alters the passed Image objects in place. Flip mirrors horizontally and mirror
    ''' rotates 180 degrees, so passing both leaves the net result of a vertical flip. Any exception
    ''' is caught and shown in a message box instead of being thrown to the caller.
    ''' </summary>
    Public Sub New(ByVal refPic As PictureBox, ByVal not_selected_img As Image, ByVal selected_img As Image, ByVal locX As Integer, ByVal locY As Integer, ByVal flip As Boolean, ByVal mirror As Boolean, ByVal ClientRec As Rectangle, ByVal rotate As Integer)
        Try
            rec = ClientRec

            If flip Then
                not_selected_img.RotateFlip(RotateFlipType.RotateNoneFlipX)
                selected_img.RotateFlip(RotateFlipType.RotateNoneFlipX)
                isFlip = 1
            Else
                isFlip = 0
            End If

            If mirror Then
                not_selected_img.RotateFlip(RotateFlipType.Rotate180FlipNone)
                selected_img.RotateFlip(RotateFlipType.Rotate180FlipNone)
                isMirror = 1
            Else
                isMirror = 0
            End If


            notSelectedImage = not_selected_img
            SelectedImage = selected_img
            picRef = refPic

            picBox = New PictureBox
            ' A zero coordinate becomes 20, so a requested (0, 150) is placed at (20, 150).
            If locX = 0 Then locX = 20
            x = locX
            If locY = 0 Then locY = 20
            y = locY
            With picBox
                .Location = New Point(locX, locY)
                .Image = notSelectedImage
                .SizeMode = PictureBoxSizeMode.Zoom
                .BackColor = Color.Transparent
                ' The size comes from the reference picture, not the image; Zoom then scales the
                ' image to fit while keeping its aspect ratio.
                .Width = picRef.Width
                .Height = picRef.Height
                .BringToFront()
            End With
            ' Handlers go on the new box only; picRef gets none and serves just as a size
            ' template.
            AddHandler picBox.MouseMove, AddressOf picMouseMove
            AddHandler picBox.MouseDown, AddressOf picMouseDown
            AddHandler picBox.MouseUp, AddressOf picMouseUp
            AddHandler picBox.Paint, AddressOf picPaint
            AddHandler picBox.MouseHover, AddressOf picMouseHover
            AddHandler picBox.MouseLeave, AddressOf picMouseLeave
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Drag bounds, in the same coordinates as picBox.Location.
    ''' </summary>
    Private rec As Rectangle

    ''' <summary>
    ''' These flags gate sections of picPaint; the reg number, table status, customer name and
    ''' serviceBy lines are drawn whenever non-empty, whatever the flags say.
    ''' </summary>
    Public printNo As Boolean = False
    Public printPax As Boolean = False
    Public printReceiptNo As Boolean = False
    Public printName As Boolean = False
    Public printTime As Boolean = False
    ''' <summary>
    ''' Only the string "1" counts as fully paid in the status line.
    ''' </summary>
    Public fullyPaid As String = "0"
    Public printRedSquare As Boolean = False

    ''' <summary>
    ''' With totalSeconds above zero, the countdown runs to starttime plus totalSeconds.
    ''' </summary>
    Public countDown As Boolean = False
    Public totalSeconds As Integer = 0

    Public serviceBy As String = ""


    Private Sub picMouseHover(sender As Object, e As EventArgs)

        ' Control.MousePosition is in screen coordinates, not relative to the box.
        RaiseEvent getMouseHoverSelectedIndex(item_No, itemName, Control.MousePosition)
    End Sub
    Private Sub picMouseLeave(sender As Object, e As EventArgs)

        RaiseEvent getMouseLeaveSelectedIndex(item_No)
    End Sub

    Private Sub picMouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        ' A right press sets up no drag and keeps the current image, yet still raises
        ' getMouseDownSelectedIndex below.
        If e.Button <> MouseButtons.Right Then
            ' The DragInfo pairs the screen mouse position with the box location at the press; a
            ' non-Nothing Tag is what picMouseMove treats as a drag in progress.
            sender.Tag = New DragInfo(Control.MousePosition, sender.Location)
            If occupied Then
                sender.Image = occupiedImage_selected
            Else
                sender.Image = SelectedImage
            End If
        End If

        RaiseEvent getMouseDownSelectedIndex(item_No)
    End Sub
    Private Sub picMouseMove(ByVal sender As Object, ByVal e As MouseEventArgs)
        If moveable Then
            If Not sender.Tag Is Nothing Then
                Dim Info As DragInfo = CType(sender.Tag, DragInfo)
                ' Info.NewLocation turns the current screen mouse position into a candidate
                ' location for the box.
                Dim newpos As Point = Info.NewLocation(Control.MousePosition)

                ' The whole box must fit inside rec. With rec (0,0,800,600) and a 100x100 box,
                ' newpos (750,10) gives a right edge of 850, so the box stays where it is.
                If rec.Contains(New Rectangle(newpos, sender.Size)) Then
                    sender.Location = newpos
                End If
                x = newpos.X
                y = newpos.Y
            End If
        End If
    End Sub

    Private Sub picMouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)
        ' Clearing Tag ends the drag; the image reverts to the unselected one for the current
        ' occupancy, regardless of the selected property.
        sender.Tag = Nothing
        If occupied Then
            sender.Image = occupiedImage
        Else
            sender.Image = notSelectedImage
        End If
        If e.Button = MouseButtons.Right Then
            RaiseEvent getRightClickSelectedIndex(item_No, item_name, Control.MousePosition, isOccupied)
        Else
            RaiseEvent getSelectedIndex(itemIndex)
        End If
    End Sub


    ''' <summary>
    ''' Lines are stacked from the top: location starts at 0 and grows by extraX after each drawn
    ''' line, in a fixed order of number, name, reg number, receipt, elapsed time, countdown, table
    ''' status, customer, payment status and serviceBy.
    ''' </summary>
    Private Sub picPaint(ByVal sender As Object, ByVal e As PaintEventArgs)
        ' set the initial value
        Dim location As Integer = 0
        Dim margin As Integer = 3
        Dim minTextSize As Integer = 9
        Dim extraX As Integer = 12
        ' The global text size is read on every paint; at size 14 the line step becomes 12 + (14 -
        ' 9) = 17 pixels, while any size of 9 or less keeps 12.
        If modGlobals.WELSALIXAdmin3x.varLayoutTextSize > minTextSize Then
            extraX += (modGlobals.WELSALIXAdmin3x.varLayoutTextSize - minTextSize)
        End If

        Dim rect As Rectangle

        ' The red border is drawn first and does not move the text position.
        If printRedSquare Then
            Dim pen As New Pen(Color.Red, 3)
            rect = New Rectangle(0, 0, picBox.Width - 1, picBox.Height - 1)
            e.Graphics.DrawRectangle(pen, rect)
        End If
        If printNo Then
            If itemno >= 0 Then
                ' Pads to three digits, so 7 prints as "007"; the default -1 prints nothing.
                Dim str As String = itemno.ToString("000")
                Dim myBrush As New SolidBrush(Color.Black)
                Dim myFont As New Font("Arial", modGlobals.WELSALIXAdmin3x.varLayoutTextSize, FontStyle.Bold)
                With e.Graphics
                    Dim textX As Integer = margin
                    Dim textY As Integer = location
                    .DrawString(str, myFont, myBrush, textX, textY)
                    location += extraX
                End With
            End If
        End If
        'print name msg
        If printName Then
            ' In Visual Basic, comparing a String with Nothing treats Nothing as "", so both
            ' Nothing and an empty string skip the line.
            If itemName <> Nothing Then
                Dim str As String = itemName
                Dim myBrush As New SolidBrush(Color.Black)
                Dim myFont As New Font("Arial", modGlobals.WELSALIXAdmin3x.varLayoutTextSize, FontStyle.Bold)
                With e.Graphics
                    Dim textX As Integer = margin
                    Dim textY As Integer = location
                    .DrawString(str, myFont, myBrush, textX, textY)
                    location += extraX
                End With
            End If
        End If

        If reg_no <> Nothing Then
            Dim str As String = reg_no
            Dim myBrush As New SolidBrush(Color.Black)
            Dim myFont As New Font("Arial", modGlobals.WELSALIXAdmin3x.varLayoutTextSize, FontStyle.Bold)
            With e.Graphics
                Dim textX As Integer = margin
                Dim textY As Integer = location
                .DrawString(str, myFont, myBrush, textX, textY)
                location += extraX
            End With
        End If


        'print receipt No
        If printReceiptNo Then
            If receiptno <> Nothing Then
                Dim str As String = receiptno
                Dim myBrush As New SolidBrush(Color.Black)
                Dim myFont As New Font("Arial", modGlobals.WELSALIXAdmin3x.varLayoutTextSize, FontStyle.Bold)
                With e.Graphics
                    Dim textX As Integer = margin
                    Dim textY As Integer = location
                    .DrawString(str, myFont, myBrush, textX, textY)
                    location += extraX
                End With
            End If
        End If
        'print start time
        If printTime Then
            If starttime.Year > 2010 Then
                ' Start minus now is negative for a past start, but the custom TimeSpan format
                ' prints no sign and shows only the hours component, so 1 h 5 min ago gives
                ' "01:05:00" and 25 h ago gives "01:00:00".
                Dim str As String = starttime.Subtract(Date.Now).ToString("hh\:mm\:ss")

                Dim myBrush As New SolidBrush(Color.Black)
                Dim myFont As New Font("Arial", modGlobals.WELSALIXAdmin3x.varLayoutTextSize, FontStyle.Bold)
                With e.Graphics
                    Dim textX As Integer = margin
                    Dim textY As Integer = location
                    .DrawString(str, myFont, myBrush, textX, textY)
                    location += extraX
                End With
            End If
        End If

        If countDown Then

            ' Example: totalSeconds 1800 and a start at 10:00 show "00:10:00" in black at 10:20;
            ' from 10:30 onward the line reads "Time's Up" in red.
            If totalSeconds > 0 And starttime.Year > 2010 Then
                Dim ts As New TimeSpan(0, 0, totalSeconds)

                Dim endTime As Date = starttime.Add(ts)
                Dim diff As TimeSpan = endTime.Subtract(Date.Now)
                Dim str As String = "Time's Up"
                Dim myBrush As New SolidBrush(Color.Red)
                If diff.TotalSeconds > 0 Then
                    str = diff.ToString("hh\:mm\:ss")
                    myBrush = New SolidBrush(Color.Black)
                End If
                Dim myFont As New Font("Arial", modGlobals.WELSALIXAdmin3x.varLayoutTextSize, FontStyle.Bold)
                With e.Graphics
                    Dim textX As Integer = margin
                    Dim textY As Integer = location
                    .DrawString(str, myFont, myBrush, textX, textY)
                    location += extraX
                End With
            End If

        End If


        'print table status
        If table_status <> Nothing Then


            Dim str As String = table_status
            Dim myBrush As New SolidBrush(Color.Black)
            Dim myFont As New Font("Arial", modGlobals.WELSALIXAdmin3x.varLayoutTextSize, FontStyle.Bold)
            With e.Graphics
                Dim textX As Integer = margin
                Dim textY As Integer = location
                .DrawString(str, myFont, myBrush, textX, textY)
                location += extraX
            End With
        End If
        'print Customer Name
        If customer_name <> Nothing Then


            Dim str As String = customer_name
            Dim myBrush As New SolidBrush(Color.Black)
            Dim myFont As New Font("Arial", modGlobals.WELSALIXAdmin3x.varLayoutTextSize, FontStyle.Bold)
            With e.Graphics
                Dim textX As Integer = margin
                Dim textY As Integer = location
                .DrawString(str, myFont, myBrush, textX, textY)
                location += extraX
            End With
        End If

        'print pending

        If starttime.Year > 2010 And modGlobals.WELSALIXAdmin3x.varLayoutShowPending Then
            ' An empty order (posdetailCount 0) shows "Ordering" even when fullyPaid is "1";
            ' otherwise "1" gives "Fully Paid" and any other value "Pending Payment". The line
            ' needs both a set starttime and the global show-pending flag.
            Dim str As String = "Pending Payment"
            If posdetailCount = 0 Then
                str = "Ordering"
            ElseIf fullyPaid = "1" Then
                str = "Fully Paid"
            End If
            Dim myBrush As New SolidBrush(Color.Red)
            Dim myFont As New Font("Arial", modGlobals.WELSALIXAdmin3x.varLayoutTextSize, FontStyle.Bold)
            With e.Graphics
                Dim textX As Integer = margin
                Dim textY As Integer = location
                .DrawString(str, myFont, myBrush, textX, textY)
                location += extraX
            End With
        End If
        'print service By
        If serviceBy <> Nothing Then


            Dim str As String = serviceBy
            ' Unlike most lines, serviceBy is drawn in red.
            Dim myBrush As New SolidBrush(Color.Red)
            Dim myFont As New Font("Arial", modGlobals.WELSALIXAdmin3x.varLayoutTextSize, FontStyle.Bold)
            With e.Graphics
                Dim textX As Integer = margin
                Dim textY As Integer = location
                .DrawString(str, myFont, myBrush, textX, textY)
                location += extraX
            End With
        End If


    End Sub

#End Region
#Region "Private Property"
    Private selectedItem As Boolean
    Private notSelectedImage As System.Drawing.Image
    Private SelectedImage As System.Drawing.Image
    Private occupied As Boolean
    Private picRef As PictureBox
    Private itemName As String
    ''' <summary>
    ''' Any negative value hides the number line in picPaint.
    ''' </summary>
    Private itemno As Integer = -1
    Private pax As Integer = 0
    Private receiptno As String
    Private tableStatus As String = ""
    Private customerName As String = ""
    Private eventuuid As String = ""
    Private eventBody As String = ""
    Private itemuuid As String = ""
    Private customeruuid As String = ""
#End Region
#Region "Get Property"
    ''' <summary>
    ''' The setter picks one of four images from the selected and occupied flags; the getter only
    ''' reports the stored flag.
    ''' </summary>
    Public Property selected() As Boolean
        Get
            Return selectedItem
        End Get
        Set(ByVal Value As Boolean)
            selectedItem = Value
            If selectedItem Then
                If occupied Then
                    picBox.Image = Me.occupiedImage_selected
                Else
                    picBox.Image = Me.SelectedImage
                End If
            Else
                If occupied Then
                    picBox.Image = Me.occupiedImage
                Else
                    picBox.Image = Me.notSelectedImage
                End If
            End If
        End Set
    End Property
    Public Property isOccupied() As Boolean
        Get
            Return occupied
        End Get
        Set(ByVal Value As Boolean)
            ' Setting occupancy always shows the unselected variant, even if the item is currently
            ' selected.
            occupied = Value
            If Value Then
                picBox.Image = Me.occupiedImage
            Else
                picBox.Image = Me.notSelectedImage
            End If

        End Set
    End Property

    Public Property item_No() As Integer
        Get
            Return itemno
        End Get
        Set(ByVal Value As Integer)
            ' Refresh makes picPaint redraw the number at once; item_index below skips Refresh
            ' because picPaint never draws it.
            itemno = Value
            picBox.Refresh()
        End Set
    End Property

    Public Property item_index() As Integer
        Get
            Return itemIndex
        End Get
        Set(ByVal Value As Integer)
            itemIndex = Value
        End Set
    End Property

    Public Property item_name() As String
        Get
            Return itemName
        End Get
        Set(ByVal Value As String)
            itemName = Value
            picBox.Refresh()
        End Set
    End Property
    Public Property receipt_no() As String
        Get
            Return receiptno
        End Get
        Set(ByVal Value As String)
            receiptno = Value
            picBox.Refresh()
        End Set
    End Property
    Public Property reg_no() As String
        Get
            Return regno
        End Get
        Set(ByVal Value As String)
            regno = Value
            picBox.Refresh()
        End Set
    End Property
    ''' <summary>
    ''' Stored as an Integer: CInt throws on non-numeric text and rounds halves to even, so "2.5"
    ''' becomes 2 and "3.5" becomes 4.
    ''' </summary>
    Public Property pax_ttl() As String
        Get
            Return CStr(pax)
        End Get
        Set(ByVal Value As String)

            pax = CInt(Value)
            picBox.Refresh()
        End Set
    End Property
    Public Property table_status() As String
        Get
            Return tableStatus
        End Get
        Set(ByVal Value As String)
            tableStatus = Value
            picBox.Refresh()
        End Set
    End Property
    Public Property customer_name() As String
        Get
            Return customerName
        End Get
        Set(ByVal Value As String)
            customerName = Value
            picBox.Refresh()
        End Set
    End Property
    ''' <summary>
    ''' Refresh is called here too, although picPaint draws none of the uuid or event fields.
    ''' </summary>
    Public Property customer_uuid() As String
        Get
            Return customeruuid
        End Get
        Set(ByVal Value As String)
            customeruuid = Value
            picBox.Refresh()
        End Set
    End Property
    Public Property event_uuid() As String
        Get
            Return eventuuid
        End Get
        Set(ByVal Value As String)
            eventuuid = Value
            picBox.Refresh()
        End Set
    End Property
    Public Property event_body() As String
        Get
            Return eventBody
        End Get
        Set(ByVal Value As String)
            eventBody = Value
            picBox.Refresh()
        End Set
    End Property
    ''' <summary>
    ''' Read-only; x and y change only through the constructor and dragging.
    ''' </summary>
    ReadOnly Property currentX() As Integer
        Get
            Return x
        End Get
    End Property
    ReadOnly Property currentY() As Integer
        Get
            Return y
        End Get
    End Property
    Public Property item_uuid() As String
        Get
            Return itemuuid
        End Get
        Set(ByVal Value As String)
            itemuuid = Value
            picBox.Refresh()
        End Set
    End Property

    Public scanID As String = ""
    ''' <summary>
    ''' Assigning this public field directly skips the Refresh that posdetail_count performs, so the
    ''' status line keeps its old text until the next repaint.
    ''' </summary>
    Public posdetailCount As Integer = 0
    Public Property posdetail_count() As Integer
        Get
            Return posdetailCount
        End Get
        Set(ByVal Value As Integer)
            posdetailCount = Value
            picBox.Refresh()
        End Set
    End Property
    Public rotate As Integer = 0
#End Region
#Region "Event"
    ''' <summary>
    ''' getSelectedIndex carries item_index, while the other four events carry item_No.
    ''' </summary>
    Public Event getSelectedIndex(ByVal idx As Integer)
    Public Event getRightClickSelectedIndex(ByVal idx As Integer, ItemName As String, point As Point, ByVal tableOccupied As Boolean)
    Public Event getMouseHoverSelectedIndex(ByVal idx As Integer, ItemName As String, point As Point)
    Public Event getMouseLeaveSelectedIndex(ByVal idx As Integer)
    Public Event getMouseDownSelectedIndex(ByVal idx As Integer)
#End Region
End Class
