' Stand-in for DPFP.Verification of the DigitalPersona fingerprint SDK. The matching algorithm is the
' vendor's and is not here; a feature set is only reported as matching when its data is one of the
' samples the template was enrolled from.
Namespace DPFP.Verification

    Public Class Verification

        Public Class Result
            Public Property Verified As Boolean
            Public Property FARAchieved As Integer
        End Class

        Public Sub Verify(ByVal FeatureSet As Global.DPFP.FeatureSet, ByVal Template As Global.DPFP.Template, ByRef Result As Result)
            If FeatureSet Is Nothing Then Throw New ArgumentNullException("FeatureSet")
            If Template Is Nothing Then Throw New ArgumentNullException("Template")
            If Result Is Nothing Then Result = New Result()
            Result.Verified = False
            Result.FARAchieved = Integer.MaxValue
            If FeatureSet.data Is Nothing Then Return
            Dim bytes As Byte() = Nothing
            Template.Serialize(bytes)
            Dim pos As Integer = 0
            While pos + 4 <= bytes.Length
                Dim len As Integer = BitConverter.ToInt32(bytes, pos)
                pos += 4
                If len < 0 OrElse pos + len > bytes.Length Then Exit While
                Dim part(len - 1) As Byte
                Array.Copy(bytes, pos, part, 0, len)
                pos += len
                If part.SequenceEqual(FeatureSet.data) Then
                    Result.Verified = True
                    Result.FARAchieved = 0
                    Return
                End If
            End While
        End Sub
    End Class

End Namespace
