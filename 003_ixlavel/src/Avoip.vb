''' <summary>
''' Fills the public fields with account, SIP host and dial-prefix settings taken from a settings
''' file. ReadFile gets the whole text from the dessetting helper, splits it into entries, and sets
''' the field matching each entry's key. Fields not found in the file keep their current values.
''' </summary>
Public Class Avoip
    Public avoip_displayname As String = ""
    Public avoip_username As String = ""
    Public avoip_password As String = ""
    Public avoip_hostip As String = ""
    Public avoip_sipport As Integer = 0

    Public avoip_playringback As Boolean = False
    Public avoip_deleteprefix As Integer = 0
    Public avoip_addprefix As String = ""
    Public avoip_samenetwork As Boolean = False

    Private dessetting As New WelsalixTripleDes

    Public Sub ReadFile(ByVal generalAvoip As String)
        Dim split_byline As String()
        Dim split_configline As String()
        Dim filestring As String = ""
        Dim cfg_fullconfig As String = ""
        cfg_fullconfig = dessetting.ReadFile(generalAvoip, filestring)

        ' Entries are separated by the marker ":-S", not by line breaks.
        split_byline = Split(cfg_fullconfig, ":-S")

        For Each line As String In split_byline
            ' The limit of 2 keeps later "=" signs in the value, so "avoip_password=a=b" yields
            ' "a=b".
            split_configline = Split(line, "=", 2)

            ' Keys that match no case, including empty entries, change nothing.
            Select Case split_configline(0).ToString.Trim
                Case "avoip_displayname"
                    avoip_displayname = split_configline(1).ToString.Trim
                Case "avoip_username"
                    avoip_username = split_configline(1).ToString.Trim
                Case "avoip_password"
                    avoip_password = split_configline(1).ToString.Trim
                Case "avoip_hostip"
                    avoip_hostip = split_configline(1).ToString.Trim
                Case "avoip_sipport"
                    ' Val stops at the first non-numeric character, so "5060x" gives 5060 and
                    ' plain text gives 0.
                    avoip_sipport = CInt(Val(split_configline(1).ToString.Trim))
                Case "avoip_playringback"
                    ' CBool accepts "True" or "False" in any case, or numeric text, where nonzero
                    ' means True. Other text throws.
                    avoip_playringback = CBool(split_configline(1).ToString.Trim)
                Case "avoip_deleteprefix"
                    avoip_deleteprefix = CInt(Val(split_configline(1).ToString.Trim))
                Case "avoip_addprefix"
                    avoip_addprefix = split_configline(1).ToString.Trim
                Case "avoip_samenetwork"
                    avoip_samenetwork = CBool(split_configline(1).ToString.Trim)
            End Select
        Next


    End Sub

End Class
