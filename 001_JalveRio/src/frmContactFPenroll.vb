' Builds a fingerprint template for one customer from repeated scans and stores it through
' contact_dll.saveFingerPrint under customeruuid. The caller sets customeruuid and customerName
' before the form loads; Load shows the name, resets the scan count, creates the capture operation
' and the DPFP Enrollment, and starts capturing. Each completed sample passes from OnComplete to
' Process, which adds its enrollment features to the Enroller until the enroller's status becomes
' Ready or Failed. Ready keeps the template and sets enrollment_procedure, the flag btnSave_Click
' needs before it serializes and saves. Failed clears the enroller and restarts capture.
Option Explicit On
Option Strict On
Imports DPFP
Imports DPFP.Capture
Imports ixlavel.WelsalixOnline
Public Class frmContactFPenroll
    Implements DPFP.Capture.EventHandler
    Private Capturer As DPFP.Capture.Capture
    Private Enroller As DPFP.Processing.Enrollment
    Private Template As DPFP.Template
    Public customeruuid As String
    Public customerName As String
    ''' <summary>
    ''' Used only for the "n out of 4" report; OnTemplate and Load set it back to 0. The 4 is fixed
    ''' text and is not read from the Enroller.
    ''' </summary>
    Public scanned As Integer = 0
    ''' <summary>
    ''' True from the moment a Ready template is kept until a save succeeds; btnSave_Click does
    ''' nothing while it is False.
    ''' </summary>
    Public enrollment_procedure As Boolean = False

    Protected Function ExtractFeatures(ByVal Sample As DPFP.Sample, ByVal Purpose As DPFP.Processing.DataPurpose) As DPFP.FeatureSet
        Dim extractor As DPFP.Processing.FeatureExtraction = New DPFP.Processing.FeatureExtraction
        Dim feedback As DPFP.Capture.CaptureFeedback = CaptureFeedback.None
        Dim features As DPFP.FeatureSet = New DPFP.FeatureSet
        extractor.CreateFeatureSet(Sample, Purpose, feedback, features)
        If (feedback = DPFP.Capture.CaptureFeedback.Good) Then
            Return features
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Poor samples, where ExtractFeatures returns Nothing, are drawn but add nothing to the
    ''' Enroller and do not change its status.
    ''' </summary>
    Protected Overridable Sub Process(ByVal Sample As DPFP.Sample)

        DrawPicture(ConvertSampleToBitmap(Sample))
        Dim features As DPFP.FeatureSet = ExtractFeatures(Sample, DPFP.Processing.DataPurpose.Enrollment)

        ' Check quality of the sample and add to enroller if it's good
        If (Not features Is Nothing) Then
            Try

                MakeReport("The fingerprint feature set was created.")
                ' The inner Try reports an AddFeatures error in a message box, and the outer
                ' Finally still checks the enroller's status, so a Ready or Failed state is
                ' handled either way.
                Try
                    Enroller.AddFeatures(features)        ' Add feature set to template.
                Catch ex As Exception
                    clsTopMostMessageBox.Show("", ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Error)


                End Try
            Finally
                ' Any other status leaves capture running, so the next OnComplete adds another
                ' sample.
                Select Case Enroller.TemplateStatus
                    ' Stopping capture after Ready means later touches cannot add features to a
                    ' finished enroller.
                    Case DPFP.Processing.Enrollment.Status.Ready   ' Report success and stop capturing
                        OnTemplate(Enroller.Template)
                        SetPrompt("Fingerprint captured, please save it.")
                        enrollment_procedure = True
                        StopCapture()

                    ' Clear resets the enroller before capture restarts; OnTemplate(Nothing) also
                    ' sets Template to Nothing and scanned to 0, so counting starts again at 1.
                    Case DPFP.Processing.Enrollment.Status.Failed  ' Report failure and restart capturing
                        Enroller.Clear()
                        StopCapture()
                        OnTemplate(Nothing)
                        StartCapture()

                End Select
            End Try
        End If
    End Sub
    Protected Sub DrawPicture(ByVal bmp As Object)
        Invoke(New FunctionCall(AddressOf _DrawPicture), New Object() {bmp})
    End Sub
    Private Sub _DrawPicture(ByVal bmp As Object)
        picFP.Image = New Bitmap(CType(bmp, Image), picFP.Size)    ' fit the image into the picture box
    End Sub

    Private Sub frmFPenroll_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        StopCapture()
    End Sub

    ''' <summary>
    ''' txtContact also supplies the name used in the save confirmation.
    ''' </summary>
    Private Sub frmFPenroll_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        TopMost = WELSALIXAdmin3x.varTopMost
        StatusText.Text = ""
        txtContact.Text = customerName
        scanned = 0
        Init()
        StartCapture()
    End Sub
    Protected Sub StartCapture()
        If (Not Capturer Is Nothing) Then
            Try
                Capturer.StartCapture()
                SetPrompt("Using the fingerprint reader, scan your fingerprint.")
            Catch ex As Exception
                SetPrompt("Can't initiate capture!")
            End Try
        End If
    End Sub
    Protected Sub StopCapture()
        If (Not Capturer Is Nothing) Then
            Try
                Capturer.StopCapture()
            Catch ex As Exception
                SetPrompt("Can't terminate capture!")
            End Try
        End If
    End Sub

    ''' <summary>
    ''' The Enroller is created after the Try, so it exists even when creating the capture object
    ''' failed.
    ''' </summary>
    Protected Overridable Sub Init()
        Try
            Capturer = New DPFP.Capture.Capture()

            If (Not Capturer Is Nothing) Then
                Capturer.EventHandler = Me
            Else
                SetPrompt("Can't initiate capture operation!")
            End If
        Catch
            MessageBox.Show("Can't initiate capture operation!", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        Enroller = New DPFP.Processing.Enrollment()
    End Sub
    Protected Sub SetPrompt(ByVal text As Object)
        Invoke(New FunctionCall(AddressOf _SetPrompt), New Object() {text})
    End Sub
    Private Sub _SetPrompt(ByVal text As Object)
        Prompt.Text = CType(text, String)
    End Sub
    ''' <summary>
    ''' Sets scanned back to 0 on success and on failure alike, and sets Template to whatever is
    ''' passed in, including Nothing.
    ''' </summary>
    Private Sub OnTemplate(ByVal templateObj As Object)
        scanned = 0
        Template = CType(templateObj, DPFP.Template)
        If (Not templateObj Is Nothing) Then
            clsTopMostMessageBox.Show("Fingerprint Enrollment", "The fingerprint template is ready, you may save it now.", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            MessageBox.Show("The fingerprint template is not valid. Repeat fingerprint enrollment.", "Fingerprint Enrollment")
        End If
    End Sub
    Public Sub OnComplete(ByVal Capture As Object, ByVal ReaderSerialNumber As String, ByVal Sample As DPFP.Sample) Implements DPFP.Capture.EventHandler.OnComplete
        ' Counted before Process runs, so the report numbers the current sample. Example: the
        ' third completed scan reports "3 out of 4".
        scanned = scanned + 1
        MakeReport("The fingerprint sample was captured. " & CStr(scanned) & " out of 4.")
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
        If (CaptureFeedback = DPFP.Capture.CaptureFeedback.Good) Then
            MakeReport("The quality of the fingerprint sample is good.")
        Else
            MakeReport("The quality of the fingerprint sample is poor.")
        End If
    End Sub
    Protected Sub MakeReport(ByVal status As Object)
        Invoke(New FunctionCall(AddressOf _MakeReport), New Object() {status})


    End Sub
    Private Sub _MakeReport(ByVal status As Object)
        StatusText.AppendText(CStr(status) & vbCrLf)


    End Sub

    ''' <summary>
    ''' A press before a Ready template, or a second press after a successful save, does nothing,
    ''' because enrollment_procedure is False.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Try
            If enrollment_procedure = True Then
                Dim finger_arr As Byte() = Nothing
                ' Serialize gives the template's bytes, and saveFingerPrint stores them under
                ' customeruuid.
                finger_arr = Template.Serialize(finger_arr)
                contact_dll.saveFingerPrint(customeruuid, finger_arr)
                clsTopMostMessageBox.Show("", "The finger print template for " & txtContact.Text & " is saved successfully", MessageBoxButtons.OK, MessageBoxIcon.Information)
                ' Cleared only after the save call returns; if it throws, the flag stays True, the
                ' message is shown by MsgBox, and Save can be pressed again.
                enrollment_procedure = False
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try


    End Sub
End Class
