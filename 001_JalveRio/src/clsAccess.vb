''' <summary>
''' Applies changed display settings to the forms that are open.
''' </summary>
Public Class clsAccess

    ''' <summary>
    ''' Lays out the sale grid of every open POS form again, so the columns shown and their widths
    ''' follow the POS display settings just saved.
    ''' </summary>
    Public Sub UpdateTableColumnsWidth()
        For Each frm As Form In Application.OpenForms
            If TypeOf frm Is frmPOS4 Then
                CType(frm, frmPOS4).layoutPOS(True)
            ElseIf TypeOf frm Is frmPOS25x Then
                CType(frm, frmPOS25x).layoutPOS(True)
            End If
        Next
    End Sub

End Class
