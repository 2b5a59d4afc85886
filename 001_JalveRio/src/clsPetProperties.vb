' Manages up to ten photo slots for one pet record and shows them as picture rows in a DevExpress
' PropertyGridControl. Each slot stores three values: a Bitmap for display, a bare file name, and
' the full path of the file the user picked. layout must run once after the grid is bound to an
' instance. It hides the bookkeeping rows, gives each photo row a picture editor with
' Get/View/Reset context buttons, and moves each photo row into its own category.
' pic_ContextButtonClick then changes the slot that matches the clicked button's name, refreshes
' the grid, and runs layout again through the grid reference stored in _propgrid.
Imports DevExpress.XtraVerticalGrid.Rows
Imports System.IO
Imports DevExpress.XtraVerticalGrid
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.Utils
Imports DevExpress.Images
Public Class clsPetProperties
#Region "declarations"
    ''' <summary>
    ''' Together with _petFolder and the global generalImgPath, this forms the folder where stored
    ''' photos are looked up and deleted. An empty value makes View fall back to the picked source
    ''' path.
    ''' </summary>
    Private _petuuid As String
    ''' <summary>
    ''' Middle segment of the stored-photo folder path: generalImgPath\petFolder\petuuid.
    ''' </summary>
    Private _petFolder As String
    ''' <summary>
    ''' Each slot N uses the same three fields: _photoN is the image shown in the grid row
    ''' "rowphotoN", _photoNameN is the file name alone, and _photoNewPathN is the full path chosen
    ''' in the open dialog.
    ''' </summary>
    Private _photo1 As Bitmap
    ''' <summary>
    ''' File name without directory. It is appended to the stored-photo folder by View and Reset.
    ''' </summary>
    Private _photoName1 As String
    ''' <summary>
    ''' Full path of the file picked through Get. View uses it only when petuuid is empty. Reset
    ''' clears it to "".
    ''' </summary>
    Private _photoNewPath1 As String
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
    ''' Kept by layout so the event handler, which receives only the clicked item, can refresh the
    ''' same grid and lay it out again.
    ''' </summary>
    Private _propgrid As DevExpress.XtraVerticalGrid.PropertyGridControl
#End Region

#Region "property"

    ''' <summary>
    ''' A non-empty value makes View look in the stored folder; an empty value makes View use
    ''' photoNewPathN instead. The grid row for this property is hidden by layout.
    ''' </summary>
    Public Property petuuid As String
        Set(value As String)
            _petuuid = value
        End Set
        Get
            Return _petuuid
        End Get
    End Property

    ''' <summary>
    ''' Joined between generalImgPath and petuuid to build the folder that View opens from and Reset
    ''' deletes from. Hidden in the grid.
    ''' </summary>
    Public Property petFolder As String
        Set(value As String)
            _petFolder = value
        End Set
        Get
            Return _petFolder
        End Get
    End Property

    ''' <summary>
    ''' Set to Path.GetFileName of the picked file, for example "rex.jpg". Reset sets it to "".
    ''' Hidden in the grid.
    ''' </summary>
    Public Property photoName1 As String
        Set(value As String)
            _photoName1 = value
        End Set
        Get
            Return _photoName1
        End Get
    End Property

    ''' <summary>
    ''' Displayed through the picture editor that layout attaches to row "rowphoto1". Get replaces
    ''' it with the decoded file; Reset replaces it with My.Resources.noPhoto.
    ''' </summary>
    Public Property photo1 As Bitmap
        Set(value As Bitmap)
            _photo1 = value
        End Set
        Get
            Return _photo1
        End Get
    End Property

    ''' <summary>
    ''' Full source path from the open dialog. It is read back by Get to load the image and by View
    ''' when no petuuid is set. Hidden in the grid.
    ''' </summary>
    Public Property photoNewPath1 As String
        Set(value As String)
            _photoNewPath1 = value
        End Set
        Get
            Return _photoNewPath1
        End Get
    End Property

    ''' <summary>
    ''' Slots 2 to 10 repeat the slot 1 pattern. The digit in each property name must match the row
    ''' name "rowphotoN" / "rowphotoNameN" / "rowphotoNewPathN" that layout looks up, and the button
    ''' names handled in pic_ContextButtonClick.
    ''' </summary>
    Public Property photoName2 As String
        Set(value As String)
            _photoName2 = value
        End Set
        Get
            Return _photoName2
        End Get
    End Property

    Public Property photo2 As Bitmap
        Set(value As Bitmap)
            _photo2 = value
        End Set
        Get
            Return _photo2
        End Get
    End Property

    Public Property photoNewPath2 As String
        Set(value As String)
            _photoNewPath2 = value
        End Set
        Get
            Return _photoNewPath2
        End Get
    End Property

    Public Property photoName3 As String
        Set(value As String)
            _photoName3 = value
        End Set
        Get
            Return _photoName3
        End Get
    End Property

    Public Property photo3 As Bitmap
        Set(value As Bitmap)
            _photo3 = value
        End Set
        Get
            Return _photo3
        End Get
    End Property

    Public Property photoNewPath3 As String
        Set(value As String)
            _photoNewPath3 = value
        End Set
        Get
            Return _photoNewPath3
        End Get
    End Property

    Public Property photoName4 As String
        Set(value As String)
            _photoName4 = value
        End Set
        Get
            Return _photoName4
        End Get
    End Property

    Public Property photo4 As Bitmap
        Set(value As Bitmap)
            _photo4 = value
        End Set
        Get
            Return _photo4
        End Get
    End Property

    Public Property photoNewPath4 As String
        Set(value As String)
            _photoNewPath4 = value
        End Set
        Get
            Return _photoNewPath4
        End Get
    End Property

    Public Property photoName5 As String
        Set(value As String)
            _photoName5 = value
        End Set
        Get
            Return _photoName5
        End Get
    End Property

    Public Property photo5 As Bitmap
        Set(value As Bitmap)
            _photo5 = value
        End Set
        Get
            Return _photo5
        End Get
    End Property

    Public Property photoNewPath5 As String
        Set(value As String)
            _photoNewPath5 = value
        End Set
        Get
            Return _photoNewPath5
        End Get
    End Property

    Public Property photoName6 As String
        Set(value As String)
            _photoName6 = value
        End Set
        Get
            Return _photoName6
        End Get
    End Property

    Public Property photo6 As Bitmap
        Set(value As Bitmap)
            _photo6 = value
        End Set
        Get
            Return _photo6
        End Get
    End Property

    Public Property photoNewPath6 As String
        Set(value As String)
            _photoNewPath6 = value
        End Set
        Get
            Return _photoNewPath6
        End Get
    End Property

    Public Property photoName7 As String
        Set(value As String)
            _photoName7 = value
        End Set
        Get
            Return _photoName7
        End Get
    End Property

    Public Property photo7 As Bitmap
        Set(value As Bitmap)
            _photo7 = value
        End Set
        Get
            Return _photo7
        End Get
    End Property

    Public Property photoNewPath7 As String
        Set(value As String)
            _photoNewPath7 = value
        End Set
        Get
            Return _photoNewPath7
        End Get
    End Property

    Public Property photoName8 As String
        Set(value As String)
            _photoName8 = value
        End Set
        Get
            Return _photoName8
        End Get
    End Property

    Public Property photo8 As Bitmap
        Set(value As Bitmap)
            _photo8 = value
        End Set
        Get
            Return _photo8
        End Get
    End Property

    Public Property photoNewPath8 As String
        Set(value As String)
            _photoNewPath8 = value
        End Set
        Get
            Return _photoNewPath8
        End Get
    End Property

    Public Property photoName9 As String
        Set(value As String)
            _photoName9 = value
        End Set
        Get
            Return _photoName9
        End Get
    End Property

    Public Property photo9 As Bitmap
        Set(value As Bitmap)
            _photo9 = value
        End Set
        Get
            Return _photo9
        End Get
    End Property

    Public Property photoNewPath9 As String
        Set(value As String)
            _photoNewPath9 = value
        End Set
        Get
            Return _photoNewPath9
        End Get
    End Property

    Public Property photoName10 As String
        Set(value As String)
            _photoName10 = value
        End Set
        Get
            Return _photoName10
        End Get
    End Property

    Public Property photo10 As Bitmap
        Set(value As Bitmap)
            _photo10 = value
        End Set
        Get
            Return _photo10
        End Get
    End Property

    Public Property photoNewPath10 As String
        Set(value As String)
            _photoNewPath10 = value
        End Set
        Get
            Return _photoNewPath10
        End Get
    End Property
