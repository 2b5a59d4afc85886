''' <summary>
''' The progress window clsLoading runs on its own thread. Its properties are set from the
''' working thread, so each hands the change on to the window's thread. running = False closes it.
''' </summary>
Public Class frmLoading

    Public Property loading() As String
        Get
            Return lblLoading.Text
        End Get
        Set(ByVal value As String)
            onUiThread(Sub() lblLoading.Text = value)
        End Set
    End Property

    Public Property ValueProgBetween1to100() As Integer
        Get
            Return ProgressBar1.Value
        End Get
        Set(ByVal value As Integer)
            onUiThread(Sub() ProgressBar1.Value = Math.Max(0, Math.Min(100, value)))
        End Set
    End Property

    Public Property running() As Boolean
        Get
            Return Not IsDisposed
        End Get
        Set(ByVal value As Boolean)
            If value = False Then
                onUiThread(Sub() Me.Close())
            End If
        End Set
    End Property

    Private Sub onUiThread(ByVal action As Action)
        If IsDisposed Then Exit Sub
        If InvokeRequired Then
            Invoke(action)
        Else
            action()
        End If
    End Sub

End Class
