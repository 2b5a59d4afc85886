''' <summary>
''' Names used with Email for how a mailing is built.
''' </summary>
Public Class clsEmail
    Public Enum mailingGroup
        no_template
    End Enum
End Class
