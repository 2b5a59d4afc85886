Namespace My

    ''' <summary>
    ''' The splash screen MyApplication shows while the program starts. It sits in namespace My
    ''' (JalveRio.My.JalveRio): a class JalveRio directly in the root namespace JalveRio would hide
    ''' that namespace from the many "JalveRio.x" type names in the other files.
    ''' </summary>
    Public Class JalveRio

        Private Sub JalveRio_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
            lblTitle.Text = My.Application.Info.Title
            lblVersion.Text = "Version " & My.Application.Info.Version.ToString
        End Sub

    End Class

End Namespace
