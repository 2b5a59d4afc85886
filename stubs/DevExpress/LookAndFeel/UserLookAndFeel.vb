' Stands in for DevExpress.LookAndFeel.UserLookAndFeel: the application look-and-feel that is passed on to print previews.
Namespace DevExpress.LookAndFeel

    Public Class UserLookAndFeel
        Private Shared ReadOnly s_default As New UserLookAndFeel()

        Public Shared ReadOnly Property [Default] As UserLookAndFeel
            Get
                Return s_default
            End Get
        End Property
    End Class

End Namespace
