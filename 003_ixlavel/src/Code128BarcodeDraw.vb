' Declares an empty class named Code128BarcodeDraw, with no fields, properties or methods.
Imports System.Drawing.Printing
Class Code128BarcodeDraw
End Class
