''' <summary>
''' Pairs one creditmemodtl value with one BookKeeping.GL value so the two travel together.
''' </summary>
Public Structure creditNoteDtl
    Dim cn As creditmemodtl
    Dim gled As BookKeeping.GL
End Structure
