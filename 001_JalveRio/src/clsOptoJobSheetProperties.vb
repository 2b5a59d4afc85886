' Holds one job sheet's identifier, job number and six photo slots, and lays out a DevExpress
' property grid that shows this object. Each slot has five values: an image, a bare file name, the
' full path it was picked from, a print flag and a remark. layout must run after the grid has
' generated rows for this object. It hides the name and path rows, gives each slot a picture,
' check box and memo editor, and groups the slot's visible rows under its own Picture category.
' Every picture editor's Get, View and Reset buttons go to pic_ContextButtonClick, which changes
' the slot's files and values and then runs layout again on the grid kept from the first call.
Imports System.IO
Imports DevExpress.XtraVerticalGrid
Imports DevExpress.XtraVerticalGrid.Rows
Imports DevExpress.XtraVerticalGrid.Events
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls


Public Class clsOptoJobSheetProperties
    ''' <summary>
    ''' An empty or Nothing value sends View to the path the photo was picked from; any other value
    ''' sends it to the job folder.
    ''' </summary>
    Private _jobuuid As String
    ''' <summary>
    ''' Used as the subfolder name under generalImgPath\jobsheet, both when View opens a stored
    ''' photo and when Reset deletes one.
    ''' </summary>
    Private _jobNo As String
    
    ''' <summary>
    ''' Slot 1 is the image shown by the picture editor. Slots 2 to 6 repeat these five fields with
    ''' their own number.
    ''' </summary>
    Private _photo1 As Bitmap
    ''' <summary>
    ''' Bare file name with no folder; View and Reset join it to the job folder to find the stored
    ''' copy.
    ''' </summary>
    Private _photoName1 As String
    ''' <summary>
    ''' Full path chosen in the open dialog. View uses it when the job has no identifier, and Reset
    ''' sets it to an empty string.
    ''' </summary>
    Private _photoNewPath1 As String
    ''' <summary>
    ''' Edited by the check box editor that layout puts on this row; this class only stores the
    ''' value.
    ''' </summary>
    Private _photoPrint1 As Boolean
    ''' <summary>
    ''' Edited by the memo editor that layout puts on this row.
    ''' </summary>
    Private _photoRemark1 As String

    Private _photo2 As Bitmap
    Private _photoName2 As String
    Private _photoNewPath2 As String
    Private _photoPrint2 As Boolean
    Private _photoRemark2 As String

    Private _photo3 As Bitmap
    Private _photoName3 As String
    Private _photoNewPath3 As String
    Private _photoPrint3 As Boolean
    Private _photoRemark3 As String

    Private _photo4 As Bitmap
    Private _photoName4 As String
    Private _photoNewPath4 As String
    Private _photoPrint4 As Boolean
    Private _photoRemark4 As String

    Private _photo5 As Bitmap
    Private _photoName5 As String
    Private _photoNewPath5 As String
    Private _photoPrint5 As Boolean
    Private _photoRemark5 As String

    Private _photo6 As Bitmap
    Private _photoName6 As String
    Private _photoNewPath6 As String
    Private _photoPrint6 As Boolean
    Private _photoRemark6 As String
    
    ''' <summary>
    ''' The grid from the last layout call. The click handler only gets the button, so it uses this
    ''' field to refresh the grid and lay it out again; layout must therefore run before any button
    ''' can be clicked.
    ''' </summary>
    Private _propgrid As PropertyGridControl

    ''' <summary>
    ''' Plain wrappers over the fields. The grid makes one row for each public property, and layout
    ''' finds those rows by the name "row" followed by the property name, so renaming a property
    ''' also means changing the matching Case string.
    ''' </summary>
    Public Property jobuuid As String
        Get
            jobuuid = _jobuuid
        End Get
        Set(value As String)
            _jobuuid = value
        End Set
    End Property
    Public Property jobNo As String
        Get
            jobNo = _jobNo
        End Get
        Set(value As String)
            _jobNo = value
        End Set
    End Property

    ''' <summary>
    ''' layout hides the rows for photoName1 and photoNewPath1, so in slot 1 the user sees only the
    ''' image, the print flag and the remark.
    ''' </summary>
    Public Property photoName1 As String
        Get
            photoName1 = _photoName1
        End Get
        Set(value As String)
            _photoName1 = value
        End Set
    End Property
    ''' <summary>
    ''' Set to a decoded JPEG by Get and to the noPhoto resource by Reset.
    ''' </summary>
    Public Property photo1 As Bitmap
        Get
            photo1 = _photo1
        End Get
        Set(value As Bitmap)
            _photo1 = value
        End Set
    End Property
    Public Property photoNewPath1 As String
        Get
            photoNewPath1 = _photoNewPath1
        End Get
        Set(value As String)
            _photoNewPath1 = value
        End Set
    End Property
    ''' <summary>
    ''' Read only through the grid here; nothing in this class acts on it.
    ''' </summary>
    Public Property photoPrint1 As Boolean
        Get
            photoPrint1 = _photoPrint1
        End Get
        Set(value As Boolean)
            _photoPrint1 = value
        End Set
    End Property
    Public Property photoRemark1 As String
        Get
            photoRemark1 = _photoRemark1
        End Get
        Set(value As String)
            _photoRemark1 = value
        End Set
    End Property


    ''' <summary>
    ''' Slot 2 repeats slot 1; only the number changes in the names that layout and the click
    ''' handler look up.
    ''' </summary>
    Public Property photoName2 As String
        Get
            photoName2 = _photoName2
        End Get
        Set(value As String)
            _photoName2 = value
        End Set
    End Property
    Public Property photo2 As Bitmap
        Get
            photo2 = _photo2
        End Get
        Set(value As Bitmap)
            _photo2 = value
        End Set
    End Property
    Public Property photoNewPath2 As String
        Get
            photoNewPath2 = _photoNewPath2
        End Get
        Set(value As String)
            _photoNewPath2 = value
        End Set
    End Property
    Public Property photoPrint2 As Boolean
        Get
            photoPrint2 = _photoPrint2
        End Get
        Set(value As Boolean)
            _photoPrint2 = value
        End Set
    End Property
    Public Property photoRemark2 As String
        Get
            photoRemark2 = _photoRemark2
        End Get
        Set(value As String)
            _photoRemark2 = value
        End Set
    End Property


    Public Property photoName3 As String
        Get
            photoName3 = _photoName3
        End Get
        Set(value As String)
            _photoName3 = value
        End Set
    End Property
    Public Property photo3 As Bitmap
        Get
            photo3 = _photo3
        End Get
        Set(value As Bitmap)
            _photo3 = value
        End Set
    End Property
    Public Property photoNewPath3 As String
        Get
            photoNewPath3 = _photoNewPath3
        End Get
        Set(value As String)
            _photoNewPath3 = value
        End Set
    End Property
    Public Property photoPrint3 As Boolean
        Get
            photoPrint3 = _photoPrint3
        End Get
        Set(value As Boolean)
            _photoPrint3 = value
        End Set
    End Property
    Public Property photoRemark3 As String
        Get
            photoRemark3 = _photoRemark3
        End Get
        Set(value As String)
            _photoRemark3 = value
        End Set
    End Property

    
    Public Property photoName4 As String
        Get
            photoName4 = _photoName4
        End Get
        Set(value As String)
            _photoName4 = value
        End Set
    End Property
    Public Property photo4 As Bitmap
        Get
            photo4 = _photo4
        End Get
        Set(value As Bitmap)
            _photo4 = value
        End Set
    End Property
    Public Property photoNewPath4 As String
        Get
            photoNewPath4 = _photoNewPath4
        End Get
        Set(value As String)
            _photoNewPath4 = value
        End Set
    End Property
    Public Property photoPrint4 As Boolean
        Get
            photoPrint4 = _photoPrint4
        End Get
        Set(value As Boolean)
            _photoPrint4 = value
        End Set
    End Property
    Public Property photoRemark4 As String
        Get
            photoRemark4 = _photoRemark4
        End Get
        Set(value As String)
            _photoRemark4 = value
        End Set
    End Property

    Public Property photoName5 As String
        Get
            photoName5 = _photoName5
        End Get
        Set(value As String)
            _photoName5 = value
        End Set
    End Property
    Public Property photo5 As Bitmap
        Get
            photo5 = _photo5
        End Get
        Set(value As Bitmap)
            _photo5 = value
        End Set
    End Property
    Public Property photoNewPath5 As String
        Get
            photoNewPath5 = _photoNewPath5
        End Get
        Set(value As String)
            _photoNewPath5 = value
        End Set
    End Property
    Public Property photoPrint5 As Boolean
        Get
            photoPrint5 = _photoPrint5
        End Get
        Set(value As Boolean)
            _photoPrint5 = value
        End Set
    End Property
    Public Property photoRemark5 As String
        Get
            photoRemark5 = _photoRemark5
        End Get
        Set(value As String)
            _photoRemark5 = value
        End Set
    End Property

    Public Property photoName6 As String
        Get
            photoName6 = _photoName6
        End Get
        Set(value As String)
            _photoName6 = value
        End Set
    End Property
    Public Property photo6 As Bitmap
        Get
            photo6 = _photo6
        End Get
        Set(value As Bitmap)
            _photo6 = value
        End Set
    End Property
    Public Property photoPrint6 As Boolean
        Get
            photoPrint6 = _photoPrint6
        End Get
        Set(value As Boolean)
            _photoPrint6 = value
        End Set
    End Property

    Public Property photoRemark6 As String
        Get
            photoRemark6 = _photoRemark6
        End Get
        Set(value As String)
            _photoRemark6 = value
        End Set
    End Property

    Public Property photoNewPath6 As String
        Get
            photoNewPath6 = _photoNewPath6
        End Get
        Set(value As String)
            _photoNewPath6 = value
        End Set
    End Property

    ''' <summary>
    ''' Needs the grid to hold a category named categoryMisc with rows named after the properties;
    ''' every Select Case branch and every Item lookup below depends on those exact names. It is
    ''' called once by outside code and again after each Get or Reset.
    ''' </summary>
    Public Sub layout(ByRef propgrid As PropertyGridControl)
        ' One category row for each slot. They are named Picture1 to Picture6 so that a later call
        ' can look them up by name.
        Dim rowInfoCategory6 As DevExpress.XtraVerticalGrid.Rows.CategoryRow
        Dim rowInfoCategory5 As DevExpress.XtraVerticalGrid.Rows.CategoryRow
        Dim rowInfoCategory4 As DevExpress.XtraVerticalGrid.Rows.CategoryRow
        Dim rowInfoCategory3 As DevExpress.XtraVerticalGrid.Rows.CategoryRow
        Dim rowInfoCategory2 As DevExpress.XtraVerticalGrid.Rows.CategoryRow
        Dim rowInfoCategory1 As DevExpress.XtraVerticalGrid.Rows.CategoryRow
        ' Reused for each row that is looked up in categoryMisc and then moved.
        Dim objRowClicked As DevExpress.XtraVerticalGrid.Rows.BaseRow

        ' Kept so that pic_ContextButtonClick can reach the same grid later.
        _propgrid = propgrid

        ' NoSort stops the grid from sorting rows by name, so the Index values set at the end
        ' decide the final order of the categories.
        propgrid.OptionsBehavior.PropertySort = DevExpress.XtraVerticalGrid.PropertySort.NoSort
        propgrid.ShowButtonMode = DevExpress.XtraVerticalGrid.ShowButtonModeEnum.ShowAlways

        ' Each slot gets new editor instances. Each editor is added to the grid's RepositoryItems
        ' and then bound through RowEdit. Rows whose names are not listed keep their default
        ' editor and stay visible.
        For Each brow As BaseRow In propgrid.Rows.Item("categoryMisc").ChildRows
            Select Case brow.Name
                ' The identifier, job number, file names and source paths stay on the object but
                ' are hidden from the user.
                Case "rowjobuuid"
                    brow.Visible = False
                Case "rowjobNo"
                    brow.Visible = False
                Case "rowphotoName1"
                    brow.Visible = False
                Case "rowphotoNewPath1"
                    brow.Visible = False
                Case "rowphoto1"
                    brow.Properties.Caption = "Photo 1"
                    ' Squeeze shrinks large images to fit and leaves small ones at their own size.
                    ' ShowMenu False hides the editor's built-in image menu, so the image changes
                    ' only through the context buttons.
                    Dim pic1 As New RepositoryItemPictureEdit()
                    ' Every picture editor gets the same Name. Slots are told apart only by the
                    ' button names passed to addPhotoContextBtn.
                    pic1.Name = "itemImg"
                    pic1.SizeMode = PictureSizeMode.Squeeze
                    pic1.ShowMenu = False
                    addPhotoContextBtn(pic1, "cbtnGetPhoto1", "cbtnViewPhoto1", "cbtnResetPhoto1")
                    propgrid.RepositoryItems.Add(pic1)
                    brow.Properties.RowEdit = pic1
                    ' Collapsed and 150 pixels tall, so the photo has a fixed preview area.
                    brow.Expanded = False
                    brow.Height = 150
                    ' All six picture editors share this handler. A repeated layout call creates
                    ' new editors and attaches the handler to them as well.
                    AddHandler pic1.ContextButtonClick, AddressOf pic_ContextButtonClick
                Case "rowphotoPrint1"
                    brow.Properties.Caption = "Print Photo 1"
                    ' The check box edits the Boolean photoPrint1 value directly.
                    Dim chk1 As New RepositoryItemCheckEdit()
                    chk1.Name = "chkPrintPhoto1"
                    propgrid.RepositoryItems.Add(chk1)
                    brow.Properties.RowEdit = chk1
                Case "rowphotoRemark1"
                    brow.Properties.Caption = "Photo Remark 1"
                    ' The memo editor and the 50 pixel height let a remark take more than one
                    ' line.
                    Dim cmt1 As New RepositoryItemMemoEdit()
                    cmt1.Name = "txtPhotoRemark1"
                    propgrid.RepositoryItems.Add(cmt1)
                    brow.Properties.RowEdit = cmt1
                    brow.Height = 50
                ' Slots 2 to 6 repeat the slot 1 setup, with their number in captions, editor
                ' names and button names.
                Case "rowphotoName2"
                    brow.Visible = False
                Case "rowphotoNewPath2"
                    brow.Visible = False
                Case "rowphoto2"
                    brow.Properties.Caption = "Photo 2"
                    Dim pic2 As New RepositoryItemPictureEdit()
                    pic2.Name = "itemImg"
                    pic2.SizeMode = PictureSizeMode.Squeeze
                    pic2.ShowMenu = False
                    addPhotoContextBtn(pic2, "cbtnGetPhoto2", "cbtnViewPhoto2", "cbtnResetPhoto2")
                    propgrid.RepositoryItems.Add(pic2)
                    brow.Properties.RowEdit = pic2
                    brow.Expanded = False
                    brow.Height = 150
                    AddHandler pic2.ContextButtonClick, AddressOf pic_ContextButtonClick
                Case "rowphotoPrint2"
                    brow.Properties.Caption = "Print Photo 2"
                    Dim chk2 As New RepositoryItemCheckEdit()
                    chk2.Name = "chkPrintPhoto2"
                    propgrid.RepositoryItems.Add(chk2)
                    brow.Properties.RowEdit = chk2
                Case "rowphotoRemark2"
                    brow.Properties.Caption = "Photo Remark 2"
                    Dim cmt2 As New RepositoryItemMemoEdit()
                    cmt2.Name = "txtPhotoRemark2"
                    propgrid.RepositoryItems.Add(cmt2)
                    brow.Properties.RowEdit = cmt2
                    brow.Height = 50
                Case "rowphotoName3"
                    brow.Visible = False
                Case "rowphotoNewPath3"
                    brow.Visible = False
                Case "rowphoto3"
                    brow.Properties.Caption = "Photo 3"
                    Dim pic3 As New RepositoryItemPictureEdit()
                    pic3.Name = "itemImg"
                    pic3.SizeMode = PictureSizeMode.Squeeze
                    pic3.ShowMenu = False
                    addPhotoContextBtn(pic3, "cbtnGetPhoto3", "cbtnViewPhoto3", "cbtnResetPhoto3")
                    propgrid.RepositoryItems.Add(pic3)
                    brow.Properties.RowEdit = pic3
                    brow.Expanded = False
                    brow.Height = 150
                    AddHandler pic3.ContextButtonClick, AddressOf pic_ContextButtonClick
                Case "rowphotoPrint3"
                    brow.Properties.Caption = "Print Photo 3"
                    Dim chk3 As New RepositoryItemCheckEdit()
                    chk3.Name = "chkPrintPhoto3"
                    propgrid.RepositoryItems.Add(chk3)
                    brow.Properties.RowEdit = chk3
                Case "rowphotoRemark3"
                    brow.Properties.Caption = "Photo Remark 3"
                    Dim cmt3 As New RepositoryItemMemoEdit()
                    cmt3.Name = "txtPhotoRemark3"
                    propgrid.RepositoryItems.Add(cmt3)
                    brow.Properties.RowEdit = cmt3
                    brow.Height = 50
                Case "rowphotoName4"
                    brow.Visible = False
                Case "rowphotoNewPath4"
                    brow.Visible = False
                Case "rowphoto4"
                    brow.Properties.Caption = "Photo 4"
                    Dim pic4 As New RepositoryItemPictureEdit()
                    pic4.Name = "itemImg"
                    pic4.SizeMode = PictureSizeMode.Squeeze
                    pic4.ShowMenu = False
                    addPhotoContextBtn(pic4, "cbtnGetPhoto4", "cbtnViewPhoto4", "cbtnResetPhoto4")
                    propgrid.RepositoryItems.Add(pic4)
                    brow.Properties.RowEdit = pic4
                    brow.Expanded = False
                    brow.Height = 150
                    AddHandler pic4.ContextButtonClick, AddressOf pic_ContextButtonClick
                Case "rowphotoPrint4"
                    brow.Properties.Caption = "Print Photo 4"
                    Dim chk4 As New RepositoryItemCheckEdit()
                    chk4.Name = "chkPrintPhoto4"
                    propgrid.RepositoryItems.Add(chk4)
                    brow.Properties.RowEdit = chk4
                Case "rowphotoRemark4"
                    brow.Properties.Caption = "Photo Remark 4"
                    Dim cmt4 As New RepositoryItemMemoEdit()
                    cmt4.Name = "txtPhotoRemark4"
                    propgrid.RepositoryItems.Add(cmt4)
                    brow.Properties.RowEdit = cmt4
                    brow.Height = 50
                Case "rowphotoName5"
                    brow.Visible = False
                Case "rowphotoNewPath5"
                    brow.Visible = False
                Case "rowphoto5"
                    brow.Properties.Caption = "Photo 5"
                    Dim pic5 As New RepositoryItemPictureEdit()
                    pic5.Name = "itemImg"
                    pic5.SizeMode = PictureSizeMode.Squeeze
                    pic5.ShowMenu = False
                    addPhotoContextBtn(pic5, "cbtnGetPhoto5", "cbtnViewPhoto5", "cbtnResetPhoto5")
                    propgrid.RepositoryItems.Add(pic5)
                    brow.Properties.RowEdit = pic5
                    brow.Expanded = False
                    brow.Height = 150
                    AddHandler pic5.ContextButtonClick, AddressOf pic_ContextButtonClick
                Case "rowphotoPrint5"
                    brow.Properties.Caption = "Print Photo 5"
                    Dim chk5 As New RepositoryItemCheckEdit()
                    chk5.Name = "chkPrintPhoto5"
                    propgrid.RepositoryItems.Add(chk5)
                    brow.Properties.RowEdit = chk5
                Case "rowphotoRemark5"
                    brow.Properties.Caption = "Photo Remark 5"
                    Dim cmt5 As New RepositoryItemMemoEdit()
                    cmt5.Name = "txtPhotoRemark5"
                    propgrid.RepositoryItems.Add(cmt5)
                    brow.Properties.RowEdit = cmt5
                    brow.Height = 50
                Case "rowphotoName6"
                    brow.Visible = False
                Case "rowphotoNewPath6"
                    brow.Visible = False
                Case "rowphoto6"
                    brow.Properties.Caption = "Photo 6"
                    Dim pic6 As New RepositoryItemPictureEdit()
                    pic6.Name = "itemImg"
                    pic6.SizeMode = PictureSizeMode.Squeeze
                    pic6.ShowMenu = False
                    addPhotoContextBtn(pic6, "cbtnGetPhoto6", "cbtnViewPhoto6", "cbtnResetPhoto6")
                    propgrid.RepositoryItems.Add(pic6)
                    brow.Properties.RowEdit = pic6
                    brow.Expanded = False
                    brow.Height = 150
                    AddHandler pic6.ContextButtonClick, AddressOf pic_ContextButtonClick
                Case "rowphotoPrint6"
                    brow.Properties.Caption = "Print Photo 6"
                    Dim chk6 As New RepositoryItemCheckEdit()
                    chk6.Name = "chkPrintPhoto6"
                    propgrid.RepositoryItems.Add(chk6)
                    brow.Properties.RowEdit = chk6
                Case "rowphotoRemark6"
                    brow.Properties.Caption = "Photo Remark 6"
                    Dim cmt6 As New RepositoryItemMemoEdit()
                    cmt6.Name = "txtPhotoRemark6"
                    propgrid.RepositoryItems.Add(cmt6)
                    brow.Properties.RowEdit = cmt6
                    brow.Height = 50
                    
            End Select
        Next

        'photo6 
        rowInfoCategory6 = New DevExpress.XtraVerticalGrid.Rows.CategoryRow
        ' Categories are built from slot 6 down to slot 1. Their final order comes from the Index
        ' assignments at the end, not from the order in which they are added.
        rowInfoCategory6.Properties.Caption = "Picture 6"
        rowInfoCategory6.Name = "Picture6"
        ' The name check stops the repeated layout call after each Get or Reset from adding a
        ' second category with the same name.
        If propgrid.Rows("Picture6") Is Nothing Then
            propgrid.Rows.Add(rowInfoCategory6)
        End If

        ' Each of the three visible rows for the slot is taken from categoryMisc and moved under
        ' the new category. The hidden rows stay where they were.
        objRowClicked = propgrid.Rows.Item("categoryMisc").ChildRows.Item("rowphotoPrint6")
        propgrid.MoveRow(objRowClicked, rowInfoCategory6, False)
        ' For slot 6 the child positions are set explicitly, giving print flag, photo, remark
        ' inside Picture 6.
        propgrid.Rows.Item("rowphotoPrint6").Index = 0
        objRowClicked = propgrid.Rows.Item("categoryMisc").ChildRows.Item("rowphoto6")
        propgrid.MoveRow(objRowClicked, rowInfoCategory6, False)
        propgrid.Rows.Item("rowphoto6").Index = 1
        objRowClicked = propgrid.Rows.Item("categoryMisc").ChildRows.Item("rowphotoRemark6")
        propgrid.MoveRow(objRowClicked, rowInfoCategory6, False)
        propgrid.Rows.Item("rowphotoRemark6").Index = 2

        'photo5 
        rowInfoCategory5 = New DevExpress.XtraVerticalGrid.Rows.CategoryRow
        ' Slots 5 to 1 follow the same steps but set no child indices, so their child order comes
        ' from the MoveRow calls.
        rowInfoCategory5.Properties.Caption = "Picture 5"
        rowInfoCategory5.Name = "Picture5"
        If propgrid.Rows("Picture5") Is Nothing Then
            propgrid.Rows.Add(rowInfoCategory5)
        End If

        objRowClicked = propgrid.Rows.Item("categoryMisc").ChildRows.Item("rowphotoPrint5")
        propgrid.MoveRow(objRowClicked, rowInfoCategory5, False)
        objRowClicked = propgrid.Rows.Item("categoryMisc").ChildRows.Item("rowphoto5")
        propgrid.MoveRow(objRowClicked, rowInfoCategory5, False)
        objRowClicked = propgrid.Rows.Item("categoryMisc").ChildRows.Item("rowphotoRemark5")
        propgrid.MoveRow(objRowClicked, rowInfoCategory5, False)

        'photo4 
        rowInfoCategory4 = New DevExpress.XtraVerticalGrid.Rows.CategoryRow
        rowInfoCategory4.Properties.Caption = "Picture 4"
        rowInfoCategory4.Name = "Picture4"
        If propgrid.Rows("Picture4") Is Nothing Then
            propgrid.Rows.Add(rowInfoCategory4)
        End If

        objRowClicked = propgrid.Rows.Item("categoryMisc").ChildRows.Item("rowphotoPrint4")
        propgrid.MoveRow(objRowClicked, rowInfoCategory4, False)
        objRowClicked = propgrid.Rows.Item("categoryMisc").ChildRows.Item("rowphoto4")
        propgrid.MoveRow(objRowClicked, rowInfoCategory4, False)
        objRowClicked = propgrid.Rows.Item("categoryMisc").ChildRows.Item("rowphotoRemark4")
        propgrid.MoveRow(objRowClicked, rowInfoCategory4, False)

        'photo3 
        rowInfoCategory3 = New DevExpress.XtraVerticalGrid.Rows.CategoryRow
        rowInfoCategory3.Properties.Caption = "Picture 3"
        rowInfoCategory3.Name = "Picture3"
        If propgrid.Rows("Picture3") Is Nothing Then
            propgrid.Rows.Add(rowInfoCategory3)
        End If

        objRowClicked = propgrid.Rows.Item("categoryMisc").ChildRows.Item("rowphotoPrint3")
        propgrid.MoveRow(objRowClicked, rowInfoCategory3, False)
        objRowClicked = propgrid.Rows.Item("categoryMisc").ChildRows.Item("rowphoto3")
        propgrid.MoveRow(objRowClicked, rowInfoCategory3, False)
        objRowClicked = propgrid.Rows.Item("categoryMisc").ChildRows.Item("rowphotoRemark3")
        propgrid.MoveRow(objRowClicked, rowInfoCategory3, False)

        'photo2
        rowInfoCategory2 = New DevExpress.XtraVerticalGrid.Rows.CategoryRow
        rowInfoCategory2.Properties.Caption = "Picture 2"
        rowInfoCategory2.Name = "Picture2"
        If propgrid.Rows("Picture2") Is Nothing Then
            propgrid.Rows.Add(rowInfoCategory2)
        End If

        objRowClicked = propgrid.Rows.Item("categoryMisc").ChildRows.Item("rowphotoPrint2")
        propgrid.MoveRow(objRowClicked, rowInfoCategory2, False)
        objRowClicked = propgrid.Rows.Item("categoryMisc").ChildRows.Item("rowphoto2")
        propgrid.MoveRow(objRowClicked, rowInfoCategory2, False)
        objRowClicked = propgrid.Rows.Item("categoryMisc").ChildRows.Item("rowphotoRemark2")
        propgrid.MoveRow(objRowClicked, rowInfoCategory2, False)

        'photo1
        rowInfoCategory1 = New DevExpress.XtraVerticalGrid.Rows.CategoryRow
        rowInfoCategory1.Properties.Caption = "Picture 1"
        rowInfoCategory1.Name = "Picture1"
        If propgrid.Rows("Picture1") Is Nothing Then
            propgrid.Rows.Add(rowInfoCategory1)
        End If

        objRowClicked = propgrid.Rows.Item("categoryMisc").ChildRows.Item("rowphotoPrint1")
        propgrid.MoveRow(objRowClicked, rowInfoCategory1, False)
        objRowClicked = propgrid.Rows.Item("categoryMisc").ChildRows.Item("rowphoto1")
        propgrid.MoveRow(objRowClicked, rowInfoCategory1, False)
        objRowClicked = propgrid.Rows.Item("categoryMisc").ChildRows.Item("rowphotoRemark1")
        propgrid.MoveRow(objRowClicked, rowInfoCategory1, False)

        ' The categories were added in reverse, so these indices put Picture 1 first and Picture 6
        ' last.
        propgrid.Rows.Item("Picture1").Index = 0
        propgrid.Rows.Item("Picture2").Index = 1
        propgrid.Rows.Item("Picture3").Index = 2
        propgrid.Rows.Item("Picture4").Index = 3
        propgrid.Rows.Item("Picture5").Index = 4
        propgrid.Rows.Item("Picture6").Index = 5

        ' Fixed width in pixels for the caption column.
        propgrid.RowHeaderWidth = 100
    End Sub


    ''' <summary>
    ''' Adds three 30 by 30 buttons to the picture editor, in the order Get, View, Reset, all
    ''' aligned FarCenter. The names passed in carry the slot number, and pic_ContextButtonClick
    ''' uses only these names to choose both the action and the slot.
    ''' </summary>
    Private Sub addPhotoContextBtn(ByRef itemPic As RepositoryItemPictureEdit, getImageName As String, viewImageName As String, resetImageName As String)
        Dim btnGetImg As New ContextButton()
        btnGetImg.Name = getImageName
        ' Icons are loaded from the DevExpress image resource cache by their resource path.
        btnGetImg.ImageOptions.Image = DevExpress.Images.ImageResourceCache.Default.GetImage("images/actions/open_32x32.png")
        btnGetImg.Visibility = ContextItemVisibility.Visible
        btnGetImg.Alignment = ContextItemAlignment.FarCenter
        btnGetImg.ToolTip = "Get Image"
        btnGetImg.Height = 30
        btnGetImg.Width = 30
        itemPic.ContextButtons.Add(btnGetImg)

        Dim btnReset As ContextButton
        Dim btnViewImg As New ContextButton()
        btnViewImg.Name = viewImageName
        btnViewImg.ImageOptions.Image = DevExpress.Images.ImageResourceCache.Default.GetImage("images/zoom/zoom_32x32.png")
        btnViewImg.Visibility = ContextItemVisibility.Visible
        btnViewImg.Alignment = ContextItemAlignment.FarCenter
        btnViewImg.ToolTip = "View Image"
        btnViewImg.Height = 30
        btnViewImg.Width = 30
        itemPic.ContextButtons.Add(btnViewImg)

        btnReset = New ContextButton()
        btnReset.Name = resetImageName
        btnReset.ImageOptions.Image = DevExpress.Images.ImageResourceCache.Default.GetImage("images/actions/refresh_32x32.png")
        btnReset.Visibility = ContextItemVisibility.Visible
        btnReset.Alignment = ContextItemAlignment.FarCenter
        btnReset.ToolTip = "Reset"
        btnReset.Height = 30
        btnReset.Width = 30
        itemPic.ContextButtons.Add(btnReset)
    End Sub

    ''' <summary>
    ''' Chooses an action from the clicked button's name. A Get name loads a JPEG into the slot, a
    ''' View name opens the slot's file with the program the system links to it, and a Reset name
    ''' deletes and clears the slot after confirmation. Get and Reset end by running layout again;
    ''' View changes nothing.
    ''' </summary>
    Private Sub pic_ContextButtonClick(sender As Object, e As ContextItemClickEventArgs)
        Select Case e.Item.Name
            Case "cbtnGetPhoto1", "cbtnGetPhoto2", "cbtnGetPhoto3", "cbtnGetPhoto4", "cbtnGetPhoto5", "cbtnGetPhoto6", "cbtnGetPhoto7", "cbtnGetPhoto8", "cbtnGetPhoto9", "cbtnGetPhoto10"
                ' The dialog filter offers only .jpg, but the extension is checked again below
                ' because the user can still type any file name.
                Dim oDialog As New OpenFileDialog()
                Dim fs As MemoryStream
                Dim imgNewEdit As Image
                oDialog.Filter = "supported files|*.jpg|Jpeg (*.jpg)|*.jpg"
                ' Cancel leaves the slot and the grid untouched.
                If oDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    ' An OK result with an empty name ends the handler without changes.
                    If oDialog.FileName = "" Then
                        Exit Sub
                    End If
                    ' Only the exact extensions .jpg and .JPG are accepted. For example,
                    ' photo.jpeg or photo.Jpg ends the handler silently and leaves the slot as it
                    ' was.
                    If Not Path.GetExtension(oDialog.FileName) = ".jpg" And Not Path.GetExtension(oDialog.FileName) = ".JPG" Then
                        Exit Sub
                    End If

                    ' The file is not copied here; the slot records where it is. For example,
                    ' C:\pics\a.jpg sets photoName1 to a.jpg and photoNewPath1 to C:\pics\a.jpg.
                    If e.Item.Name = "cbtnGetPhoto1" Then
                        photoName1 = Path.GetFileName(oDialog.FileName)
                        photoNewPath1 = oDialog.FileName

                        ' The image is decoded from the bytes held in memory, so it does not keep
                        ' the source file open.
                        fs = New MemoryStream(File.ReadAllBytes(photoNewPath1))
                        imgNewEdit = Image.FromStream(fs)
                        photo1 = imgNewEdit
                    ElseIf e.Item.Name = "cbtnGetPhoto2" Then
                        photoName2 = Path.GetFileName(oDialog.FileName)
                        photoNewPath2 = oDialog.FileName

                        fs = New MemoryStream(File.ReadAllBytes(photoNewPath2))
                        imgNewEdit = Image.FromStream(fs)
                        photo2 = imgNewEdit
                    ElseIf e.Item.Name = "cbtnGetPhoto3" Then
                        photoName3 = Path.GetFileName(oDialog.FileName)
                        photoNewPath3 = oDialog.FileName

                        fs = New MemoryStream(File.ReadAllBytes(photoNewPath3))
                        imgNewEdit = Image.FromStream(fs)
                        photo3 = imgNewEdit
                    ElseIf e.Item.Name = "cbtnGetPhoto4" Then
                        photoName4 = Path.GetFileName(oDialog.FileName)
                        photoNewPath4 = oDialog.FileName

                        fs = New MemoryStream(File.ReadAllBytes(photoNewPath4))
                        imgNewEdit = Image.FromStream(fs)
                        photo4 = imgNewEdit
                    ElseIf e.Item.Name = "cbtnGetPhoto5" Then
                        photoName5 = Path.GetFileName(oDialog.FileName)
                        photoNewPath5 = oDialog.FileName

                        fs = New MemoryStream(File.ReadAllBytes(photoNewPath5))
                        imgNewEdit = Image.FromStream(fs)
                        photo5 = imgNewEdit
                    ElseIf e.Item.Name = "cbtnGetPhoto6" Then
                        photoName6 = Path.GetFileName(oDialog.FileName)
                        photoNewPath6 = oDialog.FileName

                        fs = New MemoryStream(File.ReadAllBytes(photoNewPath6))
                        imgNewEdit = Image.FromStream(fs)
                        photo6 = imgNewEdit
                    End If
                    ' After the refresh, layout runs again so that captions, editors and Picture
                    ' grouping are applied again and the new image shows in its slot.
                    _propgrid.Refresh()
                    layout(_propgrid)
                End If
            Case "cbtnViewPhoto1", "cbtnViewPhoto2", "cbtnViewPhoto3", "cbtnViewPhoto4", "cbtnViewPhoto5", "cbtnViewPhoto6", "cbtnViewPhoto7", "cbtnViewPhoto8", "cbtnViewPhoto9", "cbtnViewPhoto10"

                ' In VB, Nothing compares equal to an empty string, so an identifier that was
                ' never set also takes the Else branch.
                If Not jobuuid = "" Then
                    Dim nextPath As String
                    ' Stored photos are looked up by name in the job folder. With generalImgPath
                    ' C:\img, jobNo J100 and photoName1 a.jpg, the file opened is
                    ' C:\img\jobsheet\J100\a.jpg.
                    nextPath = generalImgPath & "\jobsheet\" & jobNo
                    ' Process.Start with a file path opens the file in the program linked to it.
                    ' If the file is missing, the click does nothing and shows no message.
                    If e.Item.Name = "cbtnViewPhoto1" And File.Exists(nextPath & "\" & photoName1) Then
                        Process.Start(nextPath & "\" & photoName1)
                    End If
                    If e.Item.Name = "cbtnViewPhoto2" And File.Exists(nextPath & "\" & photoName2) Then
                        Process.Start(nextPath & "\" & photoName2)
                    End If
                    If e.Item.Name = "cbtnViewPhoto3" And File.Exists(nextPath & "\" & photoName3) Then
                        Process.Start(nextPath & "\" & photoName3)
                    End If
                    If e.Item.Name = "cbtnViewPhoto4" And File.Exists(nextPath & "\" & photoName4) Then
                        Process.Start(nextPath & "\" & photoName4)
                    End If
                    If e.Item.Name = "cbtnViewPhoto5" And File.Exists(nextPath & "\" & photoName5) Then
                        Process.Start(nextPath & "\" & photoName5)
                    End If
                    If e.Item.Name = "cbtnViewPhoto6" And File.Exists(nextPath & "\" & photoName6) Then
                        Process.Start(nextPath & "\" & photoName6)
                    End If
                Else
                    ' With no identifier, the photo is opened from the path it was picked from, if
                    ' that path is set and the file still exists. A Nothing path counts as empty
                    ' here.
                    If e.Item.Name = "cbtnViewPhoto1" And Not photoNewPath1 = "" Then
                        If File.Exists(photoNewPath1) Then
                            Process.Start(photoNewPath1)
                        End If
                    End If
                    If e.Item.Name = "cbtnViewPhoto2" And Not photoNewPath2 = "" Then
                        If File.Exists(photoNewPath2) Then
                            Process.Start(photoNewPath2)
                        End If
                    End If
                    If e.Item.Name = "cbtnViewPhoto3" And Not photoNewPath3 = "" Then
                        If File.Exists(photoNewPath3) Then
                            Process.Start(photoNewPath3)
                        End If
                    End If
                    If e.Item.Name = "cbtnViewPhoto4" And Not photoNewPath4 = "" Then
                        If File.Exists(photoNewPath4) Then
                            Process.Start(photoNewPath4)
                        End If
                    End If
                    If e.Item.Name = "cbtnViewPhoto5" And Not photoNewPath5 = "" Then
                        If File.Exists(photoNewPath5) Then
                            Process.Start(photoNewPath5)
                        End If
                    End If
                    If e.Item.Name = "cbtnViewPhoto6" And Not photoNewPath6 = "" Then
                        If File.Exists(photoNewPath6) Then
                            Process.Start(photoNewPath6)
                        End If
                    End If
                End If
            Case "cbtnResetPhoto1", "cbtnResetPhoto2", "cbtnResetPhoto3", "cbtnResetPhoto4", "cbtnResetPhoto5", "cbtnResetPhoto6", "cbtnResetPhoto7", "cbtnResetImage8", "cbtnResetPhoto9", "cbtnResetPhoto10"
                Dim MsgRes As MsgBoxResult, nextPath As String
                ' The job folder path is built before the answer is known, but it is used only
                ' when the answer is Yes; No leaves everything as it was.
                MsgRes = MsgBox("Please confirm clearing the photo", MsgBoxStyle.YesNo, "Confirmation")
                nextPath = generalImgPath & "\jobsheet\" & jobNo
                If MsgRes = MsgBoxResult.Yes Then

                    If e.Item.Name = "cbtnResetPhoto1" Then
                        ' Reset does not look at jobuuid and always deletes from the job folder.
                        ' If the slot has no name, the path ends in a backslash and names the
                        ' folder, File.Exists returns False for it, and nothing is deleted.
                        If File.Exists(nextPath & "\" & photoName1) Then File.Delete(nextPath & "\" & photoName1)
                        photoName1 = ""
                        photoNewPath1 = ""
                        ' The name and path become empty strings, which View treats as no file,
                        ' and the slot shows the noPhoto resource image instead of Nothing.
                        photo1 = My.Resources.noPhoto
                    ElseIf e.Item.Name = "cbtnResetPhoto2" Then
                        If File.Exists(nextPath & "\" & photoName2) Then File.Delete(nextPath & "\" & photoName2)
                        photoName2 = ""
                        photoNewPath2 = ""
                        photo2 = My.Resources.noPhoto
                    ElseIf e.Item.Name = "cbtnResetPhoto3" Then
                        If File.Exists(nextPath & "\" & photoName3) Then File.Delete(nextPath & "\" & photoName3)
                        photoName3 = ""
                        photoNewPath3 = ""
                        photo3 = My.Resources.noPhoto
                    ElseIf e.Item.Name = "cbtnResetPhoto4" Then
                        If File.Exists(nextPath & "\" & photoName4) Then File.Delete(nextPath & "\" & photoName4)
                        photoName4 = ""
                        photoNewPath4 = ""
                        photo4 = My.Resources.noPhoto
                    ElseIf e.Item.Name = "cbtnResetPhoto5" Then
                        If File.Exists(nextPath & "\" & photoName5) Then File.Delete(nextPath & "\" & photoName5)
                        photoName5 = ""
                        photoNewPath5 = ""
                        photo5 = My.Resources.noPhoto
                    ElseIf e.Item.Name = "cbtnResetPhoto6" Then
                        If File.Exists(nextPath & "\" & photoName6) Then File.Delete(nextPath & "\" & photoName6)
                        photoName6 = ""
                        photoNewPath6 = ""
                        photo6 = My.Resources.noPhoto
                    End If
                    ' As after Get, the grid is refreshed and laid out again so that the
                    ' placeholder image and the grouping show.
                    _propgrid.Refresh()
                    layout(_propgrid)
                End If
        End Select
    End Sub


End Class
