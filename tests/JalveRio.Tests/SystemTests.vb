Imports Xunit
Imports System.Reflection
Imports JalveRio

''' <summary>
''' The start's system screens behind the login: the menus a user's permission group grants, and the settings form's Save,
''' which writes the settings and then syncs with the web service (its uploads, then the company's data downloaded again).
''' </summary>
<Collection("program")>
Public Class SystemTests

    Public Sub New(ByVal start As StartFixture)
    End Sub

    ''' <summary>The message frmTopMsgBox shows last, and that box closed.</summary>
    Private Shared Function lastMessage() As String
        Dim box As frmTopMsgBox = Application.OpenForms.OfType(Of frmTopMsgBox)().LastOrDefault(Function(f) f.Visible)
        If box Is Nothing Then Return ""
        box.Close()
        Return box.Label1.Text
    End Function

    Private Shared Sub save(ByVal setting As frmSetting3x)
        GetType(frmSetting3x).GetMethod("tsBtnSaveSetting_Click", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(setting, New Object() {Nothing, EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub adminGroupReachesTheInventoryButtonsItGrants()
        Assert.True(TryStart.Login(New frmLogin4x(), "cashier", "secret"))
        Dim pos As frmPOS25x = CType(TryStart.DefaultForm("frmPOS25x"), frmPOS25x)
        pos.btnPermCheck()
        Assert.True(LoginTests.member(pos, "btnInventory").Enabled)
        Assert.True(LoginTests.member(pos, "btnEditItem").Enabled)
    End Sub

    <Fact>
    Public Sub settingsSaveSyncsAndKeepsTheCompanysData()
        Assert.True(TryStart.Login(New frmLogin4x(), "cashier", "secret"))
        Dim admins As Integer = CInt(LoginTests.scalar("select count(*) from admin"))
        Dim grants As Integer = CInt(LoginTests.scalar("select count(*) from grouppermission_function where function_allow = '1'"))
        Dim locations As Integer = CInt(LoginTests.scalar("select count(*) from inventorylocation"))
        Dim setting As frmSetting3x = CType(TryStart.DefaultForm("frmSetting3x"), frmSetting3x)
        setting.Show()
        Try
            ' A harmless mistake first: a receipt number that is not a number is refused before anything is sent.
            Dim receiptNo As String = setting.txtReceiptNo.Text
            setting.txtReceiptNo.Text = "abc"
            save(setting)
            Assert.Equal("Next Receipt No must be numeric.", lastMessage())
            setting.txtReceiptNo.Text = receiptNo
            save(setting)
            Assert.Equal("New setting has been downloaded, please restart this application.", lastMessage())
        Finally
            setting.Close()
        End Try
        ' What the sync downloaded again is what the company had: its admins, their group's grants, its locations.
        Assert.Equal(admins, CInt(LoginTests.scalar("select count(*) from admin")))
        Assert.Equal(grants, CInt(LoginTests.scalar("select count(*) from grouppermission_function where function_allow = '1'")))
        Assert.Equal(locations, CInt(LoginTests.scalar("select count(*) from inventorylocation")))
        Assert.True(TryStart.Login(New frmLogin4x(), "cashier", "secret"))
    End Sub
End Class
