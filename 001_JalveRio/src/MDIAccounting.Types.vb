Partial Public Class MDIAccounting

    ''' <summary>
    ''' One button of the opened-windows bar (cfs); cft brings its window to the front. A new one
    ''' starts from the previous button.
    ''' </summary>
    Friend Class fy
        Public cfs As Button

        Public Sub New(ByVal previous As fy)
            If previous IsNot Nothing Then cfs = previous.cfs
        End Sub

        ''' <summary>
        ''' The window whose Tag matches the button's Tag is restored and activated.
        ''' </summary>
        Public Sub cft(ByVal sender As Object, ByVal e As EventArgs)
            Dim btn As Button = CType(sender, Button)
            For Each frm As Form In Application.OpenForms
                If frm.Tag IsNot Nothing AndAlso frm.Tag.ToString = btn.Tag.ToString Then
                    If frm.WindowState = FormWindowState.Minimized Then frm.WindowState = FormWindowState.Normal
                    frm.Activate()
                    Exit For
                End If
            Next
        End Sub
    End Class

End Class
