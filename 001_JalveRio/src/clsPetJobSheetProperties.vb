' Holds up to six photo slots for one pet job sheet and shows them in a DevExpress
' PropertyGridControl. Each slot has a bitmap, a file name, the local path the image was picked
' from, and a remark. Call layout first, with the grid already showing these properties. It hides
' the bookkeeping rows, gives each picture row a picture editor with three context buttons, gives
' each remark row a memo editor, and groups each photo and remark under its own category. Button
' clicks reach pic_ContextButtonClick, which loads, opens or clears a slot and then reruns layout
' on the grid kept in _propgrid.
Imports System.IO
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid
Imports DevExpress.XtraVerticalGrid

Public Class clsPetJobSheetProperties

#Region "Properties"
    ''' <summary>
    ''' When non-empty, this key marks a saved entry, and the view and reset buttons look for files
    ''' in the folder generalImgPath\petjobsheet\&lt;key&gt;.
    ''' </summary>
    Private _pet_jobsheetuuid As String
    ''' <summary>
    ''' Each slot N uses four fields. photoN is the bitmap shown in the grid. photoNameN is the bare
    ''' file name, which is joined onto the job sheet folder. photoNewPathN is the full local path
    ''' the image was loaded from. photoRemarkN is free text. Reset empties the name and path but
    ''' leaves the remark as it is.
    ''' </summary>
    Private _photo1 As Bitmap
    Private _photoName1 As String
    Private _photoNewPath1 As String
    Private _photoRemark1 As String
    Private _photo2 As Bitmap
    Private _photoName2 As String
    Private _photoNewPath2 As String
    Private _photoRemark2 As String

    Private _photo3 As Bitmap
    Private _photoName3 As String
    Private _photoNewPath3 As String
    Private _photoRemark3 As String

    Private _photo4 As Bitmap
    Private _photoName4 As String
    Private _photoNewPath4 As String
    Private _photoRemark4 As String

    Private _photo5 As Bitmap
    Private _photoName5 As String
    Private _photoNewPath5 As String
    Private _photoRemark5 As String

    Private _photo6 As Bitmap
    Private _photoName6 As String
    Private _photoNewPath6 As String
    Private _photoRemark6 As String

    ''' <summary>
    ''' Set by layout and used by the click handler to refresh the grid. Click handlers are attached
    ''' only inside layout, so this is always set by the time a click arrives.
    ''' </summary>
    Private _propgrid As PropertyGridControl


    ''' <summary>
    ''' Shown to the grid as row "rowpet_jobsheetuuid", which layout hides, so users never edit the
    ''' key directly.
    ''' </summary>
    Public Property pet_jobsheetuuid() As String
        Get
            Return _pet_jobsheetuuid
        End Get
        Set(ByVal value As String)
            _pet_jobsheetuuid = value
        End Set
    End Property

    ''' <summary>
    ''' Hidden in the grid. The handler sets it to the picked file's name and the reset branch sets
    ''' it to an empty string.
    ''' </summary>
    Public Property photoName1() As String
        Get
            Return _photoName1
        End Get
        Set(ByVal value As String)
            _photoName1 = value
        End Set
    End Property

    ''' <summary>
    ''' Edited through the picture editor that layout attaches to "rowphoto1". The handler assigns
    ''' the decoded image here, and the new picture shows after the grid refresh.
    ''' </summary>
    Public Property photo1() As Bitmap
        Get
            Return _photo1
        End Get
        Set(ByVal value As Bitmap)
            _photo1 = value
        End Set
    End Property
    ''' <summary>
    ''' Full path of the file picked on this machine. The view button uses it only while
    ''' pet_jobsheetuuid is empty.
    ''' </summary>
    Public Property photoNewPath1() As String
        Get
            Return _photoNewPath1
        End Get
        Set(ByVal value As String)
            _photoNewPath1 = value
        End Set
    End Property

    ''' <summary>
    ''' Bound to a memo editor. Layout sets its caption to "Photo Remark 1".
    ''' </summary>
    Public Property photoRemark1() As String
        Get
            Return _photoRemark1
        End Get
        Set(ByVal value As String)
            _photoRemark1 = value
        End Set
    End Property

    ''' <summary>
    ''' Slots 2 to 6 follow the same pattern as slot 1. Only the digit in each property name
    ''' differs, and that digit ties each property to its grid row and buttons.
    ''' </summary>
    Public Property photoName2() As String
        Get
            Return _photoName2
        End Get
        Set(ByVal value As String)
            _photoName2 = value
        End Set
    End Property

    Public Property photo2() As Bitmap
        Get
            Return _photo2
        End Get
        Set(ByVal value As Bitmap)
            _photo2 = value
        End Set
    End Property
    Public Property photoNewPath2() As String
        Get
            Return _photoNewPath2
        End Get
        Set(ByVal value As String)
            _photoNewPath2 = value
        End Set
    End Property

    Public Property photoRemark2() As String
        Get
            Return _photoRemark2
        End Get
        Set(ByVal value As String)
            _photoRemark2 = value
        End Set
    End Property


    Public Property photoName3() As String
        Get
            Return _photoName3
        End Get
        Set(ByVal value As String)
            _photoName3 = value
        End Set
    End Property

    Public Property photo3() As Bitmap
        Get
            Return _photo3
        End Get
        Set(ByVal value As Bitmap)
            _photo3 = value
        End Set
    End Property
    Public Property photoNewPath3() As String
        Get
            Return _photoNewPath3
        End Get
        Set(ByVal value As String)
            _photoNewPath3 = value
        End Set
    End Property

    Public Property photoRemark3() As String
        Get
            Return _photoRemark3
        End Get
        Set(ByVal value As String)
            _photoRemark3 = value
        End Set
    End Property

    Public Property photoName4() As String
        Get
            Return _photoName4
        End Get
        Set(ByVal value As String)
            _photoName4 = value
        End Set
    End Property

    Public Property photo4() As Bitmap
        Get
            Return _photo4
        End Get
        Set(ByVal value As Bitmap)
            _photo4 = value
        End Set
    End Property
    Public Property photoNewPath4() As String
        Get
            Return _photoNewPath4
        End Get
        Set(ByVal value As String)
            _photoNewPath4 = value
        End Set
    End Property

    Public Property photoRemark4() As String
        Get
            Return _photoRemark4
        End Get
        Set(ByVal value As String)
            _photoRemark4 = value
        End Set
    End Property


    Public Property photoName5() As String
        Get
            Return _photoName5
        End Get
        Set(ByVal value As String)
            _photoName5 = value
        End Set
    End Property

    Public Property photo5() As Bitmap
        Get
            Return _photo5
        End Get
        Set(ByVal value As Bitmap)
            _photo5 = value
        End Set
    End Property
    Public Property photoNewPath5() As String
        Get
            Return _photoNewPath5
        End Get
        Set(ByVal value As String)
            _photoNewPath5 = value
        End Set
    End Property

    Public Property photoRemark5() As String
        Get
            Return _photoRemark5
        End Get
        Set(ByVal value As String)
            _photoRemark5 = value
        End Set
    End Property

    Public Property photoName6() As String
        Get
            Return _photoName6
        End Get
        Set(ByVal value As String)
            _photoName6 = value
        End Set
    End Property

    Public Property photo6() As Bitmap
        Get
            Return _photo6
        End Get
        Set(ByVal value As Bitmap)
            _photo6 = value
        End Set
    End Property

    Public Property photoRemark6() As String
        Get
            Return _photoRemark6
        End Get
        Set(ByVal value As String)
            _photoRemark6 = value
        End Set
    End Property
    Public Property photoNewPath6() As String
        Get
            Return _photoNewPath6
        End Get
        Set(ByVal value As String)
            _photoNewPath6 = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Rows are found by the names the grid builds from the property names, such as "rowphoto1", so
    ''' renaming a property means changing its Case label here too. The grid is also kept for the
    ''' click handler. The handler calls this method again after every change.
    ''' </summary>
    Public Sub layout(ByRef propgrid As PropertyGridControl)
        Dim ri As DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit
        Dim ritxtMemo As DevExpress.XtraEditors.Repository.RepositoryItemMemoEdit

        Dim myrow As DevExpress.XtraVerticalGrid.Rows.BaseRow
        Dim mycat As DevExpress.XtraVerticalGrid.Rows.CategoryRow
        Dim propCategory As DevExpress.XtraVerticalGrid.Rows.BaseRow

        _propgrid = propgrid

        ' NoSort stops the grid from ordering rows by name. ShowAlways keeps editor buttons
        ' visible without the row needing focus.
        propgrid.OptionsBehavior.PropertySort = DevExpress.XtraVerticalGrid.PropertySort.NoSort
        propgrid.ShowButtonMode = DevExpress.XtraVerticalGrid.ShowButtonModeEnum.ShowAlways

        ' Properties that declare no category are grouped under "categoryMisc", so every photo row
        ' is found here before it is moved into its own category below.
        For Each myrow In propgrid.Rows("categoryMisc").ChildRows
            Select Case myrow.Name
                'photo1
                Case "rowpet_jobsheetuuid"
                    myrow.Visible = False
                Case "rowphotoName1"
                    myrow.Visible = False
                Case "rowphotoNewPath1"
                    myrow.Visible = False
                Case "rowphoto1"
                    ' Squeeze shrinks images larger than the cell to fit and shows smaller ones at
                    ' their own size. Hiding the built-in menu leaves the context buttons as the
                    ' only way to load or clear an image, so the name and path fields stay in step
                    ' with the bitmap.
                    myrow.Properties.Caption = "Photo 1"
                    ri = New DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit
                    ri.Name = "itemImg"
                    ri.SizeMode = PictureSizeMode.Squeeze
                    ri.ShowMenu = False

                    ' The button names given here are the keys pic_ContextButtonClick switches on.
                    ' They must match its Case lists exactly, or a click does nothing.
                    addPhotoContextBtn(ri, "cbtnGetPhoto1", "cbtnViewPhoto1", "cbtnResetPhoto1")
                    propgrid.RepositoryItems.Add(ri)
                    myrow.Properties.RowEdit = ri
                    ' A height of 150 gives the picture room. Each picture editor reuses the name
                    ' "itemImg", so the handler tells slots apart by button name, not by editor.
                    myrow.Expanded = False
                    myrow.Height = 150
                    AddHandler ri.ContextButtonClick, AddressOf pic_ContextButtonClick
                Case "rowphotoRemark1"
                    ' The memo editor allows multi-line remarks in a row 50 pixels high.
                    myrow.Properties.Caption = "Photo Remark 1"
                    ritxtMemo = New DevExpress.XtraEditors.Repository.RepositoryItemMemoEdit
                    ritxtMemo.Name = "txtPhotoRemark1"
                    propgrid.RepositoryItems.Add(ritxtMemo)
                    myrow.Properties.RowEdit = ritxtMemo
                    myrow.Height = 50
                    'photo2
                Case "rowphotoName2"
                    myrow.Visible = False
                Case "rowphotoNewPath2"
                    myrow.Visible = False
                Case "rowphoto2"
                    myrow.Properties.Caption = "Photo 2"
                    ri = New DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit
                    ri.Name = "itemImg"
                    ri.SizeMode = PictureSizeMode.Squeeze
                    ri.ShowMenu = False
                    addPhotoContextBtn(ri, "cbtnGetPhoto2", "cbtnViewPhoto2", "cbtnResetPhoto2")
                    propgrid.RepositoryItems.Add(ri)
                    myrow.Properties.RowEdit = ri
                    myrow.Expanded = False
                    myrow.Height = 150
                    AddHandler ri.ContextButtonClick, AddressOf pic_ContextButtonClick

                Case "rowphotoRemark2"
                    myrow.Properties.Caption = "Photo Remark 2"
                    ritxtMemo = New DevExpress.XtraEditors.Repository.RepositoryItemMemoEdit
                    ritxtMemo.Name = "txtPhotoRemark2"
                    propgrid.RepositoryItems.Add(ritxtMemo)
                    myrow.Properties.RowEdit = ritxtMemo
                    myrow.Height = 50
                    'photo3
                Case "rowphotoName3"
                    myrow.Visible = False
                Case "rowphotoNewPath3"
                    myrow.Visible = False
                Case "rowphoto3"
                    myrow.Properties.Caption = "Photo 3"
                    ri = New DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit
                    ri.Name = "itemImg"
                    ri.SizeMode = PictureSizeMode.Squeeze
                    ri.ShowMenu = False
                    addPhotoContextBtn(ri, "cbtnGetPhoto3", "cbtnViewPhoto3", "cbtnResetPhoto3")
                    propgrid.RepositoryItems.Add(ri)
                    myrow.Properties.RowEdit = ri
                    myrow.Expanded = False
                    myrow.Height = 150
                    AddHandler ri.ContextButtonClick, AddressOf pic_ContextButtonClick

                Case "rowphotoRemark3"
                    myrow.Properties.Caption = "Photo Remark 3"
                    ritxtMemo = New DevExpress.XtraEditors.Repository.RepositoryItemMemoEdit
                    ritxtMemo.Name = "txtPhotoRemark3"
                    propgrid.RepositoryItems.Add(ritxtMemo)
                    myrow.Properties.RowEdit = ritxtMemo
                    myrow.Height = 50


                    'photo4
                Case "rowphotoName4"
                    myrow.Visible = False
                Case "rowphotoNewPath4"
                    myrow.Visible = False
                Case "rowphoto4"
                    myrow.Properties.Caption = "Photo 4"
                    ri = New DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit
                    ri.Name = "itemImg"
                    ri.SizeMode = PictureSizeMode.Squeeze
                    ri.ShowMenu = False
                    addPhotoContextBtn(ri, "cbtnGetPhoto4", "cbtnViewPhoto4", "cbtnResetPhoto4")
                    propgrid.RepositoryItems.Add(ri)
                    myrow.Properties.RowEdit = ri
                    myrow.Expanded = False
                    myrow.Height = 150
                    AddHandler ri.ContextButtonClick, AddressOf pic_ContextButtonClick

                Case "rowphotoRemark4"
                    myrow.Properties.Caption = "Photo Remark 4"
                    ritxtMemo = New DevExpress.XtraEditors.Repository.RepositoryItemMemoEdit
                    ritxtMemo.Name = "txtPhotoRemark4"
                    propgrid.RepositoryItems.Add(ritxtMemo)
                    myrow.Properties.RowEdit = ritxtMemo
                    myrow.Height = 50
                    'photo5
                Case "rowphotoName5"
                    myrow.Visible = False
                Case "rowphotoNewPath5"
                    myrow.Visible = False
                Case "rowphoto5"
                    myrow.Properties.Caption = "Photo 5"
                    ri = New DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit
                    ri.Name = "itemImg"
                    ri.SizeMode = PictureSizeMode.Squeeze
                    ri.ShowMenu = False
                    addPhotoContextBtn(ri, "cbtnGetPhoto5", "cbtnViewPhoto5", "cbtnResetPhoto5")
                    propgrid.RepositoryItems.Add(ri)
                    myrow.Properties.RowEdit = ri
                    myrow.Expanded = False
                    myrow.Height = 150
                    AddHandler ri.ContextButtonClick, AddressOf pic_ContextButtonClick

                Case "rowphotoRemark5"
                    myrow.Properties.Caption = "Photo Remark 5"
                    ritxtMemo = New DevExpress.XtraEditors.Repository.RepositoryItemMemoEdit
                    ritxtMemo.Name = "txtPhotoRemark5"
                    propgrid.RepositoryItems.Add(ritxtMemo)
                    myrow.Properties.RowEdit = ritxtMemo
                    myrow.Height = 50
                    'photo6

                Case "rowphotoName6"
                    myrow.Visible = False
                Case "rowphotoNewPath6"
                    myrow.Visible = False
                Case "rowphoto6"
                    myrow.Properties.Caption = "Photo 6"
                    ri = New DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit
                    ri.Name = "itemImg"
                    ri.SizeMode = PictureSizeMode.Squeeze
                    ri.ShowMenu = False
                    addPhotoContextBtn(ri, "cbtnGetPhoto6", "cbtnViewPhoto6", "cbtnResetPhoto6")
                    propgrid.RepositoryItems.Add(ri)
                    myrow.Properties.RowEdit = ri
                    myrow.Expanded = False
                    myrow.Height = 150
                    AddHandler ri.ContextButtonClick, AddressOf pic_ContextButtonClick
                Case "rowphotoRemark6"
                    myrow.Properties.Caption = "Photo Remark 6"
                    ritxtMemo = New DevExpress.XtraEditors.Repository.RepositoryItemMemoEdit
                    ritxtMemo.Name = "txtPhotoRemark6"
                    propgrid.RepositoryItems.Add(ritxtMemo)
                    myrow.Properties.RowEdit = ritxtMemo
                    myrow.Height = 50

            End Select
        Next

        'photo category
        'photo6
        mycat = New DevExpress.XtraVerticalGrid.Rows.CategoryRow
        mycat.Properties.Caption = "Picture 6"
        mycat.Name = "Picture6"
        If propgrid.Rows("Picture6") Is Nothing Then
            propgrid.Rows.Add(mycat)
        End If

        ' Moves the picture row out of categoryMisc to the new category. Only slot 6 also sets
        ' explicit child indexes, which place the picture at 0 and its remark at 1.
        propCategory = propgrid.Rows("categoryMisc").ChildRows("rowphoto6")
        propgrid.MoveRow(propCategory, mycat, False)
        propgrid.Rows("rowphoto6").Index = 0

        propCategory = propgrid.Rows("categoryMisc").ChildRows("rowphotoRemark6")
        propgrid.MoveRow(propCategory, mycat, False)
        propgrid.Rows("rowphotoRemark6").Index = 1

        'photo5
        mycat = New DevExpress.XtraVerticalGrid.Rows.CategoryRow
        mycat.Properties.Caption = "Picture 5"
        mycat.Name = "Picture5"
        If propgrid.Rows("Picture5") Is Nothing Then
            propgrid.Rows.Add(mycat)
        End If

        ' For slots 5 down to 1, the picture is moved before its remark, and that order of moves
        ' is what keeps the picture above the remark.
        propCategory = propgrid.Rows("categoryMisc").ChildRows("rowphoto5")
        propgrid.MoveRow(propCategory, mycat, False)

        propCategory = propgrid.Rows("categoryMisc").ChildRows("rowphotoRemark5")
        propgrid.MoveRow(propCategory, mycat, False)

        'photo4
        mycat = New DevExpress.XtraVerticalGrid.Rows.CategoryRow
        mycat.Properties.Caption = "Picture 4"
        mycat.Name = "Picture4"
        If propgrid.Rows("Picture4") Is Nothing Then
            propgrid.Rows.Add(mycat)
        End If

        propCategory = propgrid.Rows("categoryMisc").ChildRows("rowphoto4")
        propgrid.MoveRow(propCategory, mycat, False)

        propCategory = propgrid.Rows("categoryMisc").ChildRows("rowphotoRemark4")
        propgrid.MoveRow(propCategory, mycat, False)

        'photo3
        mycat = New DevExpress.XtraVerticalGrid.Rows.CategoryRow
        mycat.Properties.Caption = "Picture 3"
        mycat.Name = "Picture3"
        If propgrid.Rows("Picture3") Is Nothing Then
            propgrid.Rows.Add(mycat)
        End If

        propCategory = propgrid.Rows("categoryMisc").ChildRows("rowphoto3")
        propgrid.MoveRow(propCategory, mycat, False)

        propCategory = propgrid.Rows("categoryMisc").ChildRows("rowphotoRemark3")
        propgrid.MoveRow(propCategory, mycat, False)

        'photo2
        mycat = New DevExpress.XtraVerticalGrid.Rows.CategoryRow
        mycat.Properties.Caption = "Picture 2"
        mycat.Name = "Picture2"
        If propgrid.Rows("Picture2") Is Nothing Then
            propgrid.Rows.Add(mycat)
        End If
        propCategory = propgrid.Rows("categoryMisc").ChildRows("rowphoto2")
        propgrid.MoveRow(propCategory, mycat, False)

        propCategory = propgrid.Rows("categoryMisc").ChildRows("rowphotoRemark2")
        propgrid.MoveRow(propCategory, mycat, False)

        'photo1
        mycat = New DevExpress.XtraVerticalGrid.Rows.CategoryRow
        mycat.Properties.Caption = "Picture 1"
        mycat.Name = "Picture1"
        If propgrid.Rows("Picture1") Is Nothing Then
            propgrid.Rows.Add(mycat)
        End If
        propCategory = propgrid.Rows("categoryMisc").ChildRows("rowphoto1")
        propgrid.MoveRow(propCategory, mycat, False)

        propCategory = propgrid.Rows("categoryMisc").ChildRows("rowphotoRemark1")
        propgrid.MoveRow(propCategory, mycat, False)

        ' Sets the top-level order so Picture1 sits at index 0 and Picture6 at index 5, even
        ' though Picture6 was created first. The caption column is set to 100 pixels.
        propgrid.Rows("Picture1").Index = 0
        propgrid.Rows("Picture2").Index = 1
        propgrid.Rows("Picture3").Index = 2
        propgrid.Rows("Picture4").Index = 3
        propgrid.Rows("Picture5").Index = 4
        propgrid.Rows("Picture6").Index = 5
        propgrid.RowHeaderWidth = 100
    End Sub
    ''' <summary>
    ''' Adds three 30x30 context buttons to one picture editor: get, view and reset. All are always
    ''' visible and sit at the far top corner. Their icons come from the DevExpress image cache by
    ''' resource path. Only the names change between slots, and pic_ContextButtonClick uses those
    ''' names to pick both the action and the slot.
    ''' </summary>
    Private Sub addPhotoContextBtn(ByRef itemPic As RepositoryItemPictureEdit, ByVal getImageName As String, viewImageName As String, resetImageName As String)
        Dim certBtnGet As New DevExpress.Utils.ContextButton()
        certBtnGet.Name = getImageName
        certBtnGet.ImageOptions.Image = DevExpress.Images.ImageResourceCache.Default.GetImage("images/actions/open_32x32.png")
        certBtnGet.Visibility = DevExpress.Utils.ContextItemVisibility.Visible
        certBtnGet.Alignment = DevExpress.Utils.ContextItemAlignment.FarTop
        certBtnGet.ToolTip = "Get Image"
        certBtnGet.Height = 30
        certBtnGet.Width = 30
        itemPic.ContextButtons.Add(certBtnGet)

        Dim certBtnView As New DevExpress.Utils.ContextButton()
        certBtnView.Name = viewImageName
        certBtnView.ImageOptions.Image = DevExpress.Images.ImageResourceCache.Default.GetImage("images/zoom/zoom_32x32.png")
        certBtnView.Visibility = DevExpress.Utils.ContextItemVisibility.Visible
        certBtnView.Alignment = DevExpress.Utils.ContextItemAlignment.FarTop
        certBtnView.ToolTip = "View Image"
        certBtnView.Height = 30
        certBtnView.Width = 30
        itemPic.ContextButtons.Add(certBtnView)

        Dim certBtnreset As New DevExpress.Utils.ContextButton()
        certBtnreset.Name = resetImageName
        certBtnreset.ImageOptions.Image = DevExpress.Images.ImageResourceCache.Default.GetImage("images/actions/refresh_32x32.png")
        certBtnreset.Visibility = DevExpress.Utils.ContextItemVisibility.Visible
        certBtnreset.Alignment = DevExpress.Utils.ContextItemAlignment.FarTop
        certBtnreset.ToolTip = "Reset"
        certBtnreset.Height = 30
        certBtnreset.Width = 30
        itemPic.ContextButtons.Add(certBtnreset)
    End Sub
    ''' <summary>
    ''' The outer Case picks the action and the inner branches pick the slot by matching the full
    ''' button name. The Case lists also accept names for slots 7 to 10, but layout only creates
    ''' buttons for slots 1 to 6 and no inner branch handles higher numbers.
    ''' </summary>
    Private Sub pic_ContextButtonClick(sender As Object, e As DevExpress.Utils.ContextItemClickEventArgs)
        Select Case e.Item.Name
            Case "cbtnGetPhoto1", "cbtnGetPhoto2", "cbtnGetPhoto3", "cbtnGetPhoto4", "cbtnGetPhoto5", "cbtnGetPhoto6", "cbtnGetPhoto7", "cbtnGetPhoto8", "cbtnGetPhoto9", "cbtnGetPhoto10"
                Dim fName As New OpenFileDialog
                ' The dialog offers only .jpg files. Both entries in the filter use the same
                ' pattern.
                fName.Filter = "supported files|*.jpg|" & _
                              "Jpeg (*.jpg)|*.jpg"
                If fName.ShowDialog = DialogResult.OK Then
                    If fName.FileName <> "" Then
                        ' The filter can be bypassed by typing a name, so the extension is checked
                        ' again. The check is case-sensitive and accepts only ".jpg" and ".JPG".
                        ' For example, "dog.Jpg" or "dog.jpeg" exits without changing anything.
                        If Not Path.GetExtension(fName.FileName) = ".jpg" And Not Path.GetExtension(fName.FileName) = ".JPG" Then Exit Sub
                        If e.Item.Name = "cbtnGetPhoto1" Then
                            photoName1 = IO.Path.GetFileName(fName.FileName)
                            photoNewPath1 = fName.FileName
                            ' The bytes are read fully and decoded from a MemoryStream, so the
                            ' image does not keep the source file locked. A file that is not a
                            ' valid image makes FromStream throw, and nothing catches it here.
                            Dim img As Image = Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(photoNewPath1)))
                            photo1 = CType(img, Bitmap)

                        ElseIf e.Item.Name = "cbtnGetPhoto2" Then
                            ' Each slot stores the bare file name and the full path together. View
                            ' and reset rely on both being set.
                            photoName2 = IO.Path.GetFileName(fName.FileName)
                            photoNewPath2 = fName.FileName
                            Dim img As Image = Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(photoNewPath2)))
                            photo2 = CType(img, Bitmap)

                        ElseIf e.Item.Name = "cbtnGetPhoto3" Then
                            photoName3 = IO.Path.GetFileName(fName.FileName)
                            photoNewPath3 = fName.FileName
                            Dim img As Image = Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(photoNewPath3)))
                            photo3 = CType(img, Bitmap)

                        ElseIf e.Item.Name = "cbtnGetPhoto4" Then
                            photoName4 = IO.Path.GetFileName(fName.FileName)
                            photoNewPath4 = fName.FileName
                            Dim img As Image = Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(photoNewPath4)))
                            photo4 = CType(img, Bitmap)

                        ElseIf e.Item.Name = "cbtnGetPhoto5" Then
                            photoName5 = IO.Path.GetFileName(fName.FileName)
                            photoNewPath5 = fName.FileName
                            Dim img As Image = Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(photoNewPath5)))
                            photo5 = CType(img, Bitmap)

                        ElseIf e.Item.Name = "cbtnGetPhoto6" Then
                            photoName6 = IO.Path.GetFileName(fName.FileName)
                            photoNewPath6 = fName.FileName
                            Dim img As Image = Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(photoNewPath6)))
                            photo6 = CType(img, Bitmap)

                        End If

                        ' Refresh repaints the new bitmap. Layout then runs again on the same grid
                        ' to reapply editors, captions and categories.
                        _propgrid.Refresh()
                        layout(_propgrid)
                    End If
                End If

            ' A saved entry builds each path as generalImgPath & "\petjobsheet\" & uuid & "\" &
            ' photoName. For example, uuid "abc" and photoName1 "cat.jpg" give
            ' generalImgPath\petjobsheet\abc\cat.jpg.
            Case "cbtnViewPhoto1", "cbtnViewPhoto2", "cbtnViewPhoto3", "cbtnViewPhoto4", "cbtnViewPhoto5", "cbtnViewPhoto6", "cbtnViewPhoto7", "cbtnViewPhoto8", "cbtnViewPhoto9", "cbtnViewPhoto10"
                If pet_jobsheetuuid <> "" Then 'saved entry, take from net folder
                    Dim folderName As String = generalImgPath & "\petjobsheet\" & pet_jobsheetuuid

                    ' VB's And evaluates both sides, so File.Exists runs for every slot test, not
                    ' only the clicked one. A missing file opens nothing and shows no message. In
                    ' a saved entry, a freshly picked image opens only once a file of that name
                    ' exists in the job sheet folder.
                    If e.Item.Name = "cbtnViewPhoto1" And File.Exists(folderName & "\" & photoName1) Then
                        ' Process.Start hands the path to the shell, which opens the file in its
                        ' associated viewer.
                        System.Diagnostics.Process.Start(folderName & "\" & photoName1)

                    End If
                    If e.Item.Name = "cbtnViewPhoto2" And File.Exists(folderName & "\" & photoName2) Then
                        System.Diagnostics.Process.Start(folderName & "\" & photoName2)

                    End If
                    If e.Item.Name = "cbtnViewPhoto3" And File.Exists(folderName & "\" & photoName3) Then
                        System.Diagnostics.Process.Start(folderName & "\" & photoName3)

                    End If
                    If e.Item.Name = "cbtnViewPhoto4" And File.Exists(folderName & "\" & photoName4) Then
                        System.Diagnostics.Process.Start(folderName & "\" & photoName4)

                    End If
                    If e.Item.Name = "cbtnViewPhoto5" And File.Exists(folderName & "\" & photoName5) Then
                        System.Diagnostics.Process.Start(folderName & "\" & photoName5)
                    End If

                    If e.Item.Name = "cbtnViewPhoto6" And File.Exists(folderName & "\" & photoName6) Then
                        System.Diagnostics.Process.Start(folderName & "\" & photoName6)
                    End If


                Else 'take from local path
                    ' In VB, Nothing compares equal to "", so a slot that was never filled is
                    ' skipped here before File.Exists runs.
                    If e.Item.Name = "cbtnViewPhoto1" And photoNewPath1 <> "" Then
                        If File.Exists(photoNewPath1) Then
                            System.Diagnostics.Process.Start(photoNewPath1)
                        End If
                    ElseIf e.Item.Name = "cbtnViewPhoto2" And photoNewPath2 <> "" Then
                        If File.Exists(photoNewPath2) Then
                            System.Diagnostics.Process.Start(photoNewPath2)
                        End If
                    ElseIf e.Item.Name = "cbtnViewPhoto3" And photoNewPath3 <> "" Then
                        If File.Exists(photoNewPath3) Then
                            System.Diagnostics.Process.Start(photoNewPath3)
                        End If
                    ElseIf e.Item.Name = "cbtnViewPhoto4" And photoNewPath4 <> "" Then
                        If File.Exists(photoNewPath4) Then
                            System.Diagnostics.Process.Start(photoNewPath4)
                        End If
                    ElseIf e.Item.Name = "cbtnViewPhoto5" And photoNewPath5 <> "" Then
                        If File.Exists(photoNewPath5) Then
                            System.Diagnostics.Process.Start(photoNewPath5)
                        End If
                    ElseIf e.Item.Name = "cbtnViewPhoto6" And photoNewPath6 <> "" Then
                        If File.Exists(photoNewPath6) Then
                            System.Diagnostics.Process.Start(photoNewPath6)
                        End If

                    End If
                End If

            Case "cbtnResetPhoto1", "cbtnResetPhoto2", "cbtnResetPhoto3", "cbtnResetPhoto4", "cbtnResetPhoto5", "cbtnResetPhoto6", "cbtnResetPhoto7", "cbtnResetImage8", "cbtnResetPhoto9", "cbtnResetPhoto10"
                ' Asks for confirmation before any change. If the user chooses No, the slot and
                ' any files are left untouched.
                Dim myresult = MsgBox("Please confirm clearing the photo", MsgBoxStyle.YesNo, "Confirmation")
                ' Built even when pet_jobsheetuuid is empty. In that case the path ends in
                ' "\petjobsheet\" followed by the photo name.
                Dim folderName As String = generalImgPath & "\petjobsheet\" & pet_jobsheetuuid

                If myresult = MsgBoxResult.Yes Then
                    If e.Item.Name = "cbtnResetPhoto1" Then
                        ' The stored file is deleted at once, not when the job sheet is saved. If
                        ' photoName1 is empty the path names a folder, and File.Exists returns
                        ' False for folders, so nothing is deleted.
                        If File.Exists(folderName & "\" & photoName1) Then
                            File.Delete(folderName & "\" & photoName1)
                        End If
                        photoName1 = ""
                        photoNewPath1 = ""
                        ' The slot shows the noPhoto resource image instead of being set to
                        ' Nothing, so the picture row always has something to draw.
                        photo1 = My.Resources.noPhoto

                    ElseIf e.Item.Name = "cbtnResetPhoto2" Then
                        If File.Exists(folderName & "\" & photoName2) Then
                            File.Delete(folderName & "\" & photoName2)
                        End If
                        photoName2 = ""
                        photoNewPath2 = ""
                        photo2 = My.Resources.noPhoto

                    ElseIf e.Item.Name = "cbtnResetPhoto3" Then
                        If File.Exists(folderName & "\" & photoName3) Then
                            File.Delete(folderName & "\" & photoName3)
                        End If
                        photoName3 = ""
                        photoNewPath3 = ""
                        photo3 = My.Resources.noPhoto
                    ElseIf e.Item.Name = "cbtnResetPhoto4" Then
                        If File.Exists(folderName & "\" & photoName4) Then
                            File.Delete(folderName & "\" & photoName4)
                        End If
                        photoName4 = ""
                        photoNewPath4 = ""
                        photo4 = My.Resources.noPhoto
                    ElseIf e.Item.Name = "cbtnResetPhoto5" Then
                        If File.Exists(folderName & "\" & photoName5) Then
                            File.Delete(folderName & "\" & photoName5)
                        End If
                        photoName5 = ""
                        photoNewPath5 = ""
                        photo5 = My.Resources.noPhoto
                    ElseIf e.Item.Name = "cbtnResetPhoto6" Then
                        If File.Exists(folderName & "\" & photoName6) Then
                            File.Delete(folderName & "\" & photoName6)
                        End If
                        photoName6 = ""
                        photoNewPath6 = ""
                        photo6 = My.Resources.noPhoto
                    End If

                    ' Same refresh-and-relayout step as after loading, so the placeholder image
                    ' appears straight away.
                    _propgrid.Refresh()
                    layout(_propgrid)
                End If
        End Select
    End Sub
End Class
