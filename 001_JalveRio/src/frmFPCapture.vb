' Runs a fingerprint reader as soon as the form loads and shows each captured sample as a picture.
' It writes every reader event to a running log and can load a saved template from a .fpt file.
' The reader reports through this form's EventHandler methods, which may run off the UI thread. So
' each screen update goes through a small wrapper that calls Invoke on the matching underscored
' private method. Init must run before StartCapture, because both capture methods do nothing while
' Capturer is Nothing. Closing the form stops capture.
Imports System.Drawing.Bitmap
Imports DPFP
Imports DPFP.Capture
Imports DPFP.Processing
Imports System.IO
Imports System.Drawing.Imaging
Imports DPFP.Processing.Enrollment
Public Class frmFPCapture
    Implements DPFP.Capture.EventHandler

  
    Private Enroller As DPFP.Processing.Enrollment
    ''' <summary>
    ''' Created by Init; while it is Nothing, StartCapture and StopCapture return without doing
    ''' anything.
    ''' </summary>
    Private Capturer As DPFP.Capture.Capture
    ''' <summary>
    ''' Set only when a .fpt file is loaded through btnOpen; it stays Nothing until then.
    ''' </summary>
    Private Template As DPFP.Template

    ''' <summary>
    ''' Only converts the sample to a bitmap and displays it; no features are extracted here, and a
    ''' derived form can override this to add processing.
    ''' </summary>
    Protected Overridable Sub Process(ByVal Sample As DPFP.Sample)
        DrawPicture(ConvertSampleToBitmap(Sample))

    End Sub

    Protected Sub DrawPicture(ByVal bmp As Object)
        ' Invoke runs the update on the UI thread and blocks the calling reader callback until the
        ' picture has been replaced.
        Me.Invoke(New FunctionCall(AddressOf _DrawPicture), New Object() {bmp})
    End Sub

    Private Sub _DrawPicture(ByVal bmp As Object)
        ' Fit the picture to picturebox
        Me.picFP.Image = New Bitmap(CType(bmp, Image), Me.picFP.Size)
    End Sub
    Private Sub frmFPenroll_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Stops the reader when the form closes, so the capture operation no longer reports into
        ' this form.
        StopCapture()
    End Sub

    Private Sub frmFPenroll_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        ' Order matters: Init creates Capturer and subscribes this form to its events, and
        ' StartCapture is a no-op until that has happened.
        Init()
        StartCapture()
    End Sub

    Protected Sub StartCapture()
        If Capturer Is Nothing Then
            Return
        End If

        Try
            ' Any failure is turned into a prompt message instead of an exception, so the form
            ' stays open even without a working reader.
            Capturer.StartCapture()
            SetPrompt("Using the fingerprint reader, scan your fingerprint.")
        Catch
            SetPrompt("Can't initiate capture!")
        End Try
    End Sub

    Protected Sub StopCapture()
        If Capturer Is Nothing Then
            Return
        End If

        Try
            Capturer.StopCapture()

        Catch
            SetPrompt("Can't terminate capture!")

        End Try
    End Sub


    Protected Overridable Sub Init()

        Try
            Capturer = New DPFP.Capture.Capture     ' Create a capture operation.

            If Not Capturer Is Nothing Then
                Capturer.EventHandler = Me                                           ' Subscribe for capturing events.
            Else
                SetPrompt("Can't initiate capture operation!")
            End If
        Catch ex As Exception

            MessageBox.Show("Can't initiate capture operation!", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub
    protected Sub SetPrompt(ByVal text As Object)
        ' Same Invoke pattern as DrawPicture, so the callback methods can update the prompt
        ' safely.
        Me.Invoke(New FunctionCall(AddressOf _SetPrompt), New Object() {text})
    End Sub

    ' Ensures that the text is written by a main thread, 
    ' not a thread where events are being fired.
    Private Sub _SetPrompt(ByVal text As Object)
        Me.Prompt.Text = CType(text, String)
    End Sub

    Public Sub OnComplete(Capture As Object, ReaderSerialNumber As String, Sample As Sample) Implements DPFP.Capture.EventHandler.OnComplete
        MakeReport("The fingerprint sample was captured.")
        SetPrompt("Scan the same fingerprint again.")
        ' Log line, prompt and picture are updated by three separate blocking Invoke calls, in
        ' that order.
        Process(Sample)
    End Sub

    Public Sub OnFingerGone(Capture As Object, ReaderSerialNumber As String) Implements DPFP.Capture.EventHandler.OnFingerGone
        MakeReport("The finger was removed from the fingerprint reader.")
    End Sub

    Public Sub OnFingerTouch(Capture As Object, ReaderSerialNumber As String) Implements DPFP.Capture.EventHandler.OnFingerTouch
        MakeReport("The fingerprint reader was touched.")
    End Sub

    Public Sub OnReaderConnect(Capture As Object, ReaderSerialNumber As String) Implements DPFP.Capture.EventHandler.OnReaderConnect
        MakeReport("The fingerprint reader was connected.")
    End Sub

    Public Sub OnReaderDisconnect(Capture As Object, ReaderSerialNumber As String) Implements DPFP.Capture.EventHandler.OnReaderDisconnect
        MakeReport("The fingerprint reader was disconnected.")
    End Sub

    Public Sub OnSampleQuality(Capture As Object, ReaderSerialNumber As String, CaptureFeedback As DPFP.Capture.CaptureFeedback) Implements DPFP.Capture.EventHandler.OnSampleQuality
        ' Every feedback value other than Good, including None, is logged as poor.
        If CaptureFeedback = DPFP.Capture.CaptureFeedback.Good Then
            MakeReport("The quality of the fingerprint sample is good.")
        Else
            MakeReport("The quality of the fingerprint sample is poor.")
        End If

    End Sub
    Protected Sub MakeReport(ByVal status As Object)
        Me.Invoke(New FunctionCall(AddressOf _MakeReport), New Object() {status})
    End Sub

    Private Sub _MakeReport(ByVal status As Object)
        ' status arrives as Object; adding the CR/LF string appends it as text, so each report
        ' lands on its own line of the log.
        StatusText.AppendText(status + Chr(13) + Chr(10))
    End Sub

    Protected Sub SetStatus(ByVal status As Object)
        Me.Invoke(New FunctionCall(AddressOf _SetStatus), New Object() {status})
    End Sub

    Private Sub _SetStatus(ByVal status As Object)
        Me.StatusLine.Text = status
    End Sub

    Private Sub btnStartCapture_Click(sender As Object, e As EventArgs) Handles btnStartCapture.Click

    End Sub

    Private Sub btnOpen_Click(sender As Object, e As EventArgs) Handles btnOpen.Click
        Dim dlg As OpenFileDialog = New OpenFileDialog
        dlg.Filter = "Fingerprint Template File (*.fpt)|*.fpt"

        If dlg.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            ' Using closes the file once the template has been built from the stream, even if
            ' construction throws.
            Using stream As FileStream = File.OpenRead(dlg.FileName)
                Dim template As DPFP.Template = New DPFP.Template(stream)
                OnTemplate(template)
            End Using
        End If
    End Sub

    Private Sub OnTemplate(ByVal template As Object)
        Me.Invoke(New FunctionCall(AddressOf _OnTemplate), New Object() {template})
    End Sub

    Private Sub _OnTemplate(ByVal template As Object)
        ' A Nothing argument stays Nothing after CType and takes the 'not valid' branch.
        Me.Template = CType(template, DPFP.Template)
        If Not Me.Template Is Nothing Then
            MessageBox.Show("The fingerprint template is ready for fingerprint verification.", "Fingerprint Enrollment")
        Else
            MessageBox.Show("The fingerprint template is not valid. Repeat fingerprint enrollment.", "Fingerprint Enrollment")
        End If
    End Sub
End Class
