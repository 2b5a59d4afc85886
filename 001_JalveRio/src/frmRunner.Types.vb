Partial Public Class frmRunner

    ''' <summary>
    ''' The sync steps read from syncdb (aoa); aob runs them on the sync thread, for the runner form
    ''' that was open when this object was made on the form's thread.
    ''' </summary>
    Friend Class dq
        Public aoa As DataTable
        Private runner As frmRunner = If(Application.OpenForms.OfType(Of frmRunner)().FirstOrDefault(), frmRunner)

        Public Sub aob()
            runner.syncTaskContact(aoa)
        End Sub
    End Class

End Class
