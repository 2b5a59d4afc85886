Partial Public Class frmRunner

    ''' <summary>
    ''' The sync steps read from syncdb (aoa); aob runs them on the sync thread.
    ''' </summary>
    Friend Class dq
        Public aoa As DataTable

        Public Sub aob()
            frmRunner.syncTaskContact(aoa)
        End Sub
    End Class

End Class
