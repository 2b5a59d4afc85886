''' <summary>
''' The older name of WelsalixOnline, kept for the callers that still use it (its nested types,
''' such as BmoOnline.clsTopMostMessageBox, are WelsalixOnline's).
''' </summary>
Public Class BmoOnline
    Inherits WelsalixOnline

    Sub New(ByVal currentAdminID_str As String, ByVal companyid_str As String, ByVal varAPIKey As String, _
                    ByVal branchid_str As String, ByVal varCurrency_str As String, ByVal sqlceloc_str As String, _
                    ByVal sqlServerloc_str As String, ByVal adminLoc As String, ByRef tLabel As String, _
                    ByVal generalImgPath_str As String, ByVal varWELSALIXLink_ As String, ByVal varTerminalNo_ As Integer)
        MyBase.New(currentAdminID_str, companyid_str, varAPIKey, branchid_str, varCurrency_str, sqlceloc_str, _
                   sqlServerloc_str, adminLoc, tLabel, generalImgPath_str, varWELSALIXLink_, varTerminalNo_)
    End Sub
End Class
