' Stand-in for the ReportingCloud.Viewer RDL report viewer control. Only the members the code calls.
' SaveAs writes the report's data (see RdlReport) to the html, csv or pdf file asked for; the control
' shows the same data as text, and Print prints it.
Imports System.Drawing.Printing
Imports System.IO

Namespace ReportingCloud.Viewer

    Public Enum ZoomEnum
        UseZoom
        PageWidth
        WholePage
    End Enum

    Public Enum ScrollModeEnum
        SinglePage
        Continuous
        Facing
        ContinuousFacing
    End Enum

    Public Class Viewer
        Inherits UserControl

        Private ReadOnly box As New TextBox()
        Private rdl As String
        Private zoomValue As Single = 1.0!
        Private zoomModeValue As ZoomEnum = ZoomEnum.UseZoom

        Public Property Folder As String
        Public Property HighlightAll As Boolean
        Public Property HighlightAllColor As Color
        Public Property HighlightCaseSensitive As Boolean
        Public Property HighlightItemColor As Color
        Public Property HighlightPageItem As Object
        Public Property HighlightText As String = ""
        Public Property PageCurrent As Integer = 1
        ''' <summary>Report parameters as name=value pairs joined by "&amp;".</summary>
        Public Property Parameters As String
        Public Property ReportName As String
        Public Property ScrollMode As ScrollModeEnum = ScrollModeEnum.Continuous
        Public Property SelectTool As Boolean
        Public Property ShowFindPanel As Boolean
        Public Property ShowParameterPanel As Boolean
        Public Property ShowWaitDialog As Boolean
        Public Property UseTrueMargins As Boolean

        Public Sub New()
            box.Multiline = True
            box.ReadOnly = True
            box.WordWrap = False
            box.ScrollBars = ScrollBars.Both
            box.Dock = DockStyle.Fill
            box.Font = New Font(FontFamily.GenericMonospace, 9)
            Controls.Add(box)
        End Sub

        ''' <summary>The report definition (RDL XML).</summary>
        Public Property SourceRdl As String
            Get
                Return rdl
            End Get
            Set(value As String)
                rdl = value
                If Not String.IsNullOrEmpty(value) AndAlso IsHandleCreated Then ShowReport()
            End Set
        End Property

        ''' <summary>A file to read the definition from (relative to Folder).</summary>
        Public Property SourceFile As String
            Get
                Return sourceFileValue
            End Get
            Set(value As String)
                sourceFileValue = value
                If Not String.IsNullOrEmpty(value) Then SourceRdl = File.ReadAllText(If(String.IsNullOrEmpty(Folder), value, Path.Combine(Folder, value)))
            End Set
        End Property
        Private sourceFileValue As String

        Public Property Zoom As Single
            Get
                Return zoomValue
            End Get
            Set(value As Single)
                zoomValue = If(value > 0, value, 1.0!)
                ApplyZoom()
            End Set
        End Property

        Public Property ZoomMode As ZoomEnum
            Get
                Return zoomModeValue
            End Get
            Set(value As ZoomEnum)
                zoomModeValue = value
                ApplyZoom()
            End Set
        End Property

        Private Sub ApplyZoom()
            Dim size As Single = If(zoomModeValue = ZoomEnum.UseZoom, 9 * zoomValue, 9)
            box.Font = New Font(FontFamily.GenericMonospace, Math.Max(4, Math.Min(48, size)))
        End Sub

        Protected Overrides Sub OnHandleCreated(ByVal e As EventArgs)
            MyBase.OnHandleCreated(e)
            If Not String.IsNullOrEmpty(rdl) Then ShowReport()
        End Sub

        Private Sub ShowReport()
            Try
                box.Lines = New RdlReport(rdl, Parameters).ToLines().ToArray()
            Catch ex As Exception
                box.Text = "The report cannot be shown: " & ex.Message
            End Try
        End Sub

        ''' <summary>Writes the report to the file in the given format: html, csv or pdf (txt is plain text).</summary>
        Public Sub SaveAs(ByVal FileName As String, ByVal type As String)
            Dim report As New RdlReport(rdl, Parameters)
            Select Case If(type, "").Trim().ToLowerInvariant()
                Case "html", "htm"
                    File.WriteAllText(FileName, report.ToHtml(), System.Text.Encoding.UTF8)
                Case "csv"
                    File.WriteAllText(FileName, report.ToCsv(), System.Text.Encoding.UTF8)
                Case "pdf"
                    File.WriteAllBytes(FileName, report.ToPdf())
                Case "txt"
                    File.WriteAllLines(FileName, report.ToLines())
                Case Else
                    Throw New NotSupportedException("Saving a report as '" & type & "' is not supported; use html, csv or pdf.")
            End Select
        End Sub

        ''' <summary>Prints the report's text on the document's printer.</summary>
        Public Sub Print(ByVal pd As PrintDocument)
            Dim lines As List(Of String) = New RdlReport(rdl, Parameters).ToLines()
            Dim nextLine As Integer = 0
            Using f As New Font(FontFamily.GenericMonospace, 8)
                AddHandler pd.PrintPage, Sub(s, e)
                                             Dim y As Single = e.MarginBounds.Top
                                             While nextLine < lines.Count AndAlso y + f.GetHeight(e.Graphics) <= e.MarginBounds.Bottom
                                                 e.Graphics.DrawString(lines(nextLine), f, Brushes.Black, e.MarginBounds.Left, y)
                                                 y += f.GetHeight(e.Graphics)
                                                 nextLine += 1
                                             End While
                                             e.HasMorePages = nextLine < lines.Count
                                         End Sub
                pd.Print()
            End Using
        End Sub
    End Class

End Namespace
