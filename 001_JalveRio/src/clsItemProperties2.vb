' Lays out a DevExpress property grid that shows an item's barcode and three QR-code bitmaps as
' pictures, each with a button that saves that image to a JPEG file. Call layout once the grid
' holds rows for these properties. It hides the mfgcode row, gives each picture row an image
' editor with a save button, and moves the four picture rows under a new "Picture" category placed
' first. Every save button feeds one shared handler, which picks the bitmap by button name and
' uses mfgcode as the default file name.
Imports DevExpress.Utils
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraVerticalGrid.Rows
Imports DevExpress.XtraVerticalGrid
Imports DevExpress.XtraEditors
Imports System.Drawing.Imaging
Public Class clsItemProperties2
    Private _picBarcode As Bitmap
    Private _picQRcode As Bitmap
    Private _mfgcode As String
    Private _picMFGQRcode As Bitmap
    Private _websiteQRcode As Bitmap
    ''' <summary>
    ''' Not shown as a row, since layout hides it; it serves only as the prefix of the suggested
    ''' file names in pic_ContextButtonClick.
    ''' </summary>
    Property mfgcode As String
        Get
            Return _mfgcode
        End Get
        Set(ByVal value As String)
            _mfgcode = value
        End Set
    End Property

    Public Property picBarcode() As Bitmap
        Get
            Return _picBarcode
        End Get
        Set(value As Bitmap)
            _picBarcode = value
        End Set
    End Property
    Public Property picQRcode() As Bitmap
        Get
            Return _picQRcode
        End Get
        Set(value As Bitmap)
            _picQRcode = value
        End Set
    End Property
    Public Property picMFGQRcode() As Bitmap
        Get
            Return _picMFGQRcode
        End Get
        Set(value As Bitmap)
            _picMFGQRcode = value
        End Set
    End Property
    Public Property websiteQRcode() As Bitmap
        Get
            Return _websiteQRcode
        End Get
        Set(value As Bitmap)
            _websiteQRcode = value
        End Set
    End Property

    ''' <summary>
    ''' Holds the grid passed to the most recent call to layout.
    ''' </summary>
    Private _propgrid As PropertyGridControl

    ''' <summary>
    ''' Expects a grid whose miscellaneous child rows include rowpicBarcode, rowpicQRcode,
    ''' rowpicMFGQRcode and rowwebsiteQRcode, because the moves after the loop look up each of these
    ''' by name.
    ''' </summary>
    Public Sub layout(ByRef propgrid As PropertyGridControl)

        ' Suspends layout so the many row edits below redraw once, at ResumeLayout at the end.
        propgrid.SuspendLayout()
        _propgrid = propgrid

        propgrid.OptionsBehavior.PropertySort = PropertySort.NoSort
        propgrid.ShowButtonMode = DevExpress.XtraVerticalGrid.ShowButtonModeEnum.Default
        ' When no row is named "categoryMisc", renames the grid's current first row to that name,
        ' so the lookups that follow find it; this runs before Picture is inserted at index 0, so
        ' Rows(0) is still the grid's own first row.
        If propgrid.Rows.Item("categoryMisc") Is Nothing Then
            propgrid.Rows.Item(0).Name = "categoryMisc"
        End If
        'Category Picture Order
        Dim picture As CategoryRow
        Dim Item1 As BaseRow
        picture = New CategoryRow
        picture.Properties.Caption = "Picture"
        picture.Name = "Picture"
        ' Adds the category only when no row named "Picture" exists, so a second call does not add
        ' a second category.
        If propgrid.Rows.Item("Picture") Is Nothing Then
            propgrid.Rows.Add(picture)

        End If
        ' Index 0 makes the Picture category the first top-level row.
        propgrid.Rows.Item("Picture").Index = 0

        ' The case strings must equal the rows' Name values exactly; a row whose name matches none
        ' of them keeps its default editor and caption.
        For Each Item1 In propgrid.Rows.Item("categoryMisc").ChildRows
            Select Case Item1.Name
                Case "rowmfgcode"
                    Item1.Visible = False
                Case "rowpicBarcode"


                    ' Squeeze fits a large bitmap inside the row without distortion, and ShowMenu
                    ' False removes the editor's context menu, so a row's image is saved through
                    ' its save button.
                    Item1.Properties.Caption = "Barcode"
                    Dim repositoryPicture As New RepositoryItemPictureEdit()
                    repositoryPicture.Name = "itemImg"
                    repositoryPicture.SizeMode = PictureSizeMode.Squeeze
                    repositoryPicture.ShowMenu = False
                    Dim CButton As New ContextButton()
                    ' The button name is the key that pic_ContextButtonClick switches on, so it
                    ' must match a Case there; the save buttons on the four rows differ only in
                    ' this name and their tooltips.
                    CButton.Name = "cbtnSaveBarcode"
                    CButton.ImageOptions.Image = DevExpress.Images.ImageResourceCache.Default.GetImage("images/save/save_32x32.png")
                    CButton.Visibility = ContextItemVisibility.Hidden
                    CButton.Alignment = ContextItemAlignment.Far
                    CButton.ToolTip = "Save Image"
                    CButton.Height = 30
                    CButton.Width = 30
                    repositoryPicture.ContextButtons.Add(CButton)

                    ' Registers the editor with the grid's repository before RowEdit points at it.
                    propgrid.RepositoryItems.Add(repositoryPicture)

                    Item1.Properties.RowEdit = repositoryPicture
                    Item1.Expanded = False
                    Item1.Height = 150

                    ' All four editors share this one handler; the clicked button's name, not the
                    ' sender, picks which bitmap is saved.
                    AddHandler repositoryPicture.ContextButtonClick, AddressOf pic_ContextButtonClick
                Case "rowpicQRcode"

                    ' vbNewLine splits the caption over several lines, and the taller Height of
                    ' 180 here, against 150 for the barcode row, gives the row more room.
                    Item1.Properties.Caption = "QRCode (Scan QR " & vbNewLine & " to buy this item " & vbNewLine & " online)"
                    Dim repositoryPicture As New RepositoryItemPictureEdit()

                    repositoryPicture.Name = "itemImg"
                    repositoryPicture.SizeMode = PictureSizeMode.Squeeze
                    repositoryPicture.ShowMenu = False
                    Dim CButton As New ContextButton()
                    CButton.Name = "cbtnSaveQRcode"
                    CButton.ImageOptions.Image = DevExpress.Images.ImageResourceCache.Default.GetImage("images/save/save_32x32.png")
                    CButton.Visibility = ContextItemVisibility.Hidden
                    CButton.Alignment = ContextItemAlignment.Far
                    CButton.ToolTip = "Save QR"
                    CButton.Height = 30
                    CButton.Width = 30
                    repositoryPicture.ContextButtons.Add(CButton)

                    propgrid.RepositoryItems.Add(repositoryPicture)

                    Item1.Properties.RowEdit = repositoryPicture
                    Item1.Expanded = False
                    Item1.Height = 180

                    AddHandler repositoryPicture.ContextButtonClick, AddressOf pic_ContextButtonClick
                Case "rowpicMFGQRcode"

                    Item1.Properties.Caption = "QRCode (Scan QR " & vbNewLine & " at POS main screen)"
                    Dim repositoryPicture As New RepositoryItemPictureEdit()

                    repositoryPicture.Name = "itemImg"
                    repositoryPicture.SizeMode = PictureSizeMode.Squeeze
                    repositoryPicture.ShowMenu = False
                    Dim CButton As New ContextButton()
                    CButton.Name = "cbtnSaveMFGQRcode"
                    CButton.ImageOptions.Image = DevExpress.Images.ImageResourceCache.Default.GetImage("images/save/save_32x32.png")
                    CButton.Visibility = ContextItemVisibility.Hidden
                    CButton.Alignment = ContextItemAlignment.Far
                    CButton.ToolTip = "Save MFG QR"
                    CButton.Height = 30
                    CButton.Width = 30
                    repositoryPicture.ContextButtons.Add(CButton)

                    propgrid.RepositoryItems.Add(repositoryPicture)

                    Item1.Properties.RowEdit = repositoryPicture
                    Item1.Expanded = False
                    Item1.Height = 180

                    AddHandler repositoryPicture.ContextButtonClick, AddressOf pic_ContextButtonClick
                Case "rowwebsiteQRcode"

                    Item1.Properties.Caption = "Website QRCode " & vbNewLine & "(Lazada, Shopee etc)"
                    Dim repositoryPicture As New RepositoryItemPictureEdit()

                    repositoryPicture.Name = "itemImg"
                    repositoryPicture.SizeMode = PictureSizeMode.Squeeze
                    repositoryPicture.ShowMenu = False
                    Dim CButton As New ContextButton()
                    CButton.Name = "cbtnSaveWebsiteQRcode"
                    CButton.ImageOptions.Image = DevExpress.Images.ImageResourceCache.Default.GetImage("images/save/save_32x32.png")
                    CButton.Visibility = ContextItemVisibility.Hidden
                    CButton.Alignment = ContextItemAlignment.Far
                    CButton.ToolTip = "Save Website QR"
                    CButton.Height = 30
                    CButton.Width = 30
                    repositoryPicture.ContextButtons.Add(CButton)

                    propgrid.RepositoryItems.Add(repositoryPicture)

                    Item1.Properties.RowEdit = repositoryPicture
                    Item1.Expanded = False
                    Item1.Height = 180

                    AddHandler repositoryPicture.ContextButtonClick, AddressOf pic_ContextButtonClick

            End Select

        Next
        'Bring website qrcode to top
        Item1 = propgrid.Rows.Item("categoryMisc").ChildRows("rowwebsiteQRcode")
        ' Each MoveRow places its row right after picture, so a later move pushes earlier ones
        ' down. Moving website, QR, MFG QR and then barcode leaves the order barcode, MFG QR, QR,
        ' website. These moves run after the loop, because the loop still walks categoryMisc's
        ' child rows while the rows are being styled.
        propgrid.MoveRow(Item1, picture, False)
        'Bring qrcode to top
        Item1 = propgrid.Rows.Item("categoryMisc").ChildRows("rowpicQRcode")
        propgrid.MoveRow(Item1, picture, False)
        'Bring MFG qrcode to top
        Item1 = propgrid.Rows.Item("categoryMisc").ChildRows("rowpicMFGQRcode")
        propgrid.MoveRow(Item1, picture, False)
        'Bring barcode to top
        Item1 = propgrid.Rows.Item("categoryMisc").ChildRows("rowpicBarcode")
        propgrid.MoveRow(Item1, picture, False)
        ' Widens the header column so the multi-line captions set above have room.
        propgrid.RowHeaderWidth = 100
        propgrid.ResumeLayout()
    End Sub

    ''' <summary>
    ''' Each branch runs the same steps for its own bitmap. It offers a save dialog named after
    ''' mfgcode plus a suffix and writes the bitmap as JPEG only if the user confirms. Any
    ''' exception, including one from a bitmap property left Nothing, is caught and shown as a
    ''' message box instead of escaping the event.
    ''' </summary>
    Private Sub pic_ContextButtonClick(ByVal sender As Object, ByVal e As ContextItemClickEventArgs)
        Select Case e.Item.Name
            Case "cbtnSaveBarcode"
                Dim dlg As New SaveFileDialog

                Try
                    Dim input As String = ""

                    dlg.InitialDirectory = "c:\"
                    ' The & operator treats a Nothing mfgcode as an empty string, so the suggested
                    ' name is then just "Barcode".
                    dlg.FileName = mfgcode & "Barcode"
                    dlg.Filter = "jpg files (*.jpg)|*.jpg"
                    dlg.FilterIndex = 2
                    ' RestoreDirectory puts the process's current directory back after the dialog
                    ' closes, so a folder the user browses to does not change later relative
                    ' paths.
                    dlg.RestoreDirectory = True

                    If dlg.ShowDialog() = DialogResult.OK Then
                        input = dlg.FileName
                        ' The path comes from the dialog as typed or chosen, and the bitmap is
                        ' encoded as JPEG whatever extension that path carries.
                        picBarcode.Save(input, ImageFormat.Jpeg)
                        MsgBox("Barcode saved")
                    End If

                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            Case "cbtnSaveQRcode"
                Dim dlg As New SaveFileDialog

                Try
                    Dim input As String = ""

                    dlg.InitialDirectory = "c:\"
                    dlg.FileName = mfgcode & "QR"
                    dlg.Filter = "jpg files (*.jpg)|*.jpg"
                    dlg.FilterIndex = 2
                    dlg.RestoreDirectory = True

                    If dlg.ShowDialog() = DialogResult.OK Then
                        input = dlg.FileName
                        picQRcode.Save(input, ImageFormat.Jpeg)
                        MsgBox("QRCode saved")
                    End If

                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            Case "cbtnSaveMFGQRcode"
                Dim dlg As New SaveFileDialog

                Try
                    Dim input As String = ""

                    dlg.InitialDirectory = "c:\"
                    ' Uses the same "QR" suffix as the cbtnSaveQRcode branch, so both suggest the
                    ' same default file name for a given mfgcode.
                    dlg.FileName = mfgcode & "QR"
                    dlg.Filter = "jpg files (*.jpg)|*.jpg"
                    dlg.FilterIndex = 2
                    dlg.RestoreDirectory = True

                    If dlg.ShowDialog() = DialogResult.OK Then
                        input = dlg.FileName
                        picMFGQRcode.Save(input, ImageFormat.Jpeg)
                        MsgBox("QRCode saved")
                    End If

                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            Case "cbtnSaveWebsiteQRcode"
                Dim dlg As New SaveFileDialog

                Try
                    Dim input As String = ""

                    dlg.InitialDirectory = "c:\"
                    dlg.FileName = mfgcode & "WebsiteQR"
                    dlg.Filter = "jpg files (*.jpg)|*.jpg"
                    dlg.FilterIndex = 2
                    dlg.RestoreDirectory = True

                    If dlg.ShowDialog() = DialogResult.OK Then
                        input = dlg.FileName
                        websiteQRcode.Save(input, ImageFormat.Jpeg)
                        MsgBox("Website QRCode saved")
                    End If

                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
        End Select

    End Sub

End Class
