' Checks each scanned fingerprint against every stored customer template and names the first
' customer whose template matches. On load the form creates a DPFP capture operation, registers
' itself as its event handler, starts capturing, creates the verifier and then loads the templates
' through btnOpen_Click. Each completed sample goes from OnComplete to Process, which extracts
' verification features and compares them with the entries of fp_col in turn. All control updates
' go through the Invoke wrappers (DrawPicture, SetPrompt, MakeReport, SetStatus), so the capture
' callbacks update the form on its UI thread.
Option Explicit On
Option Strict On
Imports DPFP
Imports DPFP.Capture
Imports DPFP.Processing 
Imports DPFP.Verification
Imports DPFP.Template
Imports ixlavel.WelsalixOnline
Public Class frmContactFPVerify
    Implements DPFP.Capture.EventHandler
    Private Enroller As DPFP.Processing.Enrollment

    Private Verificator As DPFP.Verification.Verification
    Private Capturer As DPFP.Capture.Capture
    ''' <summary>
    ''' Each key is passed to contact_dll.getComName to get the name shown on a match, and each
    ''' value is the template it is compared with; btnOpen_Click replaces the whole dictionary.
    ''' </summary>
    Private fp_col As New Dictionary(Of String, DPFP.Template)
    Public customeruuid As String
    ''' <summary>
    ''' Sends nothing to the verifier when feature extraction returns Nothing, so a poor sample only
    ''' shows the quality report from OnSampleQuality; otherwise templates are tried in the
    ''' dictionary's enumeration order.
    ''' </summary>
    Protected Overridable Sub Process(ByVal Sample As DPFP.Sample)

        DrawPicture(ConvertSampleToBitmap(Sample))



    Dim features As DPFP.FeatureSet = ExtractFeatures(Sample, DPFP.Processing.DataPurpose.Verification)

    ' Check quality of the sample and start verification if it's good
    If (Not features Is Nothing) Then

            ' Compare the feature set with the stored templates
            For Each singgleton As KeyValuePair(Of String, DPFP.Template) In fp_col
                ' A new Result for every template, so Verified and FARAchieved describe only the
                ' current comparison.
                Dim result As New DPFP.Verification.Verification.Result()
                Verificator.Verify(features, singgleton.Value, result)
                ' The status line shows the FAR of the latest comparison, so after a full loop
                ' with no match it holds the last template's value; with an empty fp_col it keeps
                ' its previous text.
                UpdateStatus(result.FARAchieved)
                If (result.Verified) Then
                    MakeReport("The fingerprint was VERIFIED.")
                    clsTopMostMessageBox.Show("", contact_dll.getComName(singgleton.Key), MessageBoxButtons.OK, MessageBoxIcon.Information)

                    ' Leaving here skips the remaining templates and the NOT VERIFIED report, so
                    ' only the first matching customer is named.
                    Exit Sub
                End If
            Next
            ' Also reached when fp_col is empty, since the loop body never runs.
            MakeReport("The fingerprint was NOT VERIFIED.")

        End If
    End Sub
    ''' <summary>
    ''' Returns Nothing unless the extractor's feedback is Good; Process treats Nothing as a
    ''' rejected sample.
    ''' </summary>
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
    Protected Sub DrawPicture(ByVal bmp As Object)
        ' Control.Invoke runs _DrawPicture on the form's UI thread and waits for it to finish.
        Invoke(New FunctionCall(AddressOf _DrawPicture), New Object() {bmp})
    End Sub
    Private Sub _DrawPicture(ByVal bmp As Object)
        ' Scaling to picFP.Size means the image fills the box whatever the sample's own
        ' resolution.
        picFP.Image = New Bitmap(CType(bmp, Image), picFP.Size)    ' fit the image into the picture box
    End Sub

    Private Sub frmFPenroll_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        StopCapture()
    End Sub

    ''' <summary>
    ''' Order matters: Init must create Capturer before StartCapture can use it, and the templates
    ''' are loaded last.
    ''' </summary>
    Private Sub frmFPenroll_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        TopMost = WELSALIXAdmin3x.varTopMost
        StatusText.Text = ""

        Init()
        StartCapture()

        ' The verifier is created only when a capture object exists.
        If (Not Capturer Is Nothing) Then
            Verificator = New DPFP.Verification.Verification        ' Create a fingerprint template verificator
        End If
        UpdateStatus(0)

        ' Load the stored fingerprint templates
        btnOpen_Click(sender, e)
    End Sub
    Protected Sub UpdateStatus(ByVal FAR As Integer)
        ' Show "False accept rate" value
        SetStatus(String.Format("False Accept Rate (FAR) = {0}", FAR))
    End Sub
    ''' <summary>
    ''' Does nothing when Init produced no capture object; a failure to start is reported in the
    ''' prompt rather than thrown.
    ''' </summary>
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
    ''' A constructor failure is shown in a message box and leaves Capturer as Nothing, which turns
    ''' StartCapture and StopCapture into no-ops.
    ''' </summary>
    Protected Overridable Sub Init()
        Try
            Capturer = New DPFP.Capture.Capture()               ' Create a capture operation.

            If (Not Capturer Is Nothing) Then
                Capturer.EventHandler = Me                      ' Subscribe for capturing events.
            Else
                SetPrompt("Can't initiate capture operation!")
            End If
        Catch
            MessageBox.Show("Can't initiate capture operation!", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Protected Sub SetPrompt(ByVal text As Object)
        Invoke(New FunctionCall(AddressOf _SetPrompt), New Object() {text})
    End Sub
    Private Sub _SetPrompt(ByVal text As Object)
        Prompt.Text = CType(text, String)
    End Sub
    Public Sub OnComplete(ByVal Capture As Object, ByVal ReaderSerialNumber As String, ByVal Sample As DPFP.Sample) Implements DPFP.Capture.EventHandler.OnComplete
        MakeReport("The fingerprint sample was captured.")
        ' Process runs after the prompt is set, so the verification result reports follow these
        ' lines in StatusText.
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
    ''' <summary>
    ''' MakeReport appends a line to the running log in StatusText, while SetStatus replaces the
    ''' single-line StatusLine text.
    ''' </summary>
    Protected Sub MakeReport(ByVal status As Object)
        Invoke(New FunctionCall(AddressOf _MakeReport), New Object() {status})
    End Sub
    Private Sub _MakeReport(ByVal status As Object)
        StatusText.AppendText(CStr(status) & vbCrLf)
    End Sub
    Protected Sub SetStatus(ByVal status As Object)
        Invoke(New FunctionCall(AddressOf _SetStatus), New Object() {status})
    End Sub

    Private Sub _SetStatus(ByVal status As Object)
        StatusLine.Text = CStr(status)
    End Sub

    Private Sub btnOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpen.Click
        ' Also called from the Load handler, so pressing the button reloads the templates from
        ' contact_dll and drops the previous set.
        fp_col = contact_dll.loadCustomerFP()
    End Sub

End Class
