' Stands in for DevExpress.Utils.ImageCollection: a list of images with key names (filled from a form's resources).
Imports System.ComponentModel
Imports System.Drawing

Namespace DevExpress.Utils

    ''' <summary>The serialised images of an ImageCollection as a form's resources give them.</summary>
    <Serializable()>
    Public Class ImageCollectionStreamer
        Public ReadOnly Property Images As New List(Of Image)
    End Class

    Public Class ImageCollectionImages
        Inherits System.Collections.ObjectModel.Collection(Of Image)

        Private ReadOnly m_keys As New Dictionary(Of Integer, String)

        ''' <summary>Names the image at an index (the name is kept even while the image is not loaded).</summary>
        Public Sub SetKeyName(ByVal index As Integer, ByVal name As String)
            m_keys(index) = name
        End Sub

        Default Public Overloads ReadOnly Property Item(ByVal name As String) As Image
            Get
                For Each kv As KeyValuePair(Of Integer, String) In m_keys
                    If kv.Value = name AndAlso kv.Key < Count Then Return MyBase.Item(kv.Key)
                Next
                Return Nothing
            End Get
        End Property
    End Class

    Public Class ImageCollection
        Inherits Component
        Implements ISupportInitialize

        Public ReadOnly Property Images As New ImageCollectionImages()
        Public Property ImageSize As Size = New Size(16, 16)

        Public Sub New()
        End Sub

        Public Sub New(ByVal container As IContainer)
            Me.New()
            If container IsNot Nothing Then container.Add(Me)
        End Sub

        Public Property ImageStream As ImageCollectionStreamer
            Get
                Dim s As New ImageCollectionStreamer()
                s.Images.AddRange(Images)
                Return s
            End Get
            Set(ByVal value As ImageCollectionStreamer)
                Images.Clear()
                If value Is Nothing Then Return
                For Each img As Image In value.Images
                    Images.Add(img)
                Next
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
