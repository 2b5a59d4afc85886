' Stands in for DevExpress.XtraWaitForm.WaitForm: a plain "please wait" form with a caption and a description line.
Imports System.Drawing
Imports System.Windows.Forms

Namespace DevExpress.XtraWaitForm

    Public Class WaitForm
        Inherits Form

        Private ReadOnly lblCaption As New Label()
        Private ReadOnly lblDescription As New Label()

        Public Sub New()
            FormBorderStyle = FormBorderStyle.FixedSingle
            ControlBox = False
            ShowInTaskbar = False
            StartPosition = FormStartPosition.CenterScreen
            ClientSize = New Size(300, 70)
            lblCaption.SetBounds(12, 10, 276, 22)
            lblCaption.Font = New Font(Font, FontStyle.Bold)
            lblCaption.Text = "Please Wait"
            lblDescription.SetBounds(12, 36, 276, 22)
            lblDescription.Text = "Loading ..."
            Controls.Add(lblCaption)
            Controls.Add(lblDescription)
        End Sub

        Public Overridable Sub SetCaption(ByVal caption As String)
            lblCaption.Text = caption
        End Sub

        Public Overridable Sub SetDescription(ByVal description As String)
            lblDescription.Text = description
        End Sub

        Public Overridable Sub ProcessCommand(ByVal cmd As [Enum], ByVal arg As Object)
        End Sub
    End Class

End Namespace
