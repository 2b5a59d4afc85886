' Enrolls a fingerprint for the user identified by adminuuid and saves the resulting template as
' that user's first or second fingerprint. On load, the form fills in the user's name and enables
' the second-fingerprint button only if the database already holds an active fingerprint row. It
' then creates the capturer and enroller and starts reading. Each completed sample is counted,
' drawn, reduced to enrollment features and fed to Enroller. When Enroller reports Ready, the
' template is kept, enrollment_procedure turns True and capture stops; on Failed, the enroller is
' cleared and capture restarts. Both save buttons act only while enrollment_procedure is True, and
' a successful save closes the form.
Imports System.Drawing.Bitmap
Imports DPFP
Imports DPFP.Capture
Imports DPFP.Processing
Imports System.Runtime.InteropServices
Imports System.Drawing.Imaging
Imports DPFP.Processing.Enrollment
Public Class frmFPenroll
    Implements DPFP.Capture.EventHandler

    Private Capturer As DPFP.Capture.Capture
    Private Enroller As DPFP.Processing.Enrollment
    Private Template As DPFP.Template
    ''' <summary>
    ''' Must be assigned before the form loads; Load uses it for the name and the
    ''' existing-fingerprint check, and both saves store the template under it.
    ''' </summary>
    Public adminuuid As String
    ''' <summary>
    ''' Counts completed samples for the 'n out of 4' log line; it is reset on load and whenever
    ''' OnTemplate runs.
    ''' </summary>
    Public scanned As Integer = 0
    ''' <summary>
    ''' True only from the moment a Ready template is stored until it is saved; both save buttons do
    ''' nothing while it is False.
    ''' </summary>
    Public enrollment_procedure As Boolean = False

    ''' <summary>
    ''' Returns the feature set only when the extractor's feedback is Good; any other feedback gives
    ''' Nothing, and Process then skips the sample.
    ''' </summary>
    Protected Function ExtractFeatures(ByVal Sample As DPFP.Sample, ByVal Purpose As DPFP.Processing.DataPurpose) As DPFP.FeatureSet
        Dim Extractor As DPFP.Processing.FeatureExtraction = New DPFP.Processing.FeatureExtraction()  ' Create a feature extractor
        Dim feedback As DPFP.Capture.CaptureFeedback = DPFP.Capture.CaptureFeedback.None
        Dim features As DPFP.FeatureSet = New DPFP.FeatureSet
        ' The feedback and feature values are read back after this call; the feedback variable
        ' starts as None.
        Extractor.CreateFeatureSet(Sample, Purpose, feedback, features)
        If (feedback = DPFP.Capture.CaptureFeedback.Good) Then
            Return features
        Else
            Return Nothing
        End If
    End Function

    Protected Overridable Sub Process(ByVal Sample As DPFP.Sample)
        DrawPicture(ConvertSampleToBitmap(Sample))
        Dim features As DPFP.FeatureSet = ExtractFeatures(Sample, DPFP.Processing.DataPurpose.Enrollment)

        ' Add feature set to the enroller
        If (Not features Is Nothing) Then
            Try
                MakeReport("The fingerprint feature set was created.")
                Try
                    ' An error here is only shown in a message box, and the status check in
                    ' Finally still runs afterwards.
                    Enroller.AddFeatures(features)        ' Check quality, then add to enroller. After capture, template can be created.
                Catch ex As Exception
                    ixlavel.WelsalixOnline.clsTopMostMessageBox.Show("", ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            Finally
                ' Any other status, such as still needing more samples, leaves capture running for
                ' the next scan.
                Select Case Enroller.TemplateStatus
                    Case DPFP.Processing.Enrollment.Status.Ready        ' Report success and stop capturing
                        ' OnTemplate stores the template and resets scanned to 0, so after, for
                        ' example, 4 samples the next scan would be logged as 1 out of 4.
                        OnTemplate(Enroller.Template)
                        SetPrompt("Fingerprint captured, please save it.")
                        ' Set only after Template is stored, so either save button can serialize
                        ' it.
                        enrollment_procedure = True
                        StopCapture()
                    Case DPFP.Processing.Enrollment.Status.Failed       ' Report failure and restart capturing
                        ' Clear discards the collected features, OnTemplate(Nothing) empties
                        ' Template and resets scanned, and capture then restarts for a fresh
                        ' attempt.
                        Enroller.Clear()
                        StopCapture()
                        OnTemplate(Nothing)
                        StartCapture()
                End Select
            End Try
        End If
    End Sub

    Protected Sub DrawPicture(ByVal bmp As Object)
        Me.Invoke(New FunctionCall(AddressOf _DrawPicture), New Object() {bmp})
    End Sub

    Private Sub _DrawPicture(ByVal bmp As Object)

        Me.picFP.Image = New Bitmap(CType(bmp, Image), Me.picFP.Size)
    End Sub
    ''' <summary>
    ''' Stops the reader when the form closes, so the capture operation no longer reports into this
    ''' form.
    ''' </summary>
    Private Sub frmFPenroll_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        StopCapture()
    End Sub

    Private Sub frmFPenroll_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        StatusText.Text = ""
        txtEmployeeName.Text = WELSALIXAdmin3x_local.getUserCode_Table(adminuuid)
        scanned = 0
        ' The second-fingerprint button is enabled only when checkFingerPrint finds an existing
        ' fingerprint row for this user.
        If checkFingerPrint(adminuuid) = True Then
            btnSave2ndFingerprint.Enabled = True
        Else
            btnSave2ndFingerprint.Enabled = False
        End If

        ' Init must come first; StartCapture returns at once if Capturer was not created.
        Init()
        StartCapture()
    End Sub

    Protected Sub StartCapture()
        If Capturer Is Nothing Then
            Return
        End If

        Try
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
        ' Created outside the Try, so Enroller exists even when capture setup failed; Process uses
        ' it without a Nothing check.
        Enroller = New DPFP.Processing.Enrollment()             ' Create an enrollment.

    End Sub
    protected Sub SetPrompt(ByVal text As Object)
        Me.Invoke(New FunctionCall(AddressOf _SetPrompt), New Object() {text})
    End Sub

    ' Ensures that the text is written by a main thread, 
    ' not a thread where events are being fired.
    Private Sub _SetPrompt(ByVal text As Object)
        Me.Prompt.Text = CType(text, String)
    End Sub

    ''' <summary>
    ''' Runs directly rather than through Invoke. A Nothing argument clears Template and shows the
    ''' 'not valid' message.
    ''' </summary>
    Private Sub OnTemplate(ByVal template As Object)
        scanned = 0
        Me.Template = CType(template, DPFP.Template)

        If Not Me.Template Is Nothing Then
            ixlavel.WelsalixOnline.clsTopMostMessageBox.Show("Fingerprint Enrollment", "The fingerprint template is ready, you may save it now.", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            MessageBox.Show("The fingerprint template is not valid. Repeat fingerprint enrollment.", "Fingerprint Enrollment")
        End If
    End Sub
    Public Sub OnComplete(ByVal Capture As Object, ByVal ReaderSerialNumber As String, ByVal Sample As DPFP.Sample) Implements DPFP.Capture.EventHandler.OnComplete
        ' Incremented before logging, so the first sample reads '1 out of 4'.
        scanned = scanned + 1
        MakeReport("The fingerprint sample was captured. " & scanned & " out of 4.")
        SetPrompt("Scan the same fingerprint again.")
        Process(Sample)
    End Sub

    Public Sub OnFingerGone(ByVal Capture As Object, ByVal ReaderSerialNumber As String) Implements DPFP.Capture.EventHandler.OnFingerGone
        MakeReport("The finger was removed from the fingerprint reader.")
    End Sub

    Public Sub OnFingerTouch(ByVal Capture As Object, ByVal ReaderSerialNumber As String) Implements DPFP.Capture.EventHandler.OnFingerTouch
        MakeReport("The fingerprint reader was touched.")
    End Sub

    Public Sub OnReaderConnect(ByVal Capture As Object, ByVal ReaderSerialNumber As String) Implements DPFP.Capture.EventHandler.OnReaderConnect
        MakeReport("The fingerprint reader was connected.")
    End Sub

    Public Sub OnReaderDisconnect(ByVal Capture As Object, ByVal ReaderSerialNumber As String) Implements DPFP.Capture.EventHandler.OnReaderDisconnect
        MakeReport("The fingerprint reader was disconnected.")
    End Sub

    Public Sub OnSampleQuality(ByVal Capture As Object, ByVal ReaderSerialNumber As String, ByVal CaptureFeedback As DPFP.Capture.CaptureFeedback) Implements DPFP.Capture.EventHandler.OnSampleQuality
        ' Every feedback value other than Good is logged as poor.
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
        ' status is appended as text followed by CR/LF, giving one report per line.
        StatusText.AppendText(status + Chr(13) + Chr(10))
    End Sub


    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        Try
            If enrollment_procedure Then
                Dim byteArray() As Byte = Nothing
                ' The bytes to store are taken from Serialize's return value.
                byteArray = Template.Serialize(byteArray)
                ' The form closes only if this call succeeds; if it throws, the message is shown,
                ' the flag stays True and the user can try saving again.
                employee3x_cls.saveFingerPrint(adminuuid, byteArray)
                MsgBox("The finger print template for " + txtEmployeeName.Text + " is saved successfully")
                enrollment_procedure = False
                Me.Close()
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Same as btnSave_Click, except that the template is stored through saveFingerPrint2 as the
    ''' user's second fingerprint.
    ''' </summary>
    Private Sub btnSave2ndFingerprint_Click(sender As Object, e As EventArgs) Handles btnSave2ndFingerprint.Click
        Try
            If enrollment_procedure Then
                Dim byteArray() As Byte = Nothing
                byteArray = Template.Serialize(byteArray)
                employee3x_cls.saveFingerPrint2(adminuuid, byteArray)
                MsgBox("The 2nd finger print template for " + txtEmployeeName.Text + " is saved successfully")
                enrollment_procedure = False
                Me.Close()
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True when the fingerprint table has a row for this adminuuid whose offline column is
    ''' null or not '3'.
    ''' </summary>
    Private Function checkFingerPrint(adminuuid As String) As Boolean
        Dim cmd As SqlClient.SqlCommand = getCmd()
        Dim id As Int32
        Dim hasFinger As String
        cmd.Connection.Open()
        cmd.CommandText = "Select f.adminuuid From  fingerprint f where f.adminuuid = @adminuuid and (f.offline is null or f.offline != '3');"
        ' A Nothing adminuuid is sent as an empty string, so the parameter always has a value.
        cmd.Parameters.AddWithValue("@adminuuid", If(adminuuid, ""))
        ' When no row matches, ExecuteScalar gives Nothing, which VB treats as equal to the empty
        ' string in the check below, so the result is False.
        hasFinger = cmd.ExecuteScalar

        id = employee3x_cls.getAdminID(adminuuid)
        ' The connection is closed before either return.
        cmd.Connection.Close()
        If hasFinger = "" Then
            Return False
        End If

        Return True

    End Function


End Class
