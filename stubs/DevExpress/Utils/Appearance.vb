' Stands in for DevExpress.Utils (appearance, format info and shared enums): plain settings objects read by the stand-in controls.
Imports System.Drawing
Imports System.Windows.Forms

Namespace DevExpress.Utils

    ' True/False carry the values of Boolean True/False, so the code's "= True" on such a setting keeps its meaning.
    Public Enum DefaultBoolean
        [True] = -1
        [False] = 0
        [Default] = 2
    End Enum

    Public Enum HorzAlignment
        [Default] = 0
        Near = 1
        Center = 2
        Far = 3
    End Enum

    Public Enum VertAlignment
        [Default] = 0
        Top = 1
        Center = 2
        Bottom = 3
    End Enum

    Public Enum WordWrap
        [Default] = 0
        Wrap = 1
        NoWrap = 2
    End Enum

    Public Enum FormatType
        None = 0
        Numeric = 1
        DateTime = 2
        Custom = 3
    End Enum

    Public Enum Locations
        [Default] = 0
        Left = 1
        Top = 2
        Right = 3
        Bottom = 4
    End Enum

    Public Enum EditorShowMode
        [Default] = 0
        MouseDown = 1
        MouseUp = 2
        Click = 3
        MouseDownFocused = 4
        DoubleClick = 5
    End Enum

    ''' <summary>Format of a displayed value: FormatType with a .NET format string.</summary>
    Public Class FormatInfo
        Public Property FormatType As FormatType = FormatType.None
        Public Property FormatString As String = ""

        ''' <summary>The value as text under this format (plain ToString when no format is set).</summary>
        Public Function GetDisplayText(ByVal value As Object) As String
            If value Is Nothing OrElse IsDBNull(value) Then Return ""
            If FormatType = FormatType.None OrElse String.IsNullOrEmpty(FormatString) Then Return value.ToString()
            Try
                If TypeOf value Is IFormattable Then
                    Dim fs As String = FormatString
                    If fs.Contains("{") Then Return String.Format(fs, value)
                    Return DirectCast(value, IFormattable).ToString(fs, Nothing)
                End If
            Catch ex As FormatException
            End Try
            Return value.ToString()
        End Function

        ''' <summary>The format string as a DataGridView cell style format.</summary>
        Public Function ToCellFormat() As String
            If FormatType = FormatType.None OrElse String.IsNullOrEmpty(FormatString) Then Return ""
            Return FormatString
        End Function
    End Class

    Public Class AppearanceOptions
        Public Property UseFont As Boolean
        Public Property UseBackColor As Boolean
        Public Property UseForeColor As Boolean
        Public Property UseBorderColor As Boolean
        Public Property UseTextOptions As Boolean
        Public Property UseImage As Boolean
    End Class

    Public Class AppearanceOptionsEx
        Inherits AppearanceOptions
    End Class

    Public Class TextOptions
        Public Property HAlignment As HorzAlignment = HorzAlignment.Default
        Public Property VAlignment As VertAlignment = VertAlignment.Default
        Public Property WordWrap As WordWrap = WordWrap.Default

        ''' <summary>A StringFormat with this alignment, for drawing.</summary>
        Public Function GetStringFormat() As StringFormat
            Dim sf As New StringFormat()
            Select Case HAlignment
                Case HorzAlignment.Center : sf.Alignment = StringAlignment.Center
                Case HorzAlignment.Far : sf.Alignment = StringAlignment.Far
                Case Else : sf.Alignment = StringAlignment.Near
            End Select
            Select Case VAlignment
                Case VertAlignment.Top : sf.LineAlignment = StringAlignment.Near
                Case VertAlignment.Bottom : sf.LineAlignment = StringAlignment.Far
                Case Else : sf.LineAlignment = StringAlignment.Center
            End Select
            If WordWrap <> WordWrap.Wrap Then sf.FormatFlags = sf.FormatFlags Or StringFormatFlags.NoWrap
            Return sf
        End Function

        ''' <summary>The alignment as a DataGridView content alignment.</summary>
        Public Function ToCellAlignment() As DataGridViewContentAlignment
            Select Case HAlignment
                Case HorzAlignment.Center : Return DataGridViewContentAlignment.MiddleCenter
                Case HorzAlignment.Far : Return DataGridViewContentAlignment.MiddleRight
                Case HorzAlignment.Near : Return DataGridViewContentAlignment.MiddleLeft
                Case Else : Return DataGridViewContentAlignment.NotSet
            End Select
        End Function
    End Class

    ''' <summary>Colours, font and text options of a painted element; Options.UseXxx say which are set.</summary>
    Public Class AppearanceObject
        Private m_font As Font
        Private m_back As Color = Color.Empty
        Private m_fore As Color = Color.Empty
        Private m_border As Color = Color.Empty

        Public ReadOnly Property Options As New AppearanceOptions()
        Public ReadOnly Property TextOptions As New TextOptions()
        Public Property BackColor2 As Color = Color.Empty
        Public Property FontStyleDelta As FontStyle = FontStyle.Regular
        Public Property Image As Image

        Public Property Font As Font
            Get
                If m_font Is Nothing Then Return Control.DefaultFont
                Return m_font
            End Get
            Set(ByVal value As Font)
                m_font = value
                Options.UseFont = value IsNot Nothing
            End Set
        End Property

        Public Property BackColor As Color
            Get
                Return m_back
            End Get
            Set(ByVal value As Color)
                m_back = value
                Options.UseBackColor = Not value.IsEmpty
            End Set
        End Property

        Public Property ForeColor As Color
            Get
                Return m_fore
            End Get
            Set(ByVal value As Color)
                m_fore = value
                Options.UseForeColor = Not value.IsEmpty
            End Set
        End Property

        Public Property BorderColor As Color
            Get
                Return m_border
            End Get
            Set(ByVal value As Color)
                m_border = value
                Options.UseBorderColor = Not value.IsEmpty
            End Set
        End Property

        ''' <summary>The font that was set, or Nothing (lets a control keep its own).</summary>
        Public ReadOnly Property FontIfSet As Font
            Get
                If Options.UseFont AndAlso m_font IsNot Nothing Then
                    If FontStyleDelta <> FontStyle.Regular Then Return New Font(m_font, m_font.Style Or FontStyleDelta)
                    Return m_font
                End If
                If FontStyleDelta <> FontStyle.Regular Then Return New Font(Control.DefaultFont, FontStyleDelta)
                Return Nothing
            End Get
        End Property

        ''' <summary>Copies the set colours and font onto a WinForms control.</summary>
        Public Sub ApplyTo(ByVal ctl As Control)
            If ctl Is Nothing Then Return
            Dim f As Font = FontIfSet
            If f IsNot Nothing Then ctl.Font = f
            If Options.UseBackColor AndAlso Not m_back.IsEmpty Then ctl.BackColor = m_back
            If Options.UseForeColor AndAlso Not m_fore.IsEmpty Then ctl.ForeColor = m_fore
        End Sub

        ''' <summary>Copies the set colours, font and alignment onto a DataGridView cell style.</summary>
        Public Sub ApplyTo(ByVal style As DataGridViewCellStyle)
            If style Is Nothing Then Return
            Dim f As Font = FontIfSet
            If f IsNot Nothing Then style.Font = f
            If Options.UseBackColor AndAlso Not m_back.IsEmpty Then style.BackColor = m_back
            If Options.UseForeColor AndAlso Not m_fore.IsEmpty Then style.ForeColor = m_fore
            If TextOptions.HAlignment <> HorzAlignment.Default Then style.Alignment = TextOptions.ToCellAlignment()
        End Sub

        Public Sub Assign(ByVal source As AppearanceObject)
            If source Is Nothing Then Return
            m_font = source.m_font : m_back = source.m_back : m_fore = source.m_fore : m_border = source.m_border
            BackColor2 = source.BackColor2 : FontStyleDelta = source.FontStyleDelta
            Options.UseFont = source.Options.UseFont : Options.UseBackColor = source.Options.UseBackColor
            Options.UseForeColor = source.Options.UseForeColor : Options.UseBorderColor = source.Options.UseBorderColor
            Options.UseTextOptions = source.Options.UseTextOptions
            TextOptions.HAlignment = source.TextOptions.HAlignment : TextOptions.VAlignment = source.TextOptions.VAlignment
        End Sub

        ''' <summary>Draws text in the bounds with this appearance's font, fore colour and alignment.</summary>
        Public Sub DrawString(ByVal cache As DevExpress.Utils.Drawing.GraphicsCache, ByVal text As String, ByVal bounds As Rectangle)
            If cache Is Nothing OrElse cache.Graphics Is Nothing Then Return
            Dim fc As Color = If(m_fore.IsEmpty, SystemColors.ControlText, m_fore)
            Using br As New SolidBrush(fc), sf As StringFormat = TextOptions.GetStringFormat()
                cache.Graphics.DrawString(If(text, ""), Font, br, bounds, sf)
            End Using
        End Sub
    End Class

    Public Class AppearanceObjectEx
        Inherits AppearanceObject
    End Class

    ''' <summary>Mouse event data with a Handled flag.</summary>
    Public Class DXMouseEventArgs
        Inherits MouseEventArgs

        Public Property Handled As Boolean

        Public Sub New(ByVal buttons As MouseButtons, ByVal clicks As Integer, ByVal x As Integer, ByVal y As Integer, ByVal delta As Integer)
            MyBase.New(buttons, clicks, x, y, delta)
        End Sub

    End Class

End Namespace
