' Stand-in for the sample-code HTML_Editor.HTMLEditor control (a WebBrowser in edit mode; Mono's
' WebBrowser has no engine). Only the members the code calls: the HTML is edited as text, and
' WebBrowser1.Document.Body.InnerHtml reads and writes the part between <body> and </body>.
Imports System.Text.RegularExpressions

Namespace HTML_Editor

    Public Class HTMLEditor
        Inherits UserControl

        Private ReadOnly box As New TextBox()

        ''' <summary>The document's body, reached as WebBrowser1.Document.Body like the real control's browser.</summary>
        Public ReadOnly Property WebBrowser1 As EditorBrowser

        Public Sub New()
            box.Multiline = True
            box.AcceptsReturn = True
            box.AcceptsTab = True
            box.ScrollBars = ScrollBars.Both
            box.Dock = DockStyle.Fill
            Controls.Add(box)
            WebBrowser1 = New EditorBrowser(Me)
        End Sub

        ''' <summary>The whole HTML text.</summary>
        <System.ComponentModel.Browsable(True)>
        Public Property HTMLText As String
            Get
                Return box.Text
            End Get
            Set(value As String)
                box.Text = If(value, "")
            End Set
        End Property

        Public Class EditorBrowser
            Public ReadOnly Property Document As EditorDocument

            Friend Sub New(ByVal owner As HTMLEditor)
                Document = New EditorDocument(owner)
            End Sub
        End Class

        Public Class EditorDocument
            Public ReadOnly Property Body As EditorBody

            Friend Sub New(ByVal owner As HTMLEditor)
                Body = New EditorBody(owner)
            End Sub
        End Class

        Public Class EditorBody
            Private ReadOnly owner As HTMLEditor
            Private Shared ReadOnly BodyPattern As New Regex("(<body[^>]*>)(.*)(</body>)", RegexOptions.IgnoreCase Or RegexOptions.Singleline)

            Friend Sub New(ByVal owner As HTMLEditor)
                Me.owner = owner
            End Sub

            ''' <summary>The HTML inside the body element (the whole text when it has none).</summary>
            Public Property InnerHtml As String
                Get
                    Dim m As Match = BodyPattern.Match(owner.HTMLText)
                    Return If(m.Success, m.Groups(2).Value, owner.HTMLText)
                End Get
                Set(value As String)
                    Dim m As Match = BodyPattern.Match(owner.HTMLText)
                    If m.Success Then
                        owner.HTMLText = owner.HTMLText.Substring(0, m.Groups(2).Index) & value & owner.HTMLText.Substring(m.Groups(3).Index)
                    Else
                        owner.HTMLText = value
                    End If
                End Set
            End Property
        End Class
    End Class

End Namespace
