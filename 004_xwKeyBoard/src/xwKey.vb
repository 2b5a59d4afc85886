''' <summary>
''' Draws an on-screen keyboard as a grid of flat buttons built from a semicolon-separated key
''' string, with an optional calculator text box above them. selectKeyboard or setKey fills keyList,
''' and Init clears the child controls, re-adds calcBox and lays the keys out through loadBtn, which
''' also picks each button's click handler from its text and Tag. Clicks edit focusCtrl, which falls
''' back to calcBox when no target is set and the box is visible; general keys reach an outside
''' control as SendKeys keystrokes, while "=" evaluates the text with MathParserNet. The size, font,
''' dollar sign and calc-box visibility setters call Init, so each change rebuilds every button;
''' margins, btn_per_row and autoBtnSize take effect only at the next rebuild.
''' </summary>
Public Class xwKey
    Public Enum keyBrdType
        num_pad = 0
        hybrid_light = 1
        ' The other names the forms use: numeric layouts show the number pad, text layouts the
        ' letters; None shows no keys.
        None = 2
        NUM = num_pad
        Numeric = num_pad
        Numerical = num_pad
        NUMPAD = num_pad
        numPadLeft = num_pad
        calc = num_pad
        MYR = num_pad
        xwNum4 = num_pad
        basic = num_pad
        abcType = hybrid_light
        Alphabet = hybrid_light
        alphaNum = hybrid_light
        ENG = hybrid_light
        QWERTY = hybrid_light
        qwertyPad = hybrid_light
        standardAlphaNumeric = hybrid_light
        TEXT = hybrid_light
        xwEng = hybrid_light
        normal = hybrid_light
        Flexible = hybrid_light
    End Enum
    ''' <summary>
    ''' keyString backs setKey, and keyList holds the parsed keys in layout order, one button per
    ''' entry; an empty entry still gets a button, but a hidden one.
    ''' </summary>
    Private keyString As String
    Dim keyList As New ArrayList
    Private dollarSigntext As String = "$"
    ''' <summary>
    ''' A single calcBox instance is kept for the control's lifetime, so Init re-adds the same box
    ''' and its text survives rebuilds unless selectKeyboard clears it.
    ''' </summary>
    Dim calcBox As New TextBox
    Dim left_margin As Integer = 10
    Dim btn_width As Integer = 65
    Dim btn_height As Integer = 40
    Dim btnFontSize As Integer = 12

    Dim showCalcBox As Boolean = True
    ''' <summary>
    ''' The default is num_pad, because that member is 0, and xwKey_Load relies on this.
    ''' </summary>
    Dim selected_keys As keyBrdType
    <System.ComponentModel.Category("Buttons"), _
   System.ComponentModel.Description("No desc")> _
    Public Property btn_left_margin() As Integer
        Get
            Return left_margin
        End Get
        Set(ByVal value As Integer)
            left_margin = value
        End Set
    End Property
    <System.ComponentModel.Category("Buttons"), _
   System.ComponentModel.Description("No desc")> _
    Public Property top_margin() As Integer = 50
    <System.ComponentModel.Category("Buttons"), _
   System.ComponentModel.Description("No desc")> _
    Public Property button_width() As Integer
        Get
            Return btn_width
        End Get
        Set(ByVal value As Integer)
            btn_width = value
            ' If autoBtnSize is on, Init recomputes btn_width from the control's width and
            ' overrides the value just set.
            Init()
        End Set
    End Property
    <System.ComponentModel.Category("Buttons"), _
  System.ComponentModel.Description("No desc")> _
    Public Property button_height() As Integer
        Get
            Return btn_height
        End Get
        Set(ByVal value As Integer)
            btn_height = value
            Init()
        End Set
    End Property
    <System.ComponentModel.Category("Buttons"), _
   System.ComponentModel.Description("No desc")> _
    Public Property btn_per_row() As Integer = 6
    <System.ComponentModel.Category("Buttons"), _
   System.ComponentModel.Description("No desc")> _
    Public Property buttonFontSize() As Integer
        Get
            Return btnFontSize
        End Get
        Set(ByVal value As Integer)
            btnFontSize = value
            Init()
        End Set
    End Property
    <System.ComponentModel.Category("CalcBox"), _
   System.ComponentModel.Description("No desc")> _
    Public Property focusCtrl() As Control 'textbox/field to focus to

    Public Property autoBtnSize As Boolean
    <System.ComponentModel.Description("No desc"), _
   System.ComponentModel.Category("CalcBox")> _
    Public Property calcBoxFontsize() As Integer = 12
    <System.ComponentModel.Category("CalcBox"), _
   System.ComponentModel.Description("No desc")> _
    Public Property showCalcTextBox() As Boolean
        Get
            Return showCalcBox
        End Get
        Set(ByVal value As Boolean)
            showCalcBox = value
            ' Visibility is kept in step with showCalcBox because the click handlers test
            ' calcBox.Visible, not the flag, before falling back to the box.
            calcBox.Visible = value
            Init()
        End Set
    End Property
    Public Property selectKeyboard() As keyBrdType


        Get
            Return selected_keys
        End Get
        Set(ByVal value As keyBrdType)
            calcBox.Text = ""
            selected_keys = value
            Dim strinput As String = ""
            ' Each preset is four rows joined by ";". num_pad gives 24 keys at 6 per row, and
            ' hybrid_light gives 40 keys at 10 per row. Any other value, such as None, leaves
            ' strinput empty.
            If value = keyBrdType.num_pad Then
                Dim numberkeyset1 As String = "7;8;9;x;<;clear"
                Dim numberkeyset2 As String = "4;5;6;-;$1;$5"
                Dim numberkeyset3 As String = "1;2;3;+;$10;$20"
                Dim numberkeyset4 As String = ".;0;/;=;$50;$100"
                btn_per_row = 6
                ' The fields are written directly, not through button_width, so that no extra
                ' rebuild runs before setKey.
                btn_width = 65
                ' Assigning setKey already parses the string and rebuilds the buttons; the lines
                ' below parse strinput again and call Init a second time.
                setKey = numberkeyset1 & ";" & numberkeyset2 & ";" & numberkeyset3 & ";" & numberkeyset4
                strinput = setKey
            ElseIf value = keyBrdType.hybrid_light Then
                Dim hybridkeyset1 As String = "1;2;3;4;5;6;7;8;9;0"
                Dim hybridkeyset2 As String = "Q;W;E;R;T;Y;U;I;O;P"
                Dim hybridkeyset3 As String = "A;S;D;F;G;H;J;K;L;<"
                Dim hybridkeyset4 As String = "Z;X;C;V;B;N;M;.; ;clear"
                btn_width = 40
                btn_per_row = 10
                setKey = hybridkeyset1 & ";" & hybridkeyset2 & ";" & hybridkeyset3 & ";" & hybridkeyset4
                strinput = setKey
            End If
            ' For None, splitting "" yields one empty string, so keyList ends with a single entry
            ' and Init builds one hidden button. setKey is left unchanged in that case.
            keyList.Clear()
            Dim strArr As String() = strinput.Split(";")
            For Each s As String In strArr
                keyList.Add(s)
            Next
            Init()

        End Set
    End Property
    <System.ComponentModel.Category("DollarButton"), _
    System.ComponentModel.Description("No desc")> _
   Public Property DollarSign() As String
        Get
            Return dollarSigntext
        End Get
        Set(ByVal value As String)
            dollarSigntext = value
            Init()
        End Set
    End Property
    Public Sub Init()
        Controls.Clear()
        Call addCalcText()
        If autoBtnSize = True Then
            ' The height is also divided by btn_per_row + 1, not by the number of rows. For a 330
            ' by 220 control with 10 keys per row, each button becomes 30 wide and 20 high.
            btn_width = Me.Width / (btn_per_row + 1)
            btn_height = Me.Height / (btn_per_row + 1)
        End If

        Call loadBtn(top_margin, left_margin, btn_per_row, btn_width, btn_height)
    End Sub
    Public Property setKey() As String
        Get
            Return keyString

        End Get
        Set(ByVal value As String)
            ' If value is Nothing, Split throws after keyList has been cleared, and the empty
            ' Catch leaves the old buttons on screen.
            Try
                keyString = value
                keyList.Clear()
                Dim strArr As String() = value.Split(";")
                For Each s As String In strArr
                    keyList.Add(s)
                Next
                Controls.Clear()
                Call addCalcText()
                If autoBtnSize = True Then
                    btn_width = Me.Width / (btn_per_row + 1)
                    btn_height = Me.Height / (btn_per_row + 1)
                End If
                Call loadBtn(top_margin, left_margin, btn_per_row, btn_width, btn_height)

            Catch ex As Exception

            End Try
        End Set
    End Property


    Private Sub xwKey_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Because num_pad is the default 0, a control that is still on num_pad when it loads is
        ' switched to the letter layout.
        If selected_keys = keyBrdType.num_pad Then
            selectKeyboard = keyBrdType.hybrid_light
        End If

    End Sub
    Private Sub addCalcText()


        If showCalcBox = False Then
            Exit Sub
        End If
        With calcBox
            .Name = "calcBox"
            .Left = 10
            ' This keeps a 10-pixel margin on each side. xwKey_SizeChanged repeats the rule on
            ' resize.
            .Width = (Me.Width - 20)
            .Top = 10
            .Font = New Font("Arial", calcBoxFontsize, FontStyle.Regular)
        End With
        Controls.Add(calcBox)
    End Sub

    ''' <summary>
    ''' Keys are placed left to right, and a new row starts after every btn_per_row keys. With 6 per
    ''' row, key k sits at x = btn_left + (k mod 6) * btn_width.
    ''' </summary>
    Private Function loadBtn(ByVal btn_top As Integer, ByVal btn_left As Integer, ByVal row As Integer, ByVal btnWidth As Integer, ByVal btnHeight As Integer) As Integer
        Dim bl As Integer = btn_left
        Dim bt As Integer = btn_top
        Dim bw As Integer = btnWidth
        Dim bh As Integer = btnHeight
        Dim br As Integer = btn_per_row
        Dim rcount As Integer = 1
        Dim count As Integer = 0
        For Each num As String In keyList
            Dim cjbtn As New Button
            With cjbtn
                .Size = New Size(bw, bh)
                .Location = New Point(bl, bt)
                .Font = New Font("Arial", btnFontSize, FontStyle.Regular)
                Dim tagval As Double = 0
                If num.StartsWith("$") Then
                    ' The label takes DollarSign in place of the leading "$", and the Tag is read
                    ' from that label after its first character. With the default "$", key "$10"
                    ' shows "$10" and has Tag 10.
                    num = dollarSigntext & num.Substring(1)
                    tagval = Val(num.Substring(1))
                    .TextAlign = ContentAlignment.MiddleRight
                    .Tag = tagval
                ElseIf num.StartsWith("clear") Then
                    num = "Clr"
                    .Tag = "clear"
                Else
                    ' Non-numeric keys such as letters, operators, "." and "<" get Tag 0, so they
                    ' count as numeric in the handler dispatch below.
                    If IsNumeric(num) Then
                        tagval = Val(num)
                    End If
                    .Tag = tagval
                End If
                .Name = "BtnKey_" & num
                .Text = num
                .FlatStyle = FlatStyle.Flat
                .FlatAppearance.BorderColor = Color.LightGray

                bl = bl + btn_width
                ' When a row fills, the next button moves down one btn_height and back to
                ' btn_left. rcount is reset to 0 and then raised to 1 at the end of the loop.
                If rcount = br Then
                    If count < keyList.Count Then
                        bt = bt + btnHeight
                        bl = btn_left
                        rcount = 0
                    End If

                End If

                ' Empty entries, such as those from a trailing ";" or from None, still take up a
                ' grid slot but stay hidden.
                If num = "" Then
                    .Visible = False
                Else
                    .Visible = True
                End If
            End With
            Controls.Add(cjbtn)
            ' Handlers are chosen by text first ("<" for backspace, ">" for Enter), then by Tag.
            ' The string Tag "clear" gets the clear handler. Numeric Tags are split by a leading
            ' DollarSign or "="; everything else goes to BtnGen_click.
            If cjbtn.Text = "<" Then
                AddHandler cjbtn.Click, AddressOf BtnBck_click
            ElseIf cjbtn.Text = ">" Then
                AddHandler cjbtn.Click, AddressOf BtnEnter_click
            ElseIf Not IsNumeric(cjbtn.Tag) Then
                If cjbtn.Tag = "clear" Then
                    AddHandler cjbtn.Click, AddressOf BtnClear_click
                End If
            Else
                If cjbtn.Text.StartsWith(DollarSign) Then
                    AddHandler cjbtn.Click, AddressOf BtnDollar_click
                ElseIf cjbtn.Text.StartsWith("=") Then
                    AddHandler cjbtn.Click, AddressOf BtnEqual_click

                Else
                    AddHandler cjbtn.Click, AddressOf BtnGen_click
                End If
            End If


            rcount = rcount + 1
            count = count + 1
        Next
        ' The wrap also runs after a full last row, so for 24 keys at 6 per row, top 50 and height
        ' 40, the rows sit at 50, 90, 130 and 170, and 210 is returned. Init ignores this value.
        Return bt
    End Function

    Private Sub BtnClear_click(sender As Object, e As EventArgs)
        ' With no target set, a visible calcBox becomes focusCtrl and stays the target for later
        ' clicks too.
        If focusCtrl Is Nothing And calcBox.Visible = False Then Exit Sub
        If focusCtrl Is Nothing And calcBox.Visible = True Then focusCtrl = calcBox
        focusCtrl.Text = ""
        focusCtrl.Focus()
        Try
            ' TryCast gives Nothing for a control that is not a TextBox; the resulting exception
            ' is caught, and the caret is then simply not moved.
            TryCast(focusCtrl, TextBox).SelectionStart = TryCast(focusCtrl, TextBox).Text.Length
        Catch ex As Exception

        End Try
        calcBox.Text = ""
    End Sub

    Private Sub BtnEqual_click(sender As Object, e As EventArgs)
        Dim p As New MathParserNet.Parser
        If focusCtrl Is Nothing And calcBox.Visible = False Then Exit Sub
        If focusCtrl Is Nothing And calcBox.Visible = True Then focusCtrl = calcBox
        Dim str As String = focusCtrl.Text

        ' The "x" key means multiplication, so it becomes "*" before parsing; for example, "12x3"
        ' is passed as "12*3".
        str = str.Replace("x", "*")
        Dim new_val As String = ""
        Try
            Dim val As MathParserNet.SimplificationReturnValue = p.Simplify(str)
            ' ReturnType 0 reads DoubleValue and 1 reads IntValue. Any other type leaves new_val
            ' empty.
            If val.ReturnType = 0 Then
                Dim dbl As Double = val.DoubleValue
                new_val = dbl.ToString
            ElseIf val.ReturnType = 1 Then
                Dim dint As Integer = val.IntValue
                new_val = dint.ToString
            End If
            ' calcBox first shows the expression followed by " = " and the result. When calcBox is
            ' itself focusCtrl, the next line overwrites that with the bare result.
            calcBox.Text = calcBox.Text & " = " & new_val
            focusCtrl.Text = new_val
        Catch ex As Exception
            ' A parse error only shows a message, and both text boxes keep their text.
            MessageBox.Show(ex.Message, "Error!", _
      MessageBoxButtons.OK, MessageBoxIcon.Error, _
      MessageBoxDefaultButton.Button1)
        End Try


    End Sub
    Private Sub BtnDollar_click(sender As Object, e As EventArgs)
        Dim num As String = TryCast(sender, Button).Tag.ToString
        If focusCtrl Is Nothing And calcBox.Visible = False Then Exit Sub
        If focusCtrl Is Nothing And calcBox.Visible = True Then focusCtrl = calcBox

        Dim current_val As String = focusCtrl.Text
        ' focusCtrl must be a TextBox here, because its selection is read without a guard. With a
        ' selection, every occurrence of the selected text is replaced by the amount. Without one,
        ' the amount is added: "15" plus $5 gives "20".
        If TryCast(focusCtrl, TextBox).SelectedText <> "" Then current_val = current_val.Replace(TryCast(focusCtrl, TextBox).SelectedText, num) Else current_val = (Val(current_val) + Val(num)).ToString
        focusCtrl.Text = current_val
        If showCalcBox = True Then calcBox.Text = current_val

        focusCtrl.Focus()
        Try
            TryCast(focusCtrl, TextBox).SelectionStart = TryCast(focusCtrl, TextBox).Text.Length
        Catch ex As Exception

        End Try

    End Sub
    Private Sub BtnBck_click(sender As Object, e As EventArgs)
        Try
            ' Mid drops the last character. On empty text, or when focusCtrl is Nothing, the call
            ' throws and the outer Catch makes the click do nothing. Unlike the other handlers,
            ' there is no fallback to calcBox here.
            focusCtrl.Text = Mid(focusCtrl.Text, 1, focusCtrl.Text.Length - 1)
            If showCalcBox = True Then
                ' When calcBox is the target it has already been edited, so it is only mirrored
                ' when another control is the target.
                If calcBox Is focusCtrl Then

                Else
                    calcBox.Text = focusCtrl.Text
                End If
            End If


            focusCtrl.Focus()
            Try
                TryCast(focusCtrl, TextBox).SelectionStart = TryCast(focusCtrl, TextBox).Text.Length
            Catch ex As Exception

            End Try
        Catch ex As Exception

        End Try
    End Sub

    Private Sub BtnEnter_click(sender As Object, e As EventArgs)
        focusCtrl.Focus()
        ' Sends Enter as a keystroke to whichever control now has focus. Neither preset layout has
        ' a ">" key.
        SendKeys.Send(vbCr)
    End Sub

    Private Sub BtnGen_click(sender As Object, e As EventArgs)
        ' An earlier "=" result in calcBox is cleared, so the next key starts a new expression
        ' there.
        If calcBox.Text.Contains("=") Then
            calcBox.Text = ""
        End If

        Dim num As String = TryCast(sender, Button).Text
        If focusCtrl Is Nothing And calcBox.Visible = False Then Exit Sub
        If focusCtrl Is Nothing And calcBox.Visible = True Then focusCtrl = calcBox

        Dim current_val As String = focusCtrl.Text
        Dim sval As String = ""
        Try
            sval = TryCast(focusCtrl, TextBox).SelectedText
            ' current_val is only the text that calcBox mirrors; for an outside control the change
            ' is typed below. A control that is not a TextBox throws on this line, and the Catch
            ' falls back to appending.
            If sval <> "" Then current_val = current_val.Replace(TryCast(focusCtrl, TextBox).SelectedText, num) Else current_val = current_val & num
        Catch ex As Exception
            current_val = current_val & num
        End Try

        If showCalcBox = True Then calcBox.Text = current_val

        focusCtrl.Focus()
        ' An outside control is edited by keystrokes: a backspace first removes any selected text,
        ' then {RIGHT} and the key are sent. "+" goes as {ADD} because SendKeys reads a plain "+"
        ' as Shift.
        If Not focusCtrl Is calcBox Then
            If sval <> "" Then SendKeys.Send("{BS}")
            If num = "+" Then
                SendKeys.Send("{RIGHT}")
                SendKeys.Send("{ADD}")
            Else
                SendKeys.Send("{RIGHT}")
                SendKeys.Send(num)
            End If

        Else
            ' calcBox already received its new text above, so only the caret movement is sent.
            SendKeys.Send("{RIGHT}")
        End If


    End Sub

    Private Sub btnNo2_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub xwKey_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        ' Only the text box is resized here; buttons keep their size until the next Init, even
        ' with autoBtnSize on.
        calcBox.Width = (Me.Width - 20)
    End Sub
End Class
