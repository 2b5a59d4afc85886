' Stand-in for Winsoft.Ocr (a Windows component around the Tesseract DLL). Only the members the code
' calls. Recognize crops the picture to the chosen rectangle and reads its text with Debian's
' tesseract program (apt packages tesseract-ocr and tesseract-ocr-eng).
Imports System.ComponentModel
Imports System.Drawing.Imaging
Imports System.IO

Namespace Winsoft.Ocr

    Public Enum Language
        eng
    End Enum

    Public Class ProgressEventArgs
        Inherits EventArgs
        Public Property Progress As Integer
        Public Property Cancel As Boolean

        Public Sub New(ByVal progress As Integer)
            Me.Progress = progress
        End Sub
    End Class

    Public Class Ocr
        Inherits Component
        Implements ISupportInitialize

        Public Event Progress(ByVal sender As Object, ByVal e As ProgressEventArgs)

        ''' <summary>Folder of the language data; empty leaves tesseract's own (/usr/share/tesseract-ocr).</summary>
        Public Property DataPath As String
        Public Property Language As Language = Language.eng
        Public Property LanguageCode As String = "eng"
        Public Property PdfFileName As String = ""
        Public Property PdfTitle As String = ""
        Public Property PictureFileName As String
        Public Property Picture As Image
        Public Property PictureLeft As Integer
        Public Property PictureTop As Integer
        ''' <summary>0 reads the whole width (and PictureHeight 0 the whole height).</summary>
        Public Property PictureWidth As Integer
        Public Property PictureHeight As Integer
        Public Property Active As Boolean
        ''' <summary>The text the last Recognize read.</summary>
        Public ReadOnly Property Text As String = ""

        Public Sub New()
        End Sub

        Public Sub New(ByVal container As IContainer)
            container.Add(Me)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        Private Function Report(ByVal percent As Integer) As Boolean
            Dim e As New ProgressEventArgs(percent)
            RaiseEvent Progress(Me, e)
            Return e.Cancel
        End Function

        Public Sub Recognize()
            If Not Active Then Throw New InvalidOperationException("The OCR engine is not active.")
            Dim source As Image = Picture
            If source Is Nothing AndAlso Not String.IsNullOrEmpty(PictureFileName) Then source = Image.FromFile(PictureFileName)
            If source Is Nothing Then Throw New InvalidOperationException("There is no picture to read.")
            _Text = ""
            If Report(0) Then Return

            Dim area As New Rectangle(PictureLeft, PictureTop,
                                      If(PictureWidth > 0, PictureWidth, source.Width - PictureLeft),
                                      If(PictureHeight > 0, PictureHeight, source.Height - PictureTop))
            area.Intersect(New Rectangle(0, 0, source.Width, source.Height))
            If area.Width <= 0 OrElse area.Height <= 0 Then Throw New ArgumentException("The chosen area lies outside the picture.")

            Dim png As String = Path.Combine(Path.GetTempPath(), "ocr_" & Guid.NewGuid().ToString("N") & ".png")
            Try
                Using crop As New Bitmap(area.Width, area.Height)
                    Using g As Graphics = Graphics.FromImage(crop)
                        g.Clear(Color.White)
                        g.DrawImage(source, New Rectangle(0, 0, area.Width, area.Height), area, GraphicsUnit.Pixel)
                    End Using
                    crop.Save(png, ImageFormat.Png)
                End Using
                If Report(30) Then Return

                Dim psi As New ProcessStartInfo("tesseract")
                psi.Arguments = """" & png & """ stdout -l " & If(String.IsNullOrEmpty(LanguageCode), Language.ToString(), LanguageCode)
                If Not String.IsNullOrEmpty(DataPath) AndAlso Directory.Exists(Path.Combine(DataPath, "tessdata")) Then
                    psi.Arguments &= " --tessdata-dir """ & Path.Combine(DataPath, "tessdata") & """"
                End If
                psi.UseShellExecute = False
                psi.RedirectStandardOutput = True
                psi.RedirectStandardError = True
                psi.StandardOutputEncoding = System.Text.Encoding.UTF8
                Using p As Process = Process.Start(psi)
                    Dim errText As Threading.Tasks.Task(Of String) = p.StandardError.ReadToEndAsync()
                    Dim result As String = p.StandardOutput.ReadToEnd()
                    p.WaitForExit()
                    If p.ExitCode <> 0 Then Throw New InvalidOperationException("tesseract failed: " & errText.Result.Trim())
                    _Text = result.TrimEnd()
                End Using
                Report(100)
            Finally
                If File.Exists(png) Then File.Delete(png)
            End Try
        End Sub
    End Class

End Namespace
