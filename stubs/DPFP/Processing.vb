' Stand-in for DPFP.Processing of the DigitalPersona fingerprint SDK: feature extraction and
' enrolment. Without a reader no sample carries an image, so extraction gives no Good feedback and
' an enrolment only completes from feature sets that hold data.
Imports System.IO

Namespace DPFP.Processing

    Public Enum DataPurpose
        Unknown = 0
        Verification = 1
        Enrollment = 2
    End Enum

    Public Class FeatureExtraction
        ''' <summary>Takes the features of a sample. A sample with no image data gives feedback None and no features.</summary>
        Public Sub CreateFeatureSet(ByVal Sample As Global.DPFP.Sample, ByVal Purpose As DataPurpose, ByRef Feedback As Global.DPFP.Capture.CaptureFeedback, ByRef FeatureSet As Global.DPFP.FeatureSet)
            If Sample Is Nothing Then Throw New ArgumentNullException("Sample")
            If Sample.data Is Nothing OrElse Sample.data.Length = 0 Then
                Feedback = Global.DPFP.Capture.CaptureFeedback.None
                Return
            End If
            If FeatureSet Is Nothing Then FeatureSet = New Global.DPFP.FeatureSet()
            FeatureSet.data = CType(Sample.data.Clone(), Byte())
            Feedback = Global.DPFP.Capture.CaptureFeedback.Good
        End Sub
    End Class

    ''' <summary>Collects the feature sets of one finger (four, as the SDK asks) into a template.</summary>
    Public Class Enrollment
        Public Enum Status
            Unknown = 0
            Insufficient = 1
            Failed = 2
            Ready = 3
        End Enum

        Private Const FeaturesNeededTotal As Integer = 4
        Private ReadOnly collected As New List(Of Byte())
        Private finished As Global.DPFP.Template

        Public Sub AddFeatures(ByVal FeatureSet As Global.DPFP.FeatureSet)
            If FeatureSet Is Nothing OrElse FeatureSet.data Is Nothing Then Throw New ArgumentException("The feature set holds no fingerprint data.")
            If finished IsNot Nothing Then Throw New InvalidOperationException("The template is already complete.")
            collected.Add(FeatureSet.data)
            If collected.Count = FeaturesNeededTotal Then
                Using ms As New MemoryStream()
                    For Each part As Byte() In collected
                        ms.Write(BitConverter.GetBytes(part.Length), 0, 4)
                        ms.Write(part, 0, part.Length)
                    Next
                    finished = New Global.DPFP.Template()
                    finished.DeSerialize(ms.ToArray())
                End Using
            End If
        End Sub

        Public Sub Clear()
            collected.Clear()
            finished = Nothing
        End Sub

        Public ReadOnly Property TemplateStatus As Status
            Get
                If finished IsNot Nothing Then Return Status.Ready
                If collected.Count = 0 Then Return Status.Unknown
                Return Status.Insufficient
            End Get
        End Property

        Public ReadOnly Property Template As Global.DPFP.Template
            Get
                Return finished
            End Get
        End Property
    End Class

End Namespace