#End Region

#Region "functions"
    Public Sub layout(ByRef propgrid As PropertyGridControl)
        ' Stored so pic_ContextButtonClick can call Refresh and layout on the same grid after
        ' changing a slot.
        _propgrid = propgrid
        ' Sorting is turned off so the order set by the Index assignments at the end is not
        ' overridden by alphabetical sorting of rows.
        propgrid.OptionsBehavior.PropertySort = PropertySort.NoSort
        propgrid.ShowButtonMode = ShowButtonModeEnum.Default

        'make following properties hidden
        For Each r As BaseRow In propgrid.Rows("categoryMisc").ChildRows
            ' Dispatch is on the generated row name. Any row not listed here, such as another
            ' property of the bound object, is left unchanged.
            Select Case r.Name
                ' Identifier, folder, file name and source path rows are hidden. They stay in the
                ' object but are not user-editable.
                Case "rowpetuuid"
                    r.Visible = False
                Case "rowpetFolder"
                    r.Visible = False
                Case "rowphotoName1"
                    r.Visible = False
                Case "rowphotoNewPath1"
                    r.Visible = False
                Case "rowphoto1"
                    r.Properties.Caption = "Photo 1"
                    ' A separate editor is created for each photo row so its context buttons can
                    ' carry that slot's own names. The shared click handler relies on those names
                    ' to know which slot was clicked.
                    Dim itemPic As New RepositoryItemPictureEdit
                    itemPic.Name = "itemImg"
                    ' Squeeze shrinks an image larger than the cell to fit it but does not enlarge
                    ' smaller images.
                    itemPic.SizeMode = PictureSizeMode.Squeeze
                    ' The built-in picture context menu is hidden, so the image only changes
                    ' through the Get and Reset buttons that update the name and path along with
                    ' the photo.
                    itemPic.ShowMenu = False
                    addPhotoContextBtn(itemPic, "cbtnGetPhoto1", "cbtnViewPhoto1", "cbtnResetPhoto1")
                    ' Adding the item to the grid's RepositoryItems lets the grid own it before
                    ' the row's RowEdit points at it.
                    propgrid.RepositoryItems.Add(itemPic)
                    r.Properties.RowEdit = itemPic
                    r.Expanded = False
                    ' A fixed 150-pixel height gives room for a visible thumbnail and the 30-pixel
                    ' context buttons.
                    r.Height = 150
                    ' Every photo editor routes clicks to the same handler, which tells the ten
                    ' slots apart only by e.Item.Name.
                    AddHandler itemPic.ContextButtonClick, AddressOf pic_ContextButtonClick

                ' Slots 2 to 10 configure their rows in the same way as slot 1, differing only in
                ' the caption and the three button names passed to addPhotoContextBtn.
                Case "rowphotoName2"
                    r.Visible = False
                Case "rowphotoNewPath2"
                    r.Visible = False
                Case "rowphoto2"
                    r.Properties.Caption = "Photo 2"
                    Dim itemPic As New RepositoryItemPictureEdit
                    itemPic.Name = "itemImg"
                    itemPic.SizeMode = PictureSizeMode.Squeeze
                    itemPic.ShowMenu = False
                    addPhotoContextBtn(itemPic, "cbtnGetPhoto2", "cbtnViewPhoto2", "cbtnResetPhoto2")
                    propgrid.RepositoryItems.Add(itemPic)
                    r.Properties.RowEdit = itemPic
                    r.Expanded = False
                    r.Height = 150
                    AddHandler itemPic.ContextButtonClick, AddressOf pic_ContextButtonClick

                Case "rowphotoName3"
                    r.Visible = False
                Case "rowphotoNewPath3"
                    r.Visible = False
                Case "rowphoto3"
                    r.Properties.Caption = "Photo 3"
                    Dim itemPic As New RepositoryItemPictureEdit
                    itemPic.Name = "itemImg"
                    itemPic.SizeMode = PictureSizeMode.Squeeze
                    itemPic.ShowMenu = False
                    addPhotoContextBtn(itemPic, "cbtnGetPhoto3", "cbtnViewPhoto3", "cbtnResetPhoto3")
                    propgrid.RepositoryItems.Add(itemPic)
                    r.Properties.RowEdit = itemPic
                    r.Expanded = False
                    r.Height = 150
                    AddHandler itemPic.ContextButtonClick, AddressOf pic_ContextButtonClick

                Case "rowphotoName4"
                    r.Visible = False
                Case "rowphotoNewPath4"
                    r.Visible = False
                Case "rowphoto4"
                    r.Properties.Caption = "Photo 4"
                    Dim itemPic As New RepositoryItemPictureEdit
                    itemPic.Name = "itemImg"
                    itemPic.SizeMode = PictureSizeMode.Squeeze
                    itemPic.ShowMenu = False
                    addPhotoContextBtn(itemPic, "cbtnGetPhoto4", "cbtnViewPhoto4", "cbtnResetPhoto4")
                    propgrid.RepositoryItems.Add(itemPic)
                    r.Properties.RowEdit = itemPic
                    r.Expanded = False
                    r.Height = 150
                    AddHandler itemPic.ContextButtonClick, AddressOf pic_ContextButtonClick

                Case "rowphotoName5"
                    r.Visible = False
                Case "rowphotoNewPath5"
                    r.Visible = False
                Case "rowphoto5"
                    r.Properties.Caption = "Photo 5"
                    Dim itemPic As New RepositoryItemPictureEdit
                    itemPic.Name = "itemImg"
                    itemPic.SizeMode = PictureSizeMode.Squeeze
                    itemPic.ShowMenu = False
                    addPhotoContextBtn(itemPic, "cbtnGetPhoto5", "cbtnViewPhoto5", "cbtnResetPhoto5")
                    propgrid.RepositoryItems.Add(itemPic)
                    r.Properties.RowEdit = itemPic
                    r.Expanded = False
                    r.Height = 150
                    AddHandler itemPic.ContextButtonClick, AddressOf pic_ContextButtonClick

                Case "rowphotoName6"
                    r.Visible = False
                Case "rowphotoNewPath6"
                    r.Visible = False
                Case "rowphoto6"
                    r.Properties.Caption = "Photo 6"
                    Dim itemPic As New RepositoryItemPictureEdit
                    itemPic.Name = "itemImg"
                    itemPic.SizeMode = PictureSizeMode.Squeeze
                    itemPic.ShowMenu = False
                    addPhotoContextBtn(itemPic, "cbtnGetPhoto6", "cbtnViewPhoto6", "cbtnResetPhoto6")
                    propgrid.RepositoryItems.Add(itemPic)
                    r.Properties.RowEdit = itemPic
                    r.Expanded = False
                    r.Height = 150
                    AddHandler itemPic.ContextButtonClick, AddressOf pic_ContextButtonClick

                Case "rowphotoName7"
                    r.Visible = False
                Case "rowphotoNewPath7"
                    r.Visible = False
                Case "rowphoto7"
                    r.Properties.Caption = "Photo 7"
                    Dim itemPic As New RepositoryItemPictureEdit
                    itemPic.Name = "itemImg"
                    itemPic.SizeMode = PictureSizeMode.Squeeze
                    itemPic.ShowMenu = False
                    addPhotoContextBtn(itemPic, "cbtnGetPhoto7", "cbtnViewPhoto7", "cbtnResetPhoto7")
                    propgrid.RepositoryItems.Add(itemPic)
                    r.Properties.RowEdit = itemPic
                    r.Expanded = False
                    r.Height = 150
                    AddHandler itemPic.ContextButtonClick, AddressOf pic_ContextButtonClick

                Case "rowphotoName8"
                    r.Visible = False
                Case "rowphotoNewPath8"
                    r.Visible = False
                Case "rowphoto8"
                    r.Properties.Caption = "Photo 8"
                    Dim itemPic As New RepositoryItemPictureEdit
                    itemPic.Name = "itemImg"
                    itemPic.SizeMode = PictureSizeMode.Squeeze
                    itemPic.ShowMenu = False
                    addPhotoContextBtn(itemPic, "cbtnGetPhoto8", "cbtnViewPhoto8", "cbtnResetPhoto8")
                    propgrid.RepositoryItems.Add(itemPic)
                    r.Properties.RowEdit = itemPic
                    r.Expanded = False
                    r.Height = 150
                    AddHandler itemPic.ContextButtonClick, AddressOf pic_ContextButtonClick

                Case "rowphotoName9"
                    r.Visible = False
                Case "rowphotoNewPath9"
                    r.Visible = False
                Case "rowphoto9"
                    r.Properties.Caption = "Photo 9"
                    Dim itemPic As New RepositoryItemPictureEdit
                    itemPic.Name = "itemImg"
                    itemPic.SizeMode = PictureSizeMode.Squeeze
                    itemPic.ShowMenu = False
                    addPhotoContextBtn(itemPic, "cbtnGetPhoto9", "cbtnViewPhoto9", "cbtnResetPhoto9")
                    propgrid.RepositoryItems.Add(itemPic)
                    r.Properties.RowEdit = itemPic
                    r.Expanded = False
                    r.Height = 150
                    AddHandler itemPic.ContextButtonClick, AddressOf pic_ContextButtonClick

                Case "rowphotoName10"
                    r.Visible = False
                Case "rowphotoNewPath10"
                    r.Visible = False
                Case "rowphoto10"
                    r.Properties.Caption = "Photo 10"
                    Dim itemPic As New RepositoryItemPictureEdit
                    itemPic.Name = "itemImg"
                    itemPic.SizeMode = PictureSizeMode.Squeeze
                    itemPic.ShowMenu = False
                    addPhotoContextBtn(itemPic, "cbtnGetPhoto10", "cbtnViewPhoto10", "cbtnResetPhoto10")
                    propgrid.RepositoryItems.Add(itemPic)
                    r.Properties.RowEdit = itemPic
                    r.Expanded = False
                    r.Height = 150
                    AddHandler itemPic.ContextButtonClick, AddressOf pic_ContextButtonClick

            End Select
        Next

        ' Categories are built from 10 down to 1. Rows.Add appends, so the final order is
        ' corrected by the Index assignments further down.
        Dim rc10 As New CategoryRow
        rc10.Properties.Caption = "Picture 10"
        rc10.Name = "Picture10"
        ' layout runs again after every Get and Reset. This check keeps a second top-level
        ' category named "Picture10" from being added on those later runs.
        If propgrid.Rows("Picture10") Is Nothing Then
            propgrid.Rows.Add(rc10)
        End If
        Dim bt10 As BaseRow = propgrid.Rows("categoryMisc").ChildRows("rowphoto10")
        ' The photo row is relocated with the new category row as the MoveRow target, so the
        ' picture sits in its own captioned section instead of in Misc.
        propgrid.MoveRow(bt10, rc10, False)

        ' Slots 9 down to 1 follow the same create, guard and move sequence as slot 10.
        Dim rc9 As New CategoryRow
        rc9.Properties.Caption = "Picture 9"
        rc9.Name = "Picture9"
        If propgrid.Rows("Picture9") Is Nothing Then
            propgrid.Rows.Add(rc9)
        End If
        Dim bt9 As BaseRow = propgrid.Rows("categoryMisc").ChildRows("rowphoto9")
        propgrid.MoveRow(bt9, rc9, False)

        Dim rc8 As New CategoryRow
        rc8.Properties.Caption = "Picture 8"
        rc8.Name = "Picture8"
        If propgrid.Rows("Picture8") Is Nothing Then
            propgrid.Rows.Add(rc8)
        End If
        Dim bt8 As BaseRow = propgrid.Rows("categoryMisc").ChildRows("rowphoto8")
        propgrid.MoveRow(bt8, rc8, False)

        Dim rc7 As New CategoryRow
        rc7.Properties.Caption = "Picture 7"
        rc7.Name = "Picture7"
        If propgrid.Rows("Picture7") Is Nothing Then
            propgrid.Rows.Add(rc7)
        End If
        Dim bt7 As BaseRow = propgrid.Rows("categoryMisc").ChildRows("rowphoto7")
        propgrid.MoveRow(bt7, rc7, False)

        Dim rc6 As New CategoryRow
        rc6.Properties.Caption = "Picture 6"
        rc6.Name = "Picture6"
        If propgrid.Rows("Picture6") Is Nothing Then
            propgrid.Rows.Add(rc6)
        End If
        Dim bt6 As BaseRow = propgrid.Rows("categoryMisc").ChildRows("rowphoto6")
        propgrid.MoveRow(bt6, rc6, False)

        Dim rc5 As New CategoryRow
        rc5.Properties.Caption = "Picture 5"
        rc5.Name = "Picture5"
        If propgrid.Rows("Picture5") Is Nothing Then
            propgrid.Rows.Add(rc5)
        End If
        Dim bt5 As BaseRow = propgrid.Rows("categoryMisc").ChildRows("rowphoto5")
        propgrid.MoveRow(bt5, rc5, False)

        Dim rc4 As New CategoryRow
        rc4.Properties.Caption = "Picture 4"
        rc4.Name = "Picture4"
        If propgrid.Rows("Picture4") Is Nothing Then
            propgrid.Rows.Add(rc4)
        End If
        Dim bt4 As BaseRow = propgrid.Rows("categoryMisc").ChildRows("rowphoto4")
        propgrid.MoveRow(bt4, rc4, False)

        Dim rc3 As New CategoryRow
        rc3.Properties.Caption = "Picture 3"
        rc3.Name = "Picture3"
        If propgrid.Rows("Picture3") Is Nothing Then
            propgrid.Rows.Add(rc3)
        End If
        Dim bt3 As BaseRow = propgrid.Rows("categoryMisc").ChildRows("rowphoto3")
        propgrid.MoveRow(bt3, rc3, False)

        Dim rc2 As New CategoryRow
        rc2.Properties.Caption = "Picture 2"
        rc2.Name = "Picture2"
        If propgrid.Rows("Picture2") Is Nothing Then
            propgrid.Rows.Add(rc2)
        End If
        Dim bt2 As BaseRow = propgrid.Rows("categoryMisc").ChildRows("rowphoto2")
        propgrid.MoveRow(bt2, rc2, False)

        Dim rc1 As New CategoryRow
        rc1.Properties.Caption = "Picture 1"
        rc1.Name = "Picture1"
        If propgrid.Rows("Picture1") Is Nothing Then
            propgrid.Rows.Add(rc1)
        End If
        Dim bt1 As BaseRow = propgrid.Rows("categoryMisc").ChildRows("rowphoto1")
        propgrid.MoveRow(bt1, rc1, False)

        ' Explicit indices put Picture1 at position 0 through Picture10 at position 9, whatever
        ' order the categories were appended in. Setting them in ascending order makes each
        ' assignment land at its final place.
        propgrid.Rows("Picture1").Index = 0
        propgrid.Rows("Picture2").Index = 1
        propgrid.Rows("Picture3").Index = 2
        propgrid.Rows("Picture4").Index = 3
        propgrid.Rows("Picture5").Index = 4
        propgrid.Rows("Picture6").Index = 5
        propgrid.Rows("Picture7").Index = 6
        propgrid.Rows("Picture8").Index = 7
        propgrid.Rows("Picture9").Index = 8
        propgrid.Rows("Picture10").Index = 9
        ' A wider header column keeps the "Photo N" captions readable next to the tall picture
        ' cells.
        propgrid.RowHeaderWidth = 100
    End Sub

    ''' <summary>
    ''' Adds three context buttons (get, view, reset) to one picture editor. The three names passed
    ''' in are the only link back to the slot. For example, "cbtnGetPhoto4" makes the handler update
    ''' photoName4, photoNewPath4 and photo4.
    ''' </summary>
    Private Sub addPhotoContextBtn(ByRef itemPic As RepositoryItemPictureEdit, getImageName As String, viewImageName As String, resetImageName As String)

        'Get 
        Dim contextBtnGet As New ContextButton
        contextBtnGet.Name = getImageName
        ' Icons come from the DevExpress image library through its resource cache by path, so no
        ' image files ship with this code.
        contextBtnGet.ImageOptions.Image = ImageResourceCache.Default.GetImage("images/actions/open_32x32.png")
        contextBtnGet.Visibility = ContextItemVisibility.Visible
        ' All three buttons use the same alignment value, so they are placed together in one area
        ' of the picture cell.
        contextBtnGet.Alignment = CType(6, ContextItemAlignment)
        contextBtnGet.ToolTip = "Get Image"
        ' At 30 by 30 pixels, the buttons fit over the 150-pixel photo rows that layout sets.
        contextBtnGet.Height = 30
        contextBtnGet.Width = 30
        itemPic.ContextButtons.Add(contextBtnGet)

        'View
        Dim contextBtnView As New ContextButton
        contextBtnView.Name = viewImageName
        contextBtnView.ImageOptions.Image = ImageResourceCache.Default.GetImage("images/zoom/zoom_32x32.png")
        contextBtnView.Visibility = ContextItemVisibility.Visible
        contextBtnView.Alignment = CType(6, ContextItemAlignment)
        contextBtnView.ToolTip = "View Image"
        contextBtnView.Height = 30
        contextBtnView.Width = 30
        itemPic.ContextButtons.Add(contextBtnView)

        'Reset
        Dim contextBtnReset As New ContextButton
        contextBtnReset.Name = resetImageName
        contextBtnReset.ImageOptions.Image = ImageResourceCache.Default.GetImage("images/actions/refresh_32x32.png")
        contextBtnReset.Visibility = ContextItemVisibility.Visible
        contextBtnReset.Alignment = CType(6, ContextItemAlignment)
        contextBtnReset.ToolTip = "Reset"
        contextBtnReset.Height = 30
        contextBtnReset.Width = 30
        itemPic.ContextButtons.Add(contextBtnReset)
    End Sub

    ''' <summary>
    ''' Handles clicks on any photo editor's context buttons. The outer Select picks the action from
    ''' the button name; inner checks on the exact name pick the slot. After a successful Get or a
    ''' confirmed Reset, the grid is refreshed and layout runs again, so the picture rows show the
    ''' new slot values.
    ''' </summary>
    Private Sub pic_ContextButtonClick(ByVal sender As Object, ByVal e As ContextItemClickEventArgs)
        Select Case e.Item.Name
            ' Get: lets the user choose a JPEG and stores its file name, full path and decoded
            ' image in the matching slot. Nothing is copied into the stored-photo folder here.
            Case "cbtnGetPhoto1", "cbtnGetPhoto2", "cbtnGetPhoto3", "cbtnGetPhoto4", "cbtnGetPhoto5", "cbtnGetPhoto6", "cbtnGetPhoto7", "cbtnGetPhoto8", "cbtnGetPhoto9", "cbtnGetPhoto10"
                Dim imgDlg As New OpenFileDialog()
                ' Both filter entries show only *.jpg. The user can still type another file name,
                ' which is why the extension is checked again below.
                imgDlg.Filter = "supported files|*.jpg|Jpeg (*.jpg)|*.jpg"
                If imgDlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    ' A blank file name after OK is ignored and the slot stays as it was.
                    If imgDlg.FileName <> "" Then
                        ' Only the exact extensions ".jpg" and ".JPG" pass. Other casings or
                        ' ".jpeg" leave through Exit Sub, with no message and without touching the
                        ' slot or the grid.
                        If Not Path.GetExtension(imgDlg.FileName) = ".jpg" And Not Path.GetExtension(imgDlg.FileName) = ".JPG" Then Exit Sub
                        Select Case e.Item.Name
                            Case "cbtnGetPhoto1"
                                ' Example: picking "D:\pics\rex.jpg" for slot 1 gives photoName1 =
                                ' "rex.jpg" and photoNewPath1 = "D:\pics\rex.jpg".
                                photoName1 = Path.GetFileName(imgDlg.FileName)
                                photoNewPath1 = imgDlg.FileName
                                Dim img As Image
                                ' The bytes are read fully into memory before decoding, so the
                                ' image keeps no open handle on the chosen file. The file can then
                                ' be moved or deleted while the photo is still shown. The decoded
                                ' Image is narrowed to the Bitmap property type on assignment.
                                img = Image.FromStream(New MemoryStream(File.ReadAllBytes(photoNewPath1)))
                                photo1 = img
                            ' Slots 2 to 10 repeat the slot 1 steps with their own name, path and
                            ' photo properties.
                            Case "cbtnGetPhoto2"
                                photoName2 = Path.GetFileName(imgDlg.FileName)
                                photoNewPath2 = imgDlg.FileName
                                Dim img As Image
                                img = Image.FromStream(New MemoryStream(File.ReadAllBytes(photoNewPath2)))
                                photo2 = img
                            Case "cbtnGetPhoto3"
                                photoName3 = Path.GetFileName(imgDlg.FileName)
                                photoNewPath3 = imgDlg.FileName
                                Dim img As Image
                                img = Image.FromStream(New MemoryStream(File.ReadAllBytes(photoNewPath3)))
                                photo3 = img
                            Case "cbtnGetPhoto4"
                                photoName4 = Path.GetFileName(imgDlg.FileName)
                                photoNewPath4 = imgDlg.FileName
                                Dim img As Image
                                img = Image.FromStream(New MemoryStream(File.ReadAllBytes(photoNewPath4)))
                                photo4 = img
                            Case "cbtnGetPhoto5"
                                photoName5 = Path.GetFileName(imgDlg.FileName)
                                photoNewPath5 = imgDlg.FileName
                                Dim img As Image
                                img = Image.FromStream(New MemoryStream(File.ReadAllBytes(photoNewPath5)))
                                photo5 = img
                            Case "cbtnGetPhoto6"
                                photoName6 = Path.GetFileName(imgDlg.FileName)
                                photoNewPath6 = imgDlg.FileName
                                Dim img As Image
                                img = Image.FromStream(New MemoryStream(File.ReadAllBytes(photoNewPath6)))
                                photo6 = img
                            Case "cbtnGetPhoto7"
                                photoName7 = Path.GetFileName(imgDlg.FileName)
                                photoNewPath7 = imgDlg.FileName
                                Dim img As Image
                                img = Image.FromStream(New MemoryStream(File.ReadAllBytes(photoNewPath7)))
                                photo7 = img
                            Case "cbtnGetPhoto8"
                                photoName8 = Path.GetFileName(imgDlg.FileName)
                                photoNewPath8 = imgDlg.FileName
                                Dim img As Image
                                img = Image.FromStream(New MemoryStream(File.ReadAllBytes(photoNewPath8)))
                                photo8 = img
                            Case "cbtnGetPhoto9"
                                photoName9 = Path.GetFileName(imgDlg.FileName)
                                photoNewPath9 = imgDlg.FileName
                                Dim img As Image
                                img = Image.FromStream(New MemoryStream(File.ReadAllBytes(photoNewPath9)))
                                photo9 = img
                            Case "cbtnGetPhoto10"
                                photoName10 = Path.GetFileName(imgDlg.FileName)
                                photoNewPath10 = imgDlg.FileName
                                Dim img As Image
                                img = Image.FromStream(New MemoryStream(File.ReadAllBytes(photoNewPath10)))
                                photo10 = img
                        End Select
                        ' Refresh redraws the grid with the new photo value. layout then reapplies
                        ' captions, editors and category order.
                        _propgrid.Refresh()
                        layout(_propgrid)
                    End If
                End If
            ' View: opens the slot's image with the system's default program. The file is located
            ' in one of two ways, depending on whether a record identifier is set.
            Case "cbtnViewPhoto1", "cbtnViewPhoto2", "cbtnViewPhoto3", "cbtnViewPhoto4", "cbtnViewPhoto5", "cbtnViewPhoto6", "cbtnViewPhoto7", "cbtnViewPhoto8", "cbtnViewPhoto9", "cbtnViewPhoto10"
                If petuuid <> "" Then 'we have a record uuid, so go and see if there is an image with that name
                    ' Example: with petFolder "dogs" and petuuid "a1", the slot file looked for is
                    ' generalImgPath & "\dogs\a1\" & photoNameN.
                    Dim folderPath As String = generalImgPath & "\" & petFolder & "\" & petuuid
                    ' If no file exists at the stored location, nothing opens, even when
                    ' photoNewPathN points to a readable source file.
                    If e.Item.Name = "cbtnViewPhoto1" And File.Exists(folderPath & "\" & photoName1) Then
                        Process.Start(folderPath & "\" & photoName1) 'open image with default app
                    End If
                    If e.Item.Name = "cbtnViewPhoto2" And File.Exists(folderPath & "\" & photoName2) Then
                        Process.Start(folderPath & "\" & photoName2) 'open image with default app
                    End If
                    If e.Item.Name = "cbtnViewPhoto3" And File.Exists(folderPath & "\" & photoName3) Then
                        Process.Start(folderPath & "\" & photoName3) 'open image with default app
                    End If
                    If e.Item.Name = "cbtnViewPhoto4" And File.Exists(folderPath & "\" & photoName4) Then
                        Process.Start(folderPath & "\" & photoName4) 'open image with default app
                    End If
                    If e.Item.Name = "cbtnViewPhoto5" And File.Exists(folderPath & "\" & photoName5) Then
                        Process.Start(folderPath & "\" & photoName5) 'open image with default app
                    End If
                    If e.Item.Name = "cbtnViewPhoto6" And File.Exists(folderPath & "\" & photoName6) Then
                        Process.Start(folderPath & "\" & photoName6) 'open image with default app
                    End If
                    If e.Item.Name = "cbtnViewPhoto7" And File.Exists(folderPath & "\" & photoName7) Then
                        Process.Start(folderPath & "\" & photoName7) 'open image with default app
                    End If
                    If e.Item.Name = "cbtnViewPhoto8" And File.Exists(folderPath & "\" & photoName8) Then
                        Process.Start(folderPath & "\" & photoName8) 'open image with default app
                    End If
                    If e.Item.Name = "cbtnViewPhoto9" And File.Exists(folderPath & "\" & photoName9) Then
                        Process.Start(folderPath & "\" & photoName9) 'open image with default app
                    End If
                    If e.Item.Name = "cbtnViewPhoto10" And File.Exists(folderPath & "\" & photoName10) Then
                        Process.Start(folderPath & "\" & photoName10) 'open image with default app
                    End If
                Else
                    ' Without a petuuid, the full source path from Get is used. An empty path or a
                    ' missing file opens nothing.
                    If e.Item.Name = "cbtnViewPhoto1" And photoNewPath1 <> "" Then
                        If File.Exists(photoNewPath1) Then
                            Process.Start(photoNewPath1) 'open image with default app
                            ' Exit Sub stops checking the remaining slots once one image has
                            ' opened. The name tests are mutually exclusive, so at most one of
                            ' them can match anyway.
                            Exit Sub
                        End If
                    End If
                    If e.Item.Name = "cbtnViewPhoto2" And photoNewPath2 <> "" Then
                        If File.Exists(photoNewPath2) Then
                            Process.Start(photoNewPath2) 'open image with default app
                            Exit Sub
                        End If
                    End If
                    If e.Item.Name = "cbtnViewPhoto3" And photoNewPath3 <> "" Then
                        If File.Exists(photoNewPath3) Then
                            Process.Start(photoNewPath3) 'open image with default app
                            Exit Sub
                        End If
                    End If
                    If e.Item.Name = "cbtnViewPhoto4" And photoNewPath4 <> "" Then
                        If File.Exists(photoNewPath4) Then
                            Process.Start(photoNewPath4) 'open image with default app
                            Exit Sub
                        End If
                    End If
                    If e.Item.Name = "cbtnViewPhoto5" And photoNewPath5 <> "" Then
                        If File.Exists(photoNewPath5) Then
                            Process.Start(photoNewPath5) 'open image with default app
                            Exit Sub
                        End If
                    End If
                    If e.Item.Name = "cbtnViewPhoto6" And photoNewPath6 <> "" Then
                        If File.Exists(photoNewPath6) Then
                            Process.Start(photoNewPath6) 'open image with default app
                            Exit Sub
                        End If
                    End If
                    If e.Item.Name = "cbtnViewPhoto7" And photoNewPath7 <> "" Then
                        If File.Exists(photoNewPath7) Then
                            Process.Start(photoNewPath7) 'open image with default app
                            Exit Sub
                        End If
                    End If
                    If e.Item.Name = "cbtnViewPhoto8" And photoNewPath8 <> "" Then
                        If File.Exists(photoNewPath8) Then
                            Process.Start(photoNewPath8) 'open image with default app
                            Exit Sub
                        End If
                    End If
                    If e.Item.Name = "cbtnViewPhoto9" And photoNewPath9 <> "" Then
                        If File.Exists(photoNewPath9) Then
                            Process.Start(photoNewPath9) 'open image with default app
                            Exit Sub
                        End If
                    End If
                    ' Slot 10 is the last check, so the handler ends here even without Exit Sub.
                    If e.Item.Name = "cbtnViewPhoto10" And photoNewPath10 <> "" Then
                        If File.Exists(photoNewPath10) Then
                            Process.Start(photoNewPath10) 'open image with default app
                        End If
                    End If

                End If

            ' Reset: after confirmation, deletes the slot's file from the stored-photo folder,
            ' clears the slot's name and path, and shows the placeholder image.
            Case "cbtnResetPhoto1", "cbtnResetPhoto2", "cbtnResetPhoto3", "cbtnResetPhoto4", "cbtnResetPhoto5", "cbtnResetPhoto6", "cbtnResetPhoto7", "cbtnResetPhoto8", "cbtnResetPhoto9", "cbtnResetPhoto10"
                ' The question is asked before anything changes. Answering No leaves the file, the
                ' slot and the grid untouched.
                Dim resp As MsgBoxResult = MsgBox("Please confirm clearing the photo", MsgBoxStyle.YesNo, "Confirmation")
                ' The folder is built the same way as in View. With an empty petuuid it simply
                ' ends in a trailing separator.
                Dim folderPath As String = generalImgPath & "\" & petFolder & "\" & petuuid
                If resp = MsgBoxResult.Yes Then
                    'delete file
                    If e.Item.Name = "cbtnResetPhoto1" Then
                        ' If photoNameN is empty, the path is just the folder followed by "\".
                        ' File.Exists returns False for a directory, so nothing is deleted in that
                        ' case.
                        If File.Exists(folderPath & "\" & photoName1) Then
                            File.Delete(folderPath & "\" & photoName1)
                        End If
                        ' The name and path are cleared as well as the image, so a later View
                        ' finds nothing for this slot in either lookup mode.
                        photoName1 = ""
                        photoNewPath1 = ""
                        ' My.Resources.noPhoto is the project's placeholder image, so the row
                        ' shows a picture instead of an empty cell.
                        photo1 = My.Resources.noPhoto
                    ElseIf e.Item.Name = "cbtnResetPhoto2" Then
                        ' Slots 2 to 10 follow the same delete-then-clear sequence as slot 1.
                        If File.Exists(folderPath & "\" & photoName2) Then
                            File.Delete(folderPath & "\" & photoName2)
                        End If
                        photoName2 = ""
                        photoNewPath2 = ""
                        photo2 = My.Resources.noPhoto
                    ElseIf e.Item.Name = "cbtnResetPhoto3" Then
                        If File.Exists(folderPath & "\" & photoName3) Then
                            File.Delete(folderPath & "\" & photoName3)
                        End If
                        photoName3 = ""
                        photoNewPath3 = ""
                        photo3 = My.Resources.noPhoto
                    ElseIf e.Item.Name = "cbtnResetPhoto4" Then
                        If File.Exists(folderPath & "\" & photoName4) Then
                            File.Delete(folderPath & "\" & photoName4)
                        End If
                        photoName4 = ""
                        photoNewPath4 = ""
                        photo4 = My.Resources.noPhoto
                    ElseIf e.Item.Name = "cbtnResetPhoto5" Then
                        If File.Exists(folderPath & "\" & photoName5) Then
                            File.Delete(folderPath & "\" & photoName5)
                        End If
                        photoName5 = ""
                        photoNewPath5 = ""
                        photo5 = My.Resources.noPhoto
                    ElseIf e.Item.Name = "cbtnResetPhoto6" Then
                        If File.Exists(folderPath & "\" & photoName6) Then
                            File.Delete(folderPath & "\" & photoName6)
                        End If
                        photoName6 = ""
                        photoNewPath6 = ""
                        photo6 = My.Resources.noPhoto
                    ElseIf e.Item.Name = "cbtnResetPhoto7" Then
                        If File.Exists(folderPath & "\" & photoName7) Then
                            File.Delete(folderPath & "\" & photoName7)
                        End If
                        photoName7 = ""
                        photoNewPath7 = ""
                        photo7 = My.Resources.noPhoto

                    ElseIf e.Item.Name = "cbtnResetPhoto8" Then
                        If File.Exists(folderPath & "\" & photoName8) Then
                            File.Delete(folderPath & "\" & photoName8)
                        End If
                        photoName8 = ""
                        photoNewPath8 = ""
                        photo8 = My.Resources.noPhoto

                    ElseIf e.Item.Name = "cbtnResetPhoto9" Then
                        If File.Exists(folderPath & "\" & photoName9) Then
                            File.Delete(folderPath & "\" & photoName9)
                        End If
                        photoName9 = ""
                        photoNewPath9 = ""
                        photo9 = My.Resources.noPhoto

                    ElseIf e.Item.Name = "cbtnResetPhoto10" Then
                        If File.Exists(folderPath & "\" & photoName10) Then
                            File.Delete(folderPath & "\" & photoName10)
                        End If
                        photoName10 = ""
                        photoNewPath10 = ""
                        photo10 = My.Resources.noPhoto

                    End If
                    ' Runs only after a confirmed reset, so the cleared slot shows the placeholder
                    ' and layout is reapplied. No message follows if the slot already had no file.
                    _propgrid.Refresh()
                    layout(_propgrid)
                End If
        End Select
    End Sub
#End Region

End Class
