' Gathers keys typed in quick succession, as from a card reader acting as a keyboard, and on Enter
' stores the last four digits of the first 16-digit run before closing.
Imports System.Text.RegularExpressions

Public Class frmCardSwipe
    Public lastFourDigits As String = ""
    Private Sub frmRFID_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Static locals keep the timer and buffer between key events.
        Static sw As New Stopwatch
        Static sBarCodeScan As String = ""
        Dim msc As MatchCollection
        Dim BarCodeScanRegEx As String

        Select Case Val(e.KeyValue)
            Case 13
                sw.Stop()
                If sBarCodeScan.Length > 2 Then
                    BarCodeScanRegEx = "([0-9]{16})"
                    msc = Regex.Matches(sBarCodeScan, BarCodeScanRegEx, RegexOptions.IgnorePatternWhitespace)
                    If msc.Count > 0 Then
                        ' For a match "1234567812345678", length 16 gives Substring(12), so
                        ' "5678".
                        lastFourDigits = msc(0).ToString.Substring(CInt(msc(0).ToString.Length - 4))
                    End If
                End If

                sBarCodeScan = ""
                Me.Close()
            Case Else
                ' A gap over 30 ms restarts the buffer with this key and leaves the timer stopped
                ' at zero, so the next key is appended whatever its delay.
                If sw.ElapsedMilliseconds > 30 Then
                    sw.Stop()
                    sBarCodeScan = Chr(Val(e.KeyValue))
                    sw.Reset()
                Else
                    ' A gap of exactly 30 ms restarts the timer without appending the key.
                    If sw.ElapsedMilliseconds < 30 Then
                        sw.Reset()
                        sw.Start()
                        sBarCodeScan &= Chr(Val(e.KeyValue))
                    Else
                        sw.Reset()
                        sw.Start()
                    End If
                End If
        End Select
    End Sub

    Private Sub frmRFID_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
    End Sub
End Class
