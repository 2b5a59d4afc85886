Imports Xunit
Imports xwKeyBoard

''' <summary>
''' The on-screen keyboard's jobs, through xwKey itself on a shown form: a key types into the
''' field, "=" puts the result of the typed sum into the focused field, a money key adds its amount.
''' </summary>
Public Class xwKeyTests

    Private Function press(ByVal kb As xwKey, ByVal keyName As String) As Button
        Dim btn As Button = CType(kb.Controls("BtnKey_" & keyName), Button)
        btn.PerformClick()
        ' The keys the keyboard sends to the field arrive through the message loop.
        For i As Integer = 1 To 5
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Next
        Return btn
    End Function

    Private Function showKeyboard(ByVal target As TextBox, ByVal keys As xwKey.keyBrdType) As Form
        Dim frm As New Form
        Dim kb As New xwKey
        frm.Controls.Add(target)
        frm.Controls.Add(kb)
        kb.Top = 30
        frm.Show()
        kb.selectKeyboard = keys
        Application.DoEvents()
        Return frm
    End Function

    <Fact>
    Public Sub keyWithoutFieldTypesIntoCalcBox()
        Dim frm As Form = showKeyboard(New TextBox, xwKey.keyBrdType.num_pad)
        Dim kb As xwKey = frm.Controls.OfType(Of xwKey).First
        press(kb, "7")
        Assert.Equal("7", kb.Controls("calcBox").Text)
        frm.Close()
    End Sub

    <Fact>
    Public Sub equalPutsResultInFocusedField()
        Dim txt As New TextBox With {.Text = "12x3+4"}
        Dim frm As Form = showKeyboard(txt, xwKey.keyBrdType.num_pad)
        Dim kb As xwKey = frm.Controls.OfType(Of xwKey).First
        kb.focusCtrl = txt
        press(kb, "=")
        Assert.Equal("40", txt.Text)
        txt.Text = "7/2"
        press(kb, "=")
        Assert.Equal((3.5).ToString, txt.Text)
        frm.Close()
    End Sub

    <Fact>
    Public Sub moneyKeyAddsItsAmount()
        Dim txt As New TextBox With {.Text = "12.5"}
        Dim frm As Form = showKeyboard(txt, xwKey.keyBrdType.num_pad)
        Dim kb As xwKey = frm.Controls.OfType(Of xwKey).First
        kb.focusCtrl = txt
        txt.Select(txt.TextLength, 0)
        press(kb, "$20")
        Assert.Equal("32.5", txt.Text)
        frm.Close()
    End Sub

End Class
