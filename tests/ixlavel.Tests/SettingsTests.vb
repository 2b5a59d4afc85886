Imports Xunit
Imports ixlavel

''' <summary>
''' The general settings as clsAdmin3x keeps them: saved encrypted by saveSetting_Adhoc, read back
''' through WelsalixTripleDes and loaded again by a new clsAdmin3x, as the program does at start.
''' </summary>
Public Class SettingsTests
    Private ReadOnly dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "ixsett_" & Guid.NewGuid.ToString("N"))

    Private Function newAdmin() As clsAdmin3x
        IO.Directory.CreateDirectory(dir)
        Return New clsAdmin3x(IO.Path.Combine(dir, "bex.inf"), dir, IO.Path.Combine(dir, "sett.inf"), IO.Path.Combine(dir, "sync.inf"), "1")
    End Function

    <Fact>
    Public Sub savedSettingsAreEncryptedAndLoadAgain()
        Dim adm As clsAdmin3x = newAdmin()
        adm.setCompanyID("12")
        adm.varAPIKey = "KEY-123"
        adm.varReceiptFooter = "Thank you, come again"
        adm.varReceiptCopy = 2
        adm.varDualScreenRedeem = True
        adm.varWELSALIXLink = "http://localhost:8080/"
        adm.varLogoutTimer = clsAdmin3x.logout.min15
        adm.saveSetting_Adhoc("Data Source=127.0.0.1", "")

        Dim file As String = IO.Path.Combine(dir, "sett.inf")
        Dim raw As String = Text.Encoding.UTF8.GetString(IO.File.ReadAllBytes(file))
        Assert.DoesNotContain("KEY-123", raw)
        Dim plain As String = New WelsalixTripleDes().ReadFile(file, "")
        Assert.Contains(":-Sapikey=KEY-123", plain)
        Assert.StartsWith("company id=12:-S", plain)

        Dim loaded As clsAdmin3x = newAdmin()
        Assert.Equal("KEY-123", loaded.varAPIKey)
        Assert.Equal("Thank you, come again", loaded.varReceiptFooter)
        Assert.Equal(2, CInt(loaded.varReceiptCopy))
        Assert.True(loaded.varDualScreenRedeem)
        Assert.Equal("12", CStr(loaded.getCompanyID()))
        ' The web service address survives a save, and the idle logout count follows the saved choice.
        Assert.Equal("http://localhost:8080/", loaded.varWELSALIXLink)
        Assert.Equal(900, loaded.logoutTimer)
    End Sub

    <Fact>
    Public Sub saveWithoutApiKeyLeavesTheFileAsItWas()
        Dim adm As clsAdmin3x = newAdmin()
        adm.varAPIKey = "KEY-1"
        adm.saveSetting_Adhoc("", "")
        adm.varAPIKey = ""
        adm.varReceiptFooter = "changed"
        adm.saveSetting_Adhoc("", "", "", True)
        Dim loaded As clsAdmin3x = newAdmin()
        Assert.Equal("KEY-1", loaded.varAPIKey)
        Assert.NotEqual("changed", loaded.varReceiptFooter)
    End Sub

    <Fact>
    Public Sub fileOfAnotherKeyReadsAsEmptyWithTheReason()
        IO.Directory.CreateDirectory(dir)
        Dim file As String = IO.Path.Combine(dir, "other.inf")
        Dim other As New WelsalixTripleDes("abcdefghijklmnopqrstuvwx", "12345678", Security.Cryptography.CipherMode.CBC, Security.Cryptography.PaddingMode.PKCS7)
        other.SaveToFile(other.Encrypt("apikey=SECRET"), file)
        Dim errInfo As String = ""
        Assert.Equal("", New WelsalixTripleDes().ReadFile(file, errInfo))
        Assert.NotEqual("", errInfo)
    End Sub
End Class
