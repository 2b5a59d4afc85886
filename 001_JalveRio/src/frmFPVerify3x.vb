' Verifies a scanned fingerprint against stored admin templates and, on a match, shows a top-most
' message with the value looked up for the matched admin id. On load the form creates the capture
' operation, registers itself as its event handler, starts capture, creates the verifier and then
' fills two template dictionaries from the database. Each finished scan arrives through OnComplete
' and goes to Process, which draws it, extracts a feature set and tests it against the primary
' pool and then the secondary pool. The status and prompt helpers go through Invoke so that
' capture callbacks can update the form's controls.
Imports DPFP
Imports DPFP.Capture
Imports DPFP.Processing
Imports DPFP.Verification
Imports System.Data.SqlClient

Public Class frmFPVerify3x
    Implements DPFP.Capture.EventHandler

    Private Enroller As DPFP.Processing.Enrollment          ' Enrolls during the registration
    ''' <summary>
    ''' Created in Load only when the capture object exists, so Process must not run before Load has
    ''' finished.
    ''' </summary>
    Private Verificator As DPFP.Verification.Verification
    Private Capturer As DPFP.Capture.Capture                ' Carries out the capturing process
    ''' <summary>
    ''' Overwritten for every row the loader reads, so after loading it holds the id from the last
    ''' row.
    ''' </summary>
    Public adminuuid As String
    ''' <summary>
    ''' Primary templates keyed by admin id, filled by btnOpen_Click and searched first by Process.
    ''' </summary>
    Dim fp_col As New Dictionary(Of String, DPFP.Template)
    ''' <summary>
    ''' Secondary templates, added only for ids whose primary template deserialized successfully.
    ''' </summary>
    Dim fp_col2 As New Dictionary(Of String, DPFP.Template)


    ''' <summary>
    ''' The first match ends the scan. Because the primary pool is searched first, an id found there
    ''' is never tested against its secondary template.
    ''' </summary>
    Protected Overridable Sub Process(ByVal Sample As DPFP.Sample)
        'Draw Picture'
        DrawPicture(ConvertSampleToBitmap(Sample))

        ' Process the sample and create a feature set for the verification purpose.
        Dim features As DPFP.FeatureSet = ExtractFeatures(Sample, DPFP.Processing.DataPurpose.Verification)

        ' Check quality of the sample and start verification if it's good
        If Not features Is Nothing Then
            ' Compare the feature set with our template
            For Each pair In fp_col
                ' A fresh result object for each comparison, so one template's outcome does not
                ' carry over to the next.
                Dim result As New DPFP.Verification.Verification.Result
                Verificator.Verify(features, pair.Value, result)
                ' Runs after every comparison, so the status line ends up showing the FAR of the
                ' last template tested.
                UpdateStatus(result.FARAchieved)
                If result.Verified Then
                    MakeReport("The fingerprint was VERIFIED.")
                    ' The message text is whatever getUserCode_Table returns for the matched
                    ' dictionary key.
                    ixlavel.WelsalixOnline.clsTopMostMessageBox.Show("", modGlobals.WELSALIXAdmin3x_local.getUserCode_Table(pair.Key), MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
            Next

            For Each pair In fp_col2
                Dim result As New DPFP.Verification.Verification.Result
                Verificator.Verify(features, pair.Value, result)
                UpdateStatus(result.FARAchieved)
                If result.Verified Then
                    MakeReport("The fingerprint was VERIFIED in 2nd fingerprint pool.")
                    ixlavel.WelsalixOnline.clsTopMostMessageBox.Show("", modGlobals.WELSALIXAdmin3x_local.getUserCode_Table(pair.Key), MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
            Next

            ' Reached only when no template in either pool matched. A poor-quality sample never
            ' gets here because its feature set is Nothing.
            MakeReport("The fingerprint was NOT VERIFIED.")
        End If
    End Sub

    Protected Function ExtractFeatures(ByVal Sample As DPFP.Sample, ByVal Purpose As DPFP.Processing.DataPurpose) As DPFP.FeatureSet
        Dim Extractor As DPFP.Processing.FeatureExtraction = New DPFP.Processing.FeatureExtraction()	' Create a feature extractor
        Dim feedback As DPFP.Capture.CaptureFeedback = DPFP.Capture.CaptureFeedback.None
        Dim features As New DPFP.FeatureSet
        Extractor.CreateFeatureSet(Sample, Purpose, feedback, features)
        ' Any feedback other than Good discards the features. The caller takes Nothing to mean the
        ' scan should be ignored.
        If (feedback = DPFP.Capture.CaptureFeedback.Good) Then
            Return features
        Else
            Return Nothing
        End If
    End Function

    Protected Sub DrawPicture(ByVal bmp As Object)
        ' Invoke runs the drawing on the form's UI thread and waits for it to finish, so it is
        ' safe to call from a capture event.
        Me.Invoke(New FunctionCall(AddressOf _DrawPicture), bmp)
    End Sub

    Private Sub _DrawPicture(ByVal bmp As Object)
        ' Makes a copy of the sample bitmap scaled to the picture box's current size.
        picFP.Image = New Bitmap(bmp, picFP.Size)
    End Sub

    Private Sub frmFPenroll_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        StopCapture()
    End Sub

    Private Sub frmFPenroll_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.TopMost = WELSALIXAdmin3x.varTopMost
        StatusText.Text = ""
        Init()
        ' Capture starts before any templates are loaded. A scan completed before btnOpen_Click
        ' returns would be compared against partly filled pools.
        StartCapture()
        If (Not Capturer Is Nothing) Then
            Verificator = New DPFP.Verification.Verification()
        End If
        UpdateStatus(0)
        ' Loads the templates immediately, which is the same work the button does.
        btnOpen_Click(sender, e)
    End Sub

    Protected Sub UpdateStatus(ByVal FAR As Integer)
        ' Show "False accept rate" value
        SetStatus(String.Format("False Accept Rate (FAR) = {0}", FAR))
    End Sub

    Protected Sub StartCapture()
        ' When Init failed the capture object is Nothing, so starting capture is skipped quietly
        ' and no events will arrive.
        If Not Capturer Is Nothing Then
            Try
                Capturer.StartCapture()
                SetPrompt("Using the fingerprint reader, scan your fingerprint.")
            Catch ex As Exception
                SetPrompt("Can't initiate capture!")
            End Try
        End If
    End Sub

    Protected Sub StopCapture()
        If Not Capturer Is Nothing Then
            Try
                Capturer.StopCapture()
            Catch ex As Exception
                SetPrompt("Can't terminate capture!")
            End Try
        End If
    End Sub

    Protected Overridable Sub Init()
        Try
            Capturer = New DPFP.Capture.Capture()				' Create a capture operation.
            If Not Capturer Is Nothing Then
                ' Registering the form here routes all reader events to the handler methods in the
                ' region below.
                Capturer.EventHandler = Me                          ' Subscribe for capturing events.
            Else
                SetPrompt("Can't initiate capture operation!")
            End If
        Catch ex As Exception
            MessageBox.Show("Can't initiate capture operation!", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Protected Sub SetPrompt(ByVal text)
        Me.Invoke(New FunctionCall(AddressOf _SetPrompt), text)
    End Sub

    Private Sub _SetPrompt(ByVal text)
        Prompt.Text = text
    End Sub

#Region "Event Handlers"
    ''' <summary>
    ''' Called by the capture component with the finished sample; all verification starts from here.
    ''' </summary>
    Public Sub OnComplete(ByVal Capture As Object, ByVal ReaderSerialNumber As String, ByVal Sample As DPFP.Sample) Implements DPFP.Capture.EventHandler.OnComplete
        MakeReport("The fingerprint sample was captured.")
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
#End Region

    Protected Sub MakeReport(ByVal status)
        Me.Invoke(New FunctionCall(AddressOf _MakeReport), status)
    End Sub

    Private Sub _MakeReport(ByVal status)
        ' Chr(13) + Chr(10) ends each report with a CR/LF pair, so each message appears on its own
        ' line.
        StatusText.AppendText(status + Chr(13) + Chr(10))
    End Sub

    Protected Sub SetStatus(ByVal status)
        Me.Invoke(New FunctionCall(AddressOf _SetStatus), status)
    End Sub

    Private Sub _SetStatus(ByVal status)
        StatusLine.Text = status
    End Sub


    Private Sub btnOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpen.Click
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        ' The join yields one row per fingerprint record that is not null and whose offline flag
        ' is not '3'. An admin with several such records therefore appears more than once.
        cmd.CommandText = "Select a.adminuuid, f.fingerprint, a.company_id From admin a Left Join fingerprint f On a.adminuuid = f.adminuuid where fingerprint is not null and (f.offline is null or f.offline != '3');"
        Dim dr As SqlDataReader = cmd.ExecuteReader
        While dr.Read
            adminuuid = dr.Item("adminuuid").ToString
            ' The template bytes are fetched separately for each id. The fingerprint column
            ' selected by the query is not read.
            Dim bytes As Byte() = employee3x_cls.getFingerPrint(adminuuid)
            If bytes Is Nothing Then
                'ignore
            Else
                Try
                    Dim fpr As New DPFP.Template
                    fpr.DeSerialize(bytes)
                    ' For a repeated id, Add throws. The empty Catch absorbs the exception, so the
                    ' template loaded first is the one kept.
                    fp_col.Add(adminuuid, fpr)
                    ' A failure while deserializing the secondary bytes still leaves the primary
                    ' template in fp_col.
                    bytes = employee3x_cls.getFingerPrint2(adminuuid)
                    If bytes IsNot Nothing Then
                        fpr = New DPFP.Template
                        fpr.DeSerialize(bytes)
                        fp_col2.Add(adminuuid, fpr)
                    End If

                Catch ex As Exception

                End Try
            End If

        End While
        ' The reader and connection are closed only on a normal exit. An exception from Open or
        ' ExecuteReader would skip these calls.
        dr.Close()
        cmd.Connection.Close()

    End Sub
End Class
