Imports System.Drawing.Printing
Public Class clsItemDetailPrinter

    Dim WithEvents printDoc As PrintDocument
    Dim img2Print As Image
    Public Sub print(ByVal text2Print As String, Optional ByVal height As Integer = 30, Optional ByVal width As Integer = 60)

        ' PrintDocument.Print raises the PrintPage event for each page, so the page drawing
        ' happens in printDoc_PrintPage below.
        printDoc.Print()
    End Sub

    Private Sub printDoc_PrintPage(sender As Object, e As PrintPageEventArgs) Handles printDoc.PrintPage

        Dim lines As Single
        Dim font As Font = New Font("Arial", WELSALIXAdmin3x.varPrinterFontSize, FontStyle.Regular)
        ' Counts how many lines of this font fit inside the margins; for example, a margin height
        ' of 1000 with a 20-unit font height gives 50 lines.
        lines = e.MarginBounds.Height / font.GetHeight(e.Graphics)

    End Sub
End Class
