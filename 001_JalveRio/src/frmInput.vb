''' <summary>
''' Numeric entry dialog. On load it clears the box and inputText, then lays out XwKey1 as a keypad
''' of 1–9, clear, 0 and &lt;, three per row, with TextBox1 as its focus control. Submit copies the
''' typed text into inputText before closing, and Cancel leaves it empty, so callers read inputText
''' after the dialog closes.
''' </summary>
Public Class frmInput

    Public inputText As String = ""

    Private Sub frmInfoBox_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost

        Me.Text = Me.Text & setVersionName(Me.Text)

        Me.TextBox1.Text = ""
        inputText = ""

        XwKey1.btn_per_row = 3
        XwKey1.setKey = "1;2;3;4;5;6;7;8;9;clear;0;<"
        XwKey1.Height = 181
        XwKey1.Width = 217
        XwKey1.button_height = 40
        XwKey1.button_width = 65
        XwKey1.buttonFontSize = 12
        XwKey1.Location = New Point(145, 130)
        XwKey1.focusCtrl = TextBox1

    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        inputText = ""
        Me.Close()
    End Sub

    Private Sub btnSubmit_Click(sender As Object, e As EventArgs) Handles btnSubmit.Click
        inputText = Me.TextBox1.Text
        Me.Close()
    End Sub
End Class
