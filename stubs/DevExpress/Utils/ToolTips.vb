' Stands in for DevExpress.Utils tool tips: SuperToolTip text blocks and a ToolTipController shown through a WinForms ToolTip.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Namespace DevExpress.Utils

    Public Enum ToolTipType
        [Default] = 0
        Standard = 1
        SuperTip = 2
        Flyout = 3
    End Enum

    Public Class ToolTipItem
        Public Property Text As String = ""
        Public Property Font As Font
    End Class

    Public Class ToolTipTitleItem
        Inherits ToolTipItem
    End Class

    Public Class ToolTipSeparatorItem
        Inherits ToolTipItem
    End Class

    Public Class ToolTipItemCollection
        Inherits System.Collections.ObjectModel.Collection(Of ToolTipItem)
    End Class

    ''' <summary>Title, contents and footer of a SuperToolTip, filled by the code before Setup.</summary>
    Public Class SuperToolTipSetupArgs
        Public ReadOnly Property Title As New ToolTipTitleItem()
        Public ReadOnly Property Contents As New ToolTipItem()
        Public ReadOnly Property Footer As New ToolTipTitleItem()
        Public Property ShowFooterSeparator As Boolean
    End Class

    ''' <summary>A tool tip made of text items.</summary>
    Public Class SuperToolTip
        Public ReadOnly Property Items As New ToolTipItemCollection()

        Public Sub Setup(ByVal args As SuperToolTipSetupArgs)
            Items.Clear()
            If args Is Nothing Then Return
            If args.Title.Text <> "" Then Items.Add(args.Title)
            If args.Contents.Text <> "" Then Items.Add(args.Contents)
            If args.Footer.Text <> "" Then
                If args.ShowFooterSeparator Then Items.Add(New ToolTipSeparatorItem())
                Items.Add(args.Footer)
            End If
        End Sub

        ''' <summary>The items as plain text, one per line (a separator is a dashed line).</summary>
        Public Function GetText() As String
            Dim lines As New List(Of String)
            For Each it As ToolTipItem In Items
                If TypeOf it Is ToolTipSeparatorItem Then
                    lines.Add("----------")
                Else
                    lines.Add(it.Text)
                End If
            Next
            Return String.Join(Environment.NewLine, lines)
        End Function
    End Class

    Public Class ToolTipControllerShowEventArgs
        Inherits EventArgs

        Public Property SuperTip As SuperToolTip
        Public Property ToolTip As String = ""
        Public Property Title As String = ""
        Public Property SelectedObject As Object
        Public Property SelectedControl As Control
    End Class

    Public Delegate Sub ToolTipControllerBeforeShowEventHandler(ByVal sender As Object, ByVal e As ToolTipControllerShowEventArgs)

    ''' <summary>Shows tool tips for a control; BeforeShow lets the code build the tip for the hovered object.</summary>
    Public Class ToolTipController
        Inherits Component

        Private m_tip As ToolTip

        Public Property Rounded As Boolean
        Public Property KeepWhileHovered As Boolean
        Public Property ToolTipType As ToolTipType = ToolTipType.Default
        Public Property ActiveObject As Object

        Public Event BeforeShow As ToolTipControllerBeforeShowEventHandler

        Public Sub New()
        End Sub

        Public Sub New(ByVal container As IContainer)
            Me.New()
            If container IsNot Nothing Then container.Add(Me)
        End Sub

        ''' <summary>Shows the tip for an object under the mouse of a control: BeforeShow builds it, a WinForms ToolTip shows it.</summary>
        Public Sub ShowHint(ByVal activeObject As Object, ByVal control As Control, ByVal location As Point, ByVal text As String)
            Me.ActiveObject = activeObject
            Dim e As New ToolTipControllerShowEventArgs()
            e.SelectedObject = activeObject
            e.SelectedControl = control
            e.ToolTip = If(text, "")
            RaiseEvent BeforeShow(Me, e)
            Dim shown As String = If(e.SuperTip IsNot Nothing, e.SuperTip.GetText(), e.ToolTip)
            If control Is Nothing OrElse String.IsNullOrEmpty(shown) Then Return
            If m_tip Is Nothing Then m_tip = New ToolTip()
            m_tip.Show(shown, control, location.X + 12, location.Y + 12, 5000)
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing AndAlso m_tip IsNot Nothing Then m_tip.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class

End Namespace
