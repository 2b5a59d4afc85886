' Stands in for DevExpress XtraTab (XtraTabControl, XtraTabPage): a WinForms TabControl and its pages.
Namespace DevExpress.XtraTab

    Public Class XtraTabControl
        Inherits TabControl
        Implements System.ComponentModel.ISupportInitialize

        Private _pendingPage As XtraTabPage

        Public Event SelectedPageChanged As TabPageChangedEventHandler

        ''' <summary>A page not yet added (the designer sets this before adding the pages) is selected once it is added.</summary>
        Public Property SelectedTabPage As XtraTabPage
            Get
                Return TryCast(SelectedTab, XtraTabPage)
            End Get
            Set(value As XtraTabPage)
                If value IsNot Nothing AndAlso Not TabPages.Contains(value) Then
                    _pendingPage = value
                Else
                    SelectedTab = value
                End If
            End Set
        End Property

        Protected Overrides Sub OnControlAdded(e As ControlEventArgs)
            MyBase.OnControlAdded(e)
            If e.Control Is _pendingPage Then
                _pendingPage = Nothing
                SelectedTab = CType(e.Control, TabPage)
            End If
        End Sub

        Protected Overrides Sub OnSelectedIndexChanged(e As EventArgs)
            MyBase.OnSelectedIndexChanged(e)
            RaiseEvent SelectedPageChanged(Me, New TabPageChangedEventArgs(SelectedTabPage))
        End Sub

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class XtraTabPage
        Inherits TabPage

        Private _image As Image
        ''' <summary>The page image is shown through the tab control's image list.</summary>
        Public Property Image As Image
            Get
                Return _image
            End Get
            Set(value As Image)
                _image = value
                Dim tc As TabControl = TryCast(Parent, TabControl)
                If value Is Nothing OrElse tc Is Nothing Then Return
                If tc.ImageList Is Nothing Then tc.ImageList = New ImageList()
                tc.ImageList.Images.Add(value)
                ImageIndex = tc.ImageList.Images.Count - 1
            End Set
        End Property

        Protected Overrides Sub OnParentChanged(e As EventArgs)
            MyBase.OnParentChanged(e)
            If _image IsNot Nothing Then Image = _image
        End Sub
    End Class

    Public Delegate Sub TabPageChangedEventHandler(sender As Object, e As TabPageChangedEventArgs)

    Public Class TabPageChangedEventArgs
        Inherits EventArgs
        Public ReadOnly Property Page As XtraTabPage
        Public Sub New(page As XtraTabPage)
            Me.Page = page
        End Sub
    End Class
End Namespace
