' Holds a vehicle's identifier and ten photo slots, and shows them in a DevExpress property grid.
' Each slot has a bitmap, a bare file name and a full source path. layout must run first. It
' stores the grid, hides the id, name and path rows, and gives each photo row a picture editor
' with Get, View and Reset context buttons. It then moves those rows under a Picture category at
' the top. Every button click goes to pic_ContextButtonClick, which reads the slot from the
' button's name and updates that slot's properties; after Get or Reset it refreshes the grid and
' runs layout again.
Imports System.IO
Imports DevExpress.XtraVerticalGrid
Imports DevExpress.XtraVerticalGrid.Rows


''' <summary>
''' Slots 1 to 10 each have their own copy of the same code in the property list, in layout and in
''' the click handler. A change to one slot has to be repeated in the other nine to keep them
''' matching.
''' </summary>
Public Class clsVehicleProperties
    ''' <summary>
    ''' Used as the name of the vehicle's subfolder under generalImgPath\workshop when View and
    ''' Reset build a file path.
    ''' </summary>
    Private _vehicleuuid As String
    ''' <summary>
    ''' Bitmap the grid shows in the Photo 1 row. Get replaces it with the decoded file and Reset
    ''' replaces it with the noPhoto resource.
    ''' </summary>
    Private _photo1 As Bitmap
    ''' <summary>
    ''' Bare file name such as "front.jpg". View and Reset join it to the vehicle folder, and Reset
    ''' empties it.
    ''' </summary>
    Private _photoName1 As String
    ''' <summary>
    ''' Full path chosen in the file dialog. Only View reads it, and only while the vehicle id is
    ''' empty.
    ''' </summary>
    Private _photoNewPath1 As String
    ''' <summary>
    ''' Slots 2 to 10 repeat the same three fields with the same roles.
    ''' </summary>
    Private _photo2 As Bitmap
    Private _photoName2 As String
    Private _photoNewPath2 As String
    Private _photo3 As Bitmap
    Private _photoName3 As String
    Private _photoNewPath3 As String
    Private _photo4 As Bitmap
    Private _photoName4 As String
    Private _photoNewPath4 As String
    Private _photo5 As Bitmap
    Private _photoName5 As String
    Private _photoNewPath5 As String
    Private _photo6 As Bitmap
    Private _photoName6 As String
    Private _photoNewPath6 As String
    Private _photo7 As Bitmap
    Private _photoName7 As String
    Private _photoNewPath7 As String
    Private _photo8 As Bitmap
    Private _photoName8 As String
    Private _photoNewPath8 As String
    Private _photo9 As Bitmap
    Private _photoName9 As String
    Private _photoNewPath9 As String
    Private _photo10 As Bitmap
    Private _photoName10 As String
    Private _photoNewPath10 As String

    ''' <summary>
    ''' Grid saved by layout so the click handler can redraw it and run layout again. It stays
    ''' Nothing until layout has been called.
    ''' </summary>
    Private _propgrid As DevExpress.XtraVerticalGrid.PropertyGridControl


    ''' <summary>
    ''' VB string comparison treats Nothing the same as "". So a vehicleuuid that was never set
    ''' sends View to photoNewPath instead of the vehicle folder, just as an empty string does.
    ''' </summary>
    Property vehicleuuid() As String
        Get
            Return _vehicleuuid
        End Get
        Set(ByVal value As String)
            _vehicleuuid = value
        End Set
    End Property

    ''' <summary>
    ''' layout hides the grid row named rowphotoName1 that goes with this property. The click
    ''' handler writes through the property, not the field.
    ''' </summary>
    Property photoName1() As String
        Get
            Return _photoName1
        End Get
        Set(ByVal value As String)
            _photoName1 = value
        End Set
    End Property
    ''' <summary>
    ''' Shown as "Photo 1" through the picture editor that layout assigns to the row named
    ''' rowphoto1.
    ''' </summary>
    Property photo1() As Bitmap
        Get
            Return _photo1
        End Get
        Set(ByVal value As Bitmap)
            _photo1 = value
        End Set
    End Property
    Property photoNewPath1() As String
        Get
            Return _photoNewPath1
        End Get
        Set(ByVal value As String)
            _photoNewPath1 = value
        End Set
    End Property
    Property photoName2() As String
        Get
            Return _photoName2
        End Get
        Set(ByVal value As String)
            _photoName2 = value
        End Set
    End Property
    Property photo2() As Bitmap
        Get
            Return _photo2
        End Get
        Set(ByVal value As Bitmap)
            _photo2 = value
        End Set
    End Property
    Property photoNewPath2() As String
        Get
            Return _photoNewPath2
        End Get
        Set(ByVal value As String)
            _photoNewPath2 = value
        End Set
    End Property
    Property photoName3() As String
        Get
            Return _photoName3
        End Get
        Set(ByVal value As String)
            _photoName3 = value
        End Set
    End Property
    Property photo3() As Bitmap
        Get
            Return _photo3
        End Get
        Set(ByVal value As Bitmap)
            _photo3 = value
        End Set
    End Property
    Property photoNewPath3() As String
        Get
            Return _photoNewPath3
        End Get
        Set(ByVal value As String)
            _photoNewPath3 = value
        End Set
    End Property
    Property photoName4() As String
        Get
            Return _photoName4
        End Get
        Set(ByVal value As String)
            _photoName4 = value
        End Set
    End Property
    Property photo4() As Bitmap
        Get
            Return _photo4
        End Get
        Set(ByVal value As Bitmap)
            _photo4 = value
        End Set
    End Property
    Property photoNewPath4() As String
        Get
            Return _photoNewPath4
        End Get
        Set(ByVal value As String)
            _photoNewPath4 = value
        End Set
    End Property
    Property photoName5() As String
        Get
            Return _photoName5
        End Get
        Set(ByVal value As String)
            _photoName5 = value
        End Set
    End Property
    Property photo5() As Bitmap
        Get
            Return _photo5
        End Get
        Set(ByVal value As Bitmap)
            _photo5 = value
        End Set
    End Property
    Property photoNewPath5() As String
        Get
            Return _photoNewPath5
        End Get
        Set(ByVal value As String)
            _photoNewPath5 = value
        End Set
    End Property
    Property photoName6() As String
        Get
            Return _photoName6
        End Get
        Set(ByVal value As String)
            _photoName6 = value
        End Set
    End Property
    Property photo6() As Bitmap
        Get
            Return _photo6
        End Get
        Set(ByVal value As Bitmap)
            _photo6 = value
        End Set
    End Property
    Property photoNewPath6() As String
        Get
            Return _photoNewPath6
        End Get
        Set(ByVal value As String)
            _photoNewPath6 = value
        End Set
    End Property
    Property photoName7() As String
        Get
            Return _photoName7
        End Get
        Set(ByVal value As String)
            _photoName7 = value
        End Set
    End Property
    Property photo7() As Bitmap
        Get
            Return _photo7
        End Get
        Set(ByVal value As Bitmap)
            _photo7 = value
        End Set
    End Property
    Property photoNewPath7() As String
        Get
            Return _photoNewPath7
        End Get
        Set(ByVal value As String)
            _photoNewPath7 = value
        End Set
    End Property
    Property photoName8() As String
        Get
            Return _photoName8
        End Get
        Set(ByVal value As String)
            _photoName8 = value
        End Set
    End Property
    Property photo8() As Bitmap
        Get
            Return _photo8
        End Get
        Set(ByVal value As Bitmap)
            _photo8 = value
        End Set
    End Property
    Property photoNewPath8() As String
        Get
            Return _photoNewPath8
        End Get
        Set(ByVal value As String)
            _photoNewPath8 = value
        End Set
    End Property
    Property photoName9() As String
        Get
            Return _photoName9
        End Get
        Set(ByVal value As String)
            _photoName9 = value
        End Set
    End Property
    Property photo9() As Bitmap
        Get
            Return _photo9
        End Get
        Set(ByVal value As Bitmap)
            _photo9 = value
        End Set
    End Property
    Property photoNewPath9() As String
        Get
            Return _photoNewPath9
        End Get
        Set(ByVal value As String)
            _photoNewPath9 = value
        End Set
    End Property
    Property photoName10() As String
        Get
            Return _photoName10
        End Get
        Set(ByVal value As String)
            _photoName10 = value
        End Set
    End Property
    Property photo10() As Bitmap
        Get
            Return _photo10
        End Get
        Set(ByVal value As Bitmap)
            _photo10 = value
        End Set
    End Property
    Property photoNewPath10() As String
        Get
            Return _photoNewPath10
        End Get
        Set(ByVal value As String)
            _photoNewPath10 = value
        End Set
    End Property

    ''' <summary>
    ''' Rearranges the grid for this object's properties. It relies on the grid already having a row
    ''' named categoryMisc whose child rows are named "row" plus the property name, such as
    ''' rowphoto3. The caller runs it once, and the click handler runs it again after every
    ''' successful Get or confirmed Reset.
    ''' </summary>
    Sub layout(ByRef propgrid As DevExpress.XtraVerticalGrid.PropertyGridControl)
        Dim rowCateg As DevExpress.XtraVerticalGrid.Rows.CategoryRow

        Dim itemPic As DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit

        Dim iRowChild As DevExpress.XtraVerticalGrid.Rows.BaseRow

        ' Kept for pic_ContextButtonClick, which receives only the sender and event args and still
        ' needs the grid to redraw it.
        _propgrid = propgrid

        ' NoSort keeps the grid from ordering rows alphabetically, so the placement set with Index
        ' and MoveRow below stays as given.
        propgrid.OptionsBehavior.PropertySort = DevExpress.XtraVerticalGrid.PropertySort.NoSort
        ' Editor buttons appear only in the row that has focus.
        propgrid.ShowButtonMode = DevExpress.XtraVerticalGrid.ShowButtonModeEnum.ShowForFocusedRow


        ' A new category object is built on every call, but it is added only when no row named
        ' Picture exists yet. Repeated calls therefore never add a second Picture category.
        rowCateg = New DevExpress.XtraVerticalGrid.Rows.CategoryRow

        rowCateg.Properties.Caption = "Picture"
        rowCateg.Name = "Picture"
        If propgrid.Rows("Picture") Is Nothing Then
            propgrid.Rows.Add(rowCateg)
        End If
        ' Index 0 puts the Picture category above every other top-level row.
        propgrid.Rows("Picture").Index = 0

        ' Child rows are matched by name. A row whose name appears in no Case below is left
        ' unchanged.
        For Each iRowChild In propgrid.Rows("categoryMisc").ChildRows

            Select Case iRowChild.Name

                ' The identifier, file name and source path rows are hidden, so the ten photo rows
                ' are the only slot fields the user sees.
                Case "rowvehicleuuid"
                    iRowChild.Visible = False

                Case "rowphotoName1"
                    iRowChild.Visible = False

                Case "rowphotoNewPath1"
                    iRowChild.Visible = False

                ' Each photo row gets its own picture editor because the context button names
                ' differ per slot. Those names are how a click is traced back to its slot.
                Case "rowphoto1"
                    iRowChild.Properties.Caption = "Photo 1"
                    itemPic = New DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit
                    itemPic.Name = "itemImg"
                    ' Squeeze shrinks an image larger than the 150-pixel row to fit inside it.
                    itemPic.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Squeeze
                    ' The editor's own menu is hidden, so the three context buttons are the way to
                    ' load, view or clear a photo.
                    itemPic.ShowMenu = False
                    ' These three names must match the strings tested in pic_ContextButtonClick
                    ' exactly. The handler finds both the action and the slot only from
                    ' e.Item.Name.
                    addPhotoContextBtn(itemPic, "cbtnGetPhoto1", "cbtnViewPhoto1", "cbtnResetPhoto1")
                    propgrid.RepositoryItems.Add(itemPic)
                    iRowChild.Properties.RowEdit = itemPic
                    iRowChild.Expanded = False
                    ' A 150-pixel row leaves room for the image and for the three 30-pixel buttons
                    ' along its top edge.
                    iRowChild.Height = 150
                    ' All ten editors share this one handler, and only the clicked button's name
                    ' tells the slots apart.
                    AddHandler itemPic.ContextButtonClick, AddressOf pic_ContextButtonClick


                Case "rowphotoName2"
                    iRowChild.Visible = False

                Case "rowphotoNewPath2"
                    iRowChild.Visible = False

                ' Slots 2 to 10 below repeat slot 1, changing only the caption and the button
                ' names.
                Case "rowphoto2"
                    iRowChild.Properties.Caption = "Photo 2"
                    itemPic = New DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit
                    itemPic.Name = "itemImg"
                    itemPic.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Squeeze
                    itemPic.ShowMenu = False
                    addPhotoContextBtn(itemPic, "cbtnGetPhoto2", "cbtnViewPhoto2", "cbtnResetPhoto2")
                    propgrid.RepositoryItems.Add(itemPic)
                    iRowChild.Properties.RowEdit = itemPic
                    iRowChild.Expanded = False
                    iRowChild.Height = 150
                    AddHandler itemPic.ContextButtonClick, AddressOf pic_ContextButtonClick

                Case "rowphotoName3"
                    iRowChild.Visible = False
                Case "rowphotoNewPath3"
                    iRowChild.Visible = False
                Case "rowphoto3"
                    iRowChild.Properties.Caption = "Photo 3"
                    itemPic = New DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit
                    itemPic.Name = "itemImg"
                    itemPic.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Squeeze
                    itemPic.ShowMenu = False
                    addPhotoContextBtn(itemPic, "cbtnGetPhoto3", "cbtnViewPhoto3", "cbtnResetPhoto3")
                    propgrid.RepositoryItems.Add(itemPic)
                    iRowChild.Properties.RowEdit = itemPic
                    iRowChild.Expanded = False
                    iRowChild.Height = 150
                    AddHandler itemPic.ContextButtonClick, AddressOf pic_ContextButtonClick

                Case "rowphotoName4"
                    iRowChild.Visible = False
                Case "rowphotoNewPath4"
                    iRowChild.Visible = False
                Case "rowphoto4"
                    iRowChild.Properties.Caption = "Photo 4"
                    itemPic = New DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit
                    itemPic.Name = "itemImg"
                    itemPic.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Squeeze
                    itemPic.ShowMenu = False
                    addPhotoContextBtn(itemPic, "cbtnGetPhoto4", "cbtnViewPhoto4", "cbtnResetPhoto4")
                    propgrid.RepositoryItems.Add(itemPic)
                    iRowChild.Properties.RowEdit = itemPic
                    iRowChild.Expanded = False
                    iRowChild.Height = 150
                    AddHandler itemPic.ContextButtonClick, AddressOf pic_ContextButtonClick

                Case "rowphotoName5"
                    iRowChild.Visible = False
                Case "rowphotoNewPath5"
                    iRowChild.Visible = False
                Case "rowphoto5"
                    iRowChild.Properties.Caption = "Photo 5"
                    itemPic = New DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit
                    itemPic.Name = "itemImg"
                    itemPic.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Squeeze
                    itemPic.ShowMenu = False
                    addPhotoContextBtn(itemPic, "cbtnGetPhoto5", "cbtnViewPhoto5", "cbtnResetPhoto5")
                    propgrid.RepositoryItems.Add(itemPic)
                    iRowChild.Properties.RowEdit = itemPic
                    iRowChild.Expanded = False
                    iRowChild.Height = 150
                    AddHandler itemPic.ContextButtonClick, AddressOf pic_ContextButtonClick

                Case "rowphotoName6"
                    iRowChild.Visible = False
                Case "rowphotoNewPath6"
                    iRowChild.Visible = False
                Case "rowphoto6"
                    iRowChild.Properties.Caption = "Photo 6"
                    itemPic = New DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit
                    itemPic.Name = "itemImg"
                    itemPic.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Squeeze
                    itemPic.ShowMenu = False
                    addPhotoContextBtn(itemPic, "cbtnGetPhoto6", "cbtnViewPhoto6", "cbtnResetPhoto6")
                    propgrid.RepositoryItems.Add(itemPic)
                    iRowChild.Properties.RowEdit = itemPic
                    iRowChild.Expanded = False
                    iRowChild.Height = 150
                    AddHandler itemPic.ContextButtonClick, AddressOf pic_ContextButtonClick

                Case "rowphotoName7"
                    iRowChild.Visible = False
                Case "rowphotoNewPath7"
                    iRowChild.Visible = False
                Case "rowphoto7"
                    iRowChild.Properties.Caption = "Photo 7"
                    itemPic = New DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit
                    itemPic.Name = "itemImg"
                    itemPic.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Squeeze
                    itemPic.ShowMenu = False
                    addPhotoContextBtn(itemPic, "cbtnGetPhoto7", "cbtnViewPhoto7", "cbtnResetPhoto7")
                    propgrid.RepositoryItems.Add(itemPic)
                    iRowChild.Properties.RowEdit = itemPic
                    iRowChild.Expanded = False
                    iRowChild.Height = 150
                    AddHandler itemPic.ContextButtonClick, AddressOf pic_ContextButtonClick

                Case "rowphotoName8"
                    iRowChild.Visible = False
                Case "rowphotoNewPath8"
                    iRowChild.Visible = False
                Case "rowphoto8"
                    iRowChild.Properties.Caption = "Photo 8"
                    itemPic = New DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit
                    itemPic.Name = "itemImg"
                    itemPic.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Squeeze
                    itemPic.ShowMenu = False
                    addPhotoContextBtn(itemPic, "cbtnGetPhoto8", "cbtnViewPhoto8", "cbtnResetPhoto8")
                    propgrid.RepositoryItems.Add(itemPic)
                    iRowChild.Properties.RowEdit = itemPic
                    iRowChild.Expanded = False
                    iRowChild.Height = 150
                    AddHandler itemPic.ContextButtonClick, AddressOf pic_ContextButtonClick

                Case "rowphotoName9"
                    iRowChild.Visible = False
                Case "rowphotoNewPath9"
                    iRowChild.Visible = False
                Case "rowphoto9"
                    iRowChild.Properties.Caption = "Photo 9"
                    itemPic = New DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit
                    itemPic.Name = "itemImg"
                    itemPic.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Squeeze
                    itemPic.ShowMenu = False
                    addPhotoContextBtn(itemPic, "cbtnGetPhoto9", "cbtnViewPhoto9", "cbtnResetPhoto9")
                    propgrid.RepositoryItems.Add(itemPic)
                    iRowChild.Properties.RowEdit = itemPic
                    iRowChild.Expanded = False
                    iRowChild.Height = 150
                    AddHandler itemPic.ContextButtonClick, AddressOf pic_ContextButtonClick

                Case "rowphotoName10"
                    iRowChild.Visible = False
                Case "rowphotoNewPath10"
                    iRowChild.Visible = False
                Case "rowphoto10"
                    iRowChild.Properties.Caption = "Photo 10"
                    itemPic = New DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit
                    itemPic.Name = "itemImg"
                    itemPic.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Squeeze
                    itemPic.ShowMenu = False
                    addPhotoContextBtn(itemPic, "cbtnGetPhoto10", "cbtnViewPhoto10", "cbtnResetPhoto10")
                    propgrid.RepositoryItems.Add(itemPic)
                    iRowChild.Properties.RowEdit = itemPic
                    iRowChild.Expanded = False
                    iRowChild.Height = 150
                    AddHandler itemPic.ContextButtonClick, AddressOf pic_ContextButtonClick

            End Select
        Next

        ' The photo rows leave categoryMisc for the Picture category. Each lookup uses the row
        ' name, so these strings must match the property names.
        iRowChild = propgrid.Rows("categoryMisc").ChildRows("rowphoto10")
        propgrid.MoveRow(iRowChild, rowCateg, False)
        iRowChild = propgrid.Rows("categoryMisc").ChildRows("rowphoto9")
        propgrid.MoveRow(iRowChild, rowCateg, False)
        iRowChild = propgrid.Rows("categoryMisc").ChildRows("rowphoto8")
        propgrid.MoveRow(iRowChild, rowCateg, False)
        iRowChild = propgrid.Rows("categoryMisc").ChildRows("rowphoto7")
        propgrid.MoveRow(iRowChild, rowCateg, False)
        iRowChild = propgrid.Rows("categoryMisc").ChildRows("rowphoto6")
        propgrid.MoveRow(iRowChild, rowCateg, False)
        iRowChild = propgrid.Rows("categoryMisc").ChildRows("rowphoto5")
        propgrid.MoveRow(iRowChild, rowCateg, False)
        iRowChild = propgrid.Rows("categoryMisc").ChildRows("rowphoto4")
        propgrid.MoveRow(iRowChild, rowCateg, False)
        iRowChild = propgrid.Rows("categoryMisc").ChildRows("rowphoto3")
        propgrid.MoveRow(iRowChild, rowCateg, False)
        iRowChild = propgrid.Rows("categoryMisc").ChildRows("rowphoto2")
        propgrid.MoveRow(iRowChild, rowCateg, False)
        ' The rows are moved from 10 down to 1, and every MoveRow call passes False as its third
        ' argument. Changing either the order of these calls or that argument changes the order of
        ' the photo rows under Picture.
        iRowChild = propgrid.Rows("categoryMisc").ChildRows("rowphoto1")
        propgrid.MoveRow(iRowChild, rowCateg, False)

        ' Sets the width of the caption column that holds the "Photo N" captions.
        propgrid.RowHeaderWidth = 100

    End Sub
    ''' <summary>
    ''' Adds Get, View and Reset buttons to one picture editor. Each button is 30 by 30 pixels,
    ''' aligned to the far top, with its icon taken from the DevExpress image resource cache. The
    ''' button names passed in are the only link to the click handler.
    ''' </summary>
    Private Sub addPhotoContextBtn(ByRef itemPic As DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit, getImageName As String, viewImageName As String, resetImageName As String)
        Dim newContextBtnGet As New DevExpress.Utils.ContextButton
        newContextBtnGet.Name = getImageName
        newContextBtnGet.ImageOptions.Image = DevExpress.Images.ImageResourceCache.Default.GetImage("images/actions/open_32x32.png")
        newContextBtnGet.Visibility = DevExpress.Utils.ContextItemVisibility.Visible
        newContextBtnGet.Alignment = DevExpress.Utils.ContextItemAlignment.FarTop
        newContextBtnGet.ToolTip = "Get Image"
        newContextBtnGet.Height = 30
        newContextBtnGet.Width = 30
        itemPic.ContextButtons.Add(newContextBtnGet)

        Dim newContextBtnView As New DevExpress.Utils.ContextButton
        newContextBtnView.Name = viewImageName
        newContextBtnView.ImageOptions.Image = DevExpress.Images.ImageResourceCache.Default.GetImage("images/zoom/zoom_32x32.png")
        newContextBtnView.Visibility = DevExpress.Utils.ContextItemVisibility.Visible
        newContextBtnView.Alignment = DevExpress.Utils.ContextItemAlignment.FarTop
        newContextBtnView.ToolTip = "View Image"
        newContextBtnView.Height = 30
        newContextBtnView.Width = 30
        itemPic.ContextButtons.Add(newContextBtnView)

        ' In the handler, this button asks for confirmation, then clears the slot and deletes its
        ' file.
        Dim newContextBtnReset As New DevExpress.Utils.ContextButton
        newContextBtnReset.Name = resetImageName
        newContextBtnReset.ImageOptions.Image = DevExpress.Images.ImageResourceCache.Default.GetImage("images/actions/refresh_32x32.png")
        newContextBtnReset.Visibility = DevExpress.Utils.ContextItemVisibility.Visible
        newContextBtnReset.Alignment = DevExpress.Utils.ContextItemAlignment.FarTop
        newContextBtnReset.ToolTip = "Reset"
        newContextBtnReset.Height = 30
        newContextBtnReset.Width = 30
        itemPic.ContextButtons.Add(newContextBtnReset)

    End Sub



    ''' <summary>
    ''' Handles a click on any of the thirty context buttons. The Select Case on the full button
    ''' name picks the action, and the If chains inside it pick the slot. A name that appears in
    ''' none of the three Case lists does nothing.
    ''' </summary>
    Private Sub pic_ContextButtonClick(sender As Object, e As DevExpress.Utils.ContextItemClickEventArgs)
        Dim oFileDialog As System.Windows.Forms.OpenFileDialog
        Dim resp As MsgBoxResult
        Dim img As Image
        Dim fol As String

        Select Case e.Item.Name
            ' Get loads a JPEG into the slot without copying the file anywhere. Only the source
            ' path and the bare file name are recorded.
            Case "cbtnGetPhoto1", "cbtnGetPhoto2", "cbtnGetPhoto3", "cbtnGetPhoto4", "cbtnGetPhoto5", "cbtnGetPhoto6", "cbtnGetPhoto7", "cbtnGetPhoto8", "cbtnGetPhoto9", "cbtnGetPhoto10"
                oFileDialog = New System.Windows.Forms.OpenFileDialog
                ' The filter shows only *.jpg files, but a typed name can still return another
                ' file, which is why the extension is checked again below.
                oFileDialog.Filter = "supported files|*.jpg|Jpeg (*.jpg)|*.jpg"

                ' Cancel leaves the slot untouched and skips the grid refresh.
                If oFileDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    ' An OK result with an empty file name is handled like Cancel.
                    If Not oFileDialog.FileName = "" Then
                        ' The test is exact and case-sensitive. ".jpg" and ".JPG" pass, while
                        ' ".Jpg" or ".jpeg" return without changing the slot or showing a message.
                        If Not Path.GetExtension(oFileDialog.FileName) = ".jpg" And Not Path.GetExtension(oFileDialog.FileName) = ".JPG" Then
                            Return
                        End If
                        ' The clicked button's full name picks which of the ten slots receives the
                        ' file.
                        If e.Item.Name = "cbtnGetPhoto1" Then
                            ' The name and path are set before decoding. If decoding fails,
                            ' photoName1 and photoNewPath1 already point at the new file while
                            ' photo1 still holds the previous bitmap.
                            photoName1 = Path.GetFileName(oFileDialog.FileName)
                            photoNewPath1 = oFileDialog.FileName
                            ' The bytes are read into a MemoryStream first so the bitmap does not
                            ' keep the file on disk locked. The stream is not disposed because
                            ' GDI+ needs it for as long as the image is in use. A file that cannot
                            ' be decoded makes FromStream throw, and nothing here catches it.
                            img = Image.FromStream(New MemoryStream(File.ReadAllBytes(photoNewPath1)))
                            ' A JPEG decoded through FromStream is a Bitmap, so the cast succeeds
                            ' for any file that reaches this line.
                            photo1 = CType(img, Bitmap)
                        ElseIf e.Item.Name = "cbtnGetPhoto2" Then
                            photoName2 = Path.GetFileName(oFileDialog.FileName)
                            photoNewPath2 = oFileDialog.FileName
                            img = Image.FromStream(New MemoryStream(File.ReadAllBytes(photoNewPath2)))
                            photo2 = CType(img, Bitmap)
                        ElseIf e.Item.Name = "cbtnGetPhoto3" Then
                            photoName3 = Path.GetFileName(oFileDialog.FileName)
                            photoNewPath3 = oFileDialog.FileName
                            img = Image.FromStream(New MemoryStream(File.ReadAllBytes(photoNewPath3)))
                            photo3 = CType(img, Bitmap)
                        ElseIf e.Item.Name = "cbtnGetPhoto4" Then
                            photoName4 = Path.GetFileName(oFileDialog.FileName)
                            photoNewPath4 = oFileDialog.FileName
                            img = Image.FromStream(New MemoryStream(File.ReadAllBytes(photoNewPath4)))
                            photo4 = CType(img, Bitmap)
                        ElseIf e.Item.Name = "cbtnGetPhoto5" Then
                            photoName5 = Path.GetFileName(oFileDialog.FileName)
                            photoNewPath5 = oFileDialog.FileName
                            img = Image.FromStream(New MemoryStream(File.ReadAllBytes(photoNewPath5)))
                            photo5 = CType(img, Bitmap)
                        ElseIf e.Item.Name = "cbtnGetPhoto6" Then
                            photoName6 = Path.GetFileName(oFileDialog.FileName)
                            photoNewPath6 = oFileDialog.FileName
                            img = Image.FromStream(New MemoryStream(File.ReadAllBytes(photoNewPath6)))
                            photo6 = CType(img, Bitmap)
                        ElseIf e.Item.Name = "cbtnGetPhoto7" Then
                            photoName7 = Path.GetFileName(oFileDialog.FileName)
                            photoNewPath7 = oFileDialog.FileName
                            img = Image.FromStream(New MemoryStream(File.ReadAllBytes(photoNewPath7)))
                            photo7 = CType(img, Bitmap)
                        ElseIf e.Item.Name = "cbtnGetPhoto8" Then
                            photoName8 = Path.GetFileName(oFileDialog.FileName)
                            photoNewPath8 = oFileDialog.FileName
                            img = Image.FromStream(New MemoryStream(File.ReadAllBytes(photoNewPath8)))
                            photo8 = CType(img, Bitmap)
                        ElseIf e.Item.Name = "cbtnGetPhoto9" Then
                            photoName9 = Path.GetFileName(oFileDialog.FileName)
                            photoNewPath9 = oFileDialog.FileName
                            img = Image.FromStream(New MemoryStream(File.ReadAllBytes(photoNewPath9)))
                            photo9 = CType(img, Bitmap)
                        ElseIf e.Item.Name = "cbtnGetPhoto10" Then
                            photoName10 = Path.GetFileName(oFileDialog.FileName)
                            photoNewPath10 = oFileDialog.FileName
                            img = Image.FromStream(New MemoryStream(File.ReadAllBytes(photoNewPath10)))
                            photo10 = CType(img, Bitmap)
                        End If
                        ' Refresh redraws the grid with the new value. layout then applies the
                        ' hidden rows, captions, picture editors and Picture placement again.
                        _propgrid.Refresh()
                        layout(_propgrid)
                    End If
                End If


            ' View opens the slot's file. Where it looks depends on whether a vehicle id is set.
            Case "cbtnViewPhoto1", "cbtnViewPhoto2", "cbtnViewPhoto3", "cbtnViewPhoto4", "cbtnViewPhoto5", "cbtnViewPhoto6", "cbtnViewPhoto7", "cbtnViewPhoto8", "cbtnViewPhoto9", "cbtnViewPhoto10"

                ' Once an id is set, only the vehicle folder is checked. A photo just picked with
                ' Get that is not yet in that folder will not open from its source path.
                If Not vehicleuuid = "" Then
                    ' Example: with vehicleuuid "abc" and photoName1 "front.jpg", the file checked
                    ' and opened is generalImgPath\workshop\abc\front.jpg.
                    fol = generalImgPath & "\workshop\" & vehicleuuid
                    ' With an empty photo name the path ends in a backslash and names a folder.
                    ' File.Exists returns False for a folder, so nothing opens. Process.Start is
                    ' given the file path itself, so the file opens in the program associated with
                    ' its type.
                    If e.Item.Name = "cbtnViewPhoto1" And File.Exists(fol & "\" & photoName1) Then
                        System.Diagnostics.Process.Start(fol & "\" & photoName1)
                    End If
                    If e.Item.Name = "cbtnViewPhoto2" And File.Exists(fol & "\" & photoName2) Then
                        System.Diagnostics.Process.Start(fol & "\" & photoName2)
                    End If
                    If e.Item.Name = "cbtnViewPhoto3" And File.Exists(fol & "\" & photoName3) Then
                        System.Diagnostics.Process.Start(fol & "\" & photoName3)
                    End If
                    If e.Item.Name = "cbtnViewPhoto4" And File.Exists(fol & "\" & photoName4) Then
                        System.Diagnostics.Process.Start(fol & "\" & photoName4)
                    End If
                    If e.Item.Name = "cbtnViewPhoto5" And File.Exists(fol & "\" & photoName5) Then
                        System.Diagnostics.Process.Start(fol & "\" & photoName5)
                    End If
                    If e.Item.Name = "cbtnViewPhoto6" And File.Exists(fol & "\" & photoName6) Then
                        System.Diagnostics.Process.Start(fol & "\" & photoName6)
                    End If
                    If e.Item.Name = "cbtnViewPhoto7" And File.Exists(fol & "\" & photoName7) Then
                        System.Diagnostics.Process.Start(fol & "\" & photoName7)
                    End If
                    If e.Item.Name = "cbtnViewPhoto8" And File.Exists(fol & "\" & photoName8) Then
                        System.Diagnostics.Process.Start(fol & "\" & photoName8)
                    End If
                    If e.Item.Name = "cbtnViewPhoto9" And File.Exists(fol & "\" & photoName9) Then
                        System.Diagnostics.Process.Start(fol & "\" & photoName9)
                    End If
                    ' Each slot is tested with its own If rather than ElseIf. Only one name can
                    ' match, so at most one file opens per click.
                    If e.Item.Name = "cbtnViewPhoto10" And File.Exists(fol & "\" & photoName10) Then
                        System.Diagnostics.Process.Start(fol & "\" & photoName10)
                    End If
                Else
                    ' Without an id, the full source path from the dialog is used. An empty path,
                    ' or a file that no longer exists there, opens nothing.
                    If e.Item.Name = "cbtnViewPhoto1" And Not photoNewPath1 = "" Then
                        If File.Exists(photoNewPath1) Then System.Diagnostics.Process.Start(photoNewPath1)
                    ElseIf e.Item.Name = "cbtnViewPhoto2" And Not photoNewPath2 = "" Then
                        If File.Exists(photoNewPath2) Then System.Diagnostics.Process.Start(photoNewPath2)
                    ElseIf e.Item.Name = "cbtnViewPhoto3" And Not photoNewPath3 = "" Then
                        If File.Exists(photoNewPath3) Then System.Diagnostics.Process.Start(photoNewPath3)
                    ElseIf e.Item.Name = "cbtnViewPhoto4" And Not photoNewPath4 = "" Then
                        If File.Exists(photoNewPath4) Then System.Diagnostics.Process.Start(photoNewPath4)
                    ElseIf e.Item.Name = "cbtnViewPhoto5" And Not photoNewPath5 = "" Then
                        If File.Exists(photoNewPath5) Then System.Diagnostics.Process.Start(photoNewPath5)
                    ElseIf e.Item.Name = "cbtnViewPhoto6" And Not photoNewPath6 = "" Then
                        If File.Exists(photoNewPath6) Then System.Diagnostics.Process.Start(photoNewPath6)
                    ElseIf e.Item.Name = "cbtnViewPhoto7" And Not photoNewPath7 = "" Then
                        If File.Exists(photoNewPath7) Then System.Diagnostics.Process.Start(photoNewPath7)
                    ElseIf e.Item.Name = "cbtnViewPhoto8" And Not photoNewPath8 = "" Then
                        If File.Exists(photoNewPath8) Then System.Diagnostics.Process.Start(photoNewPath8)
                    ElseIf e.Item.Name = "cbtnViewPhoto9" And Not photoNewPath9 = "" Then
                        If File.Exists(photoNewPath9) Then System.Diagnostics.Process.Start(photoNewPath9)
                    ElseIf e.Item.Name = "cbtnViewPhoto10" And Not photoNewPath10 = "" Then
                        If File.Exists(photoNewPath10) Then System.Diagnostics.Process.Start(photoNewPath10)
                    End If
                End If

            ' Reset asks a Yes/No question and, on Yes, deletes the slot's file from the vehicle
            ' folder right away rather than at any later save.
            Case "cbtnResetPhoto1", "cbtnResetPhoto2", "cbtnResetPhoto3", "cbtnResetPhoto4", "cbtnResetPhoto5", "cbtnResetPhoto6", "cbtnResetPhoto7", "cbtnResetPhoto8", "cbtnResetPhoto9", "cbtnResetPhoto10"

                resp = MsgBox("Please confirm clearing the photo", MsgBoxStyle.YesNo, "Confirmation")

                ' The folder is built before the answer is checked. When vehicleuuid is empty it
                ' is the workshop folder itself.
                fol = generalImgPath & "\workshop\" & vehicleuuid
                ' Any answer other than Yes leaves the slot, its file and the grid as they were.
                If resp = MsgBoxResult.Yes Then

                    If e.Item.Name = "cbtnResetPhoto1" Then
                        ' Only an existing file is deleted. An empty photoName1 gives a folder
                        ' path, which File.Exists rejects, so nothing is removed. The file at
                        ' photoNewPath1 outside the folder is never touched.
                        If File.Exists(fol & "\" & photoName1) Then
                            File.Delete(fol & "\" & photoName1)
                        End If
                        ' The name and path become empty strings, which View treats as no file.
                        ' The image becomes the noPhoto resource rather than Nothing, so the row
                        ' still shows a picture.
                        photoName1 = ""
                        photoNewPath1 = ""
                        photo1 = My.Resources.noPhoto
                    ElseIf e.Item.Name = "cbtnResetPhoto2" Then
                        If File.Exists(fol & "\" & photoName2) Then
                            File.Delete(fol & "\" & photoName2)
                        End If
                        photoName2 = ""
                        photoNewPath2 = ""
                        photo2 = My.Resources.noPhoto
                    ElseIf e.Item.Name = "cbtnResetPhoto3" Then
                        If File.Exists(fol & "\" & photoName3) Then
                            File.Delete(fol & "\" & photoName3)
                        End If
                        photoName3 = ""
                        photoNewPath3 = ""
                        photo3 = My.Resources.noPhoto
                    ElseIf e.Item.Name = "cbtnResetPhoto4" Then
                        If File.Exists(fol & "\" & photoName4) Then
                            File.Delete(fol & "\" & photoName4)
                        End If
                        photoName4 = ""
                        photoNewPath4 = ""
                        photo4 = My.Resources.noPhoto
                    ElseIf e.Item.Name = "cbtnResetPhoto5" Then
                        If File.Exists(fol & "\" & photoName5) Then
                            File.Delete(fol & "\" & photoName5)
                        End If
                        photoName5 = ""
                        photoNewPath5 = ""
                        photo5 = My.Resources.noPhoto
                    ElseIf e.Item.Name = "cbtnResetPhoto6" Then
                        If File.Exists(fol & "\" & photoName6) Then
                            File.Delete(fol & "\" & photoName6)
                        End If
                        photoName6 = ""
                        photoNewPath6 = ""
                        photo6 = My.Resources.noPhoto
                    ElseIf e.Item.Name = "cbtnResetPhoto7" Then
                        If File.Exists(fol & "\" & photoName7) Then
                            File.Delete(fol & "\" & photoName7)
                        End If
                        photoName7 = ""
                        photoNewPath7 = ""
                        photo7 = My.Resources.noPhoto
                    ElseIf e.Item.Name = "cbtnResetPhoto8" Then
                        If File.Exists(fol & "\" & photoName8) Then
                            File.Delete(fol & "\" & photoName8)
                        End If
                        photoName8 = ""
                        photoNewPath8 = ""
                        photo8 = My.Resources.noPhoto
                    ElseIf e.Item.Name = "cbtnResetPhoto9" Then
                        If File.Exists(fol & "\" & photoName9) Then
                            File.Delete(fol & "\" & photoName9)
                        End If
                        photoName9 = ""
                        photoNewPath9 = ""
                        photo9 = My.Resources.noPhoto
                    ElseIf e.Item.Name = "cbtnResetPhoto10" Then
                        If File.Exists(fol & "\" & photoName10) Then
                            File.Delete(fol & "\" & photoName10)
                        End If
                        photoName10 = ""
                        photoNewPath10 = ""
                        photo10 = My.Resources.noPhoto
                    End If

                    ' Same refresh-then-layout sequence as after Get, so the cleared slot shows
                    ' the noPhoto image with its editor and buttons in place.
                    _propgrid.Refresh()
                    layout(_propgrid)

                End If
        End Select

    End Sub
End Class
