''' <summary>
''' The program's own message box. It stays on top, shows Label1 (or RichTextBox1 for long text),
''' up to three buttons and a check box, and can close itself when Timer_autooff fires.
''' clicked holds the button pressed: 1, 2 or 3 (0 when the timer or the close box ended it).
''' </summary>
Public Class frmTopMsgBox

    Public clicked As Integer = 0

    ''' <summary>
    ''' msg goes to Label1; each button gets its text and visibility; interval and autoOff set the
    ''' timer that closes the box; isDialog shows the box modal (ShowDialog), otherwise with Show.
    ''' </summary>
    Public Sub showMsg(ByVal msg As String, Optional ByVal msgVisible As Boolean = True,
                       Optional ByVal btn1Text As String = "Ok", Optional ByVal btn1Visible As Boolean = True,
                       Optional ByVal btn2Text As String = "", Optional ByVal btn2Visible As Boolean = False,
                       Optional ByVal btn3Text As String = "", Optional ByVal btn3Visible As Boolean = False,
                       Optional ByVal interval As Integer = 1500, Optional ByVal autoOff As Boolean = False,
                       Optional ByVal isDialog As Boolean = True)
        clicked = 0
        Label1.Text = msg
        Label1.Visible = msgVisible
        RichTextBox1.Visible = False
        chkBox1.Visible = False
        Button1.Text = btn1Text
        Button1.Visible = btn1Visible
        Button2.Text = btn2Text
        Button2.Visible = btn2Visible
        Button3.Text = btn3Text
        Button3.Visible = btn3Visible
        If interval > 0 Then
            Timer_autooff.Interval = interval
        End If
        Timer_autooff.Enabled = autoOff

        If isDialog Then
            ShowDialog()
        Else
            Show()
        End If
    End Sub

    ''' <summary>
    ''' A message without buttons that closes itself after interval milliseconds.
    ''' </summary>
    Public Sub showMsg(ByVal msg As String, ByVal interval As Integer)
        showMsg(msg, True, "", False, "", False, "", False, interval, True, True)
    End Sub

    Public Sub showMsg(ByVal msg As String)
        showMsg(msg, Timer_autooff.Interval)
    End Sub

    ''' <summary>
    ''' A message that stays until Ok is pressed.
    ''' </summary>
    Public Sub showOKMsg(ByVal msg As String)
        showMsg(msg, True, "Ok", True, "", False, "", False, 0, False, True)
    End Sub

    Private Sub frmTopMsgBox_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' RichTextBox1 takes the text area when it is used; the shown buttons are centred.
            If RichTextBox1.Visible Then
                Label1.Visible = False
                Me.ClientSize = New Size(620, 380)
                RichTextBox1.Size = New Size(596, 278)
            End If
            Dim nextY As Integer = If(RichTextBox1.Visible, RichTextBox1.Bottom, Label1.Bottom) + 6
            If chkBox1.Visible Then
                chkBox1.Location = New Point(12, nextY)
                nextY = chkBox1.Bottom + 6
            End If

            Dim buttons As New List(Of Button)
            For Each btn As Button In New Button() {Button1, Button2, Button3}
                If btn.Visible Then buttons.Add(btn)
            Next
            Dim gap As Integer = 12
            Dim totalWidth As Integer = buttons.Count * Button1.Width + Math.Max(0, buttons.Count - 1) * gap
            Dim x As Integer = (Me.ClientSize.Width - totalWidth) \ 2
            For Each btn As Button In buttons
                btn.Location = New Point(x, nextY)
                x += btn.Width + gap
            Next
            If buttons.Count > 0 Then
                nextY += Button1.Height + 12
            End If
            Me.ClientSize = New Size(Me.ClientSize.Width, Math.Max(nextY, Label1.Bottom + 12))
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub frmTopMsgBox_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        If Button1.Visible Then
            Button1.Focus()
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        clicked = 1
        closeBox()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        clicked = 2
        closeBox()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        clicked = 3
        closeBox()
    End Sub

    Private Sub Timer_autooff_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer_autooff.Tick
        closeBox()
    End Sub

    Private Sub frmTopMsgBox_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        ' Escape closes the box without a button, like the close box.
        If e.KeyCode = Keys.Escape Then
            closeBox()
        End If
    End Sub

    Private Sub closeBox()
        Timer_autooff.Enabled = False
        Me.Close()
    End Sub

End Class
