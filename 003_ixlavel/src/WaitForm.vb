Imports System.Windows.Forms

''' <summary>
''' The "please wait" box shown through SplashScreenManager.ShowForm(GetType(WaitForm)) while a
''' long job runs; the job sets its caption and description.
''' </summary>
Public Class WaitForm
    Inherits Form

    Private lblCaption As New Label
    Private lblDescription As New Label

    Public Sub New()
        Me.FormBorderStyle = FormBorderStyle.FixedSingle
        Me.ControlBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.TopMost = True
        Me.ClientSize = New Size(300, 70)
        lblCaption.SetBounds(12, 10, 276, 22)
        lblCaption.Font = New Font(Me.Font, FontStyle.Bold)
        lblCaption.Text = "Please Wait"
        lblDescription.SetBounds(12, 36, 276, 22)
        lblDescription.Text = "Loading ..."
        Me.Controls.Add(lblCaption)
        Me.Controls.Add(lblDescription)
    End Sub

    Public Sub SetCaption(ByVal caption As String)
        lblCaption.Text = caption
    End Sub

    Public Sub SetDescription(ByVal description As String)
        lblDescription.Text = description
    End Sub
End Class
