' Turns a numeric key press into a click on the matching button in the panel currently shown. In
' the category, item and set views the index picks the button directly. The type panel mixes
' sub-category, type and item buttons, so its controls are sorted by background color and counted
' by kind to find the right button.
Imports System.Data.SqlServerCe
Imports System.Net.Mail
Imports System.Security.Cryptography
Imports ixlavel.PosDLL
Imports Tamir.SharpSSH
Imports System.Web.HttpUtility
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Layout.ViewInfo
Imports DevExpress.XtraReports.UI
Partial Public Class clsPOS

    Private Sub keyBindsButtons(ByVal i As Integer, ByRef currentView As String, ByRef p_type As System.Windows.Forms.Panel, ByRef catButton() As Button, ByRef subCatBtn() As Button, ByRef typeBtn() As Button, ByRef ItemBtn() As Button, ByRef setBtn() As Button)
        If currentView = "p_category" Then
            catButton(i).PerformClick()
        ElseIf currentView = "p_item" Then
            ItemBtn(i).PerformClick()
        ElseIf currentView = "p_type" Then
            Dim color As String = ""
            Dim isType As String = ""
            Dim item As Integer
            Dim sub_ As Integer = 0
            Dim type As Integer = 0
            item = 0

            ' Each counter is raised before the x = i check, so the button clicked is count minus
            ' one. For example, controls sub, type, sub with i = 2 give sub_ = 2 and click
            ' subCatBtn(1).
            For x As Integer = 0 To p_type.Controls.Count - 1
                color = p_type.Controls.Item(x).BackColor.ToString()
                ' The match uses the text of Color.ToString, so only these exact ARGB values are
                ' recognised. Any other color counts as an item.
                If color = "Color [A=255, R=153, G=153, B=153]" Then
                    'Sub
                    isType = "sub"
                    sub_ += 1
                ElseIf color = "Color [A=255, R=71, G=66, B=63]" Then
                    'type
                    isType = "type"
                    type += 1
                Else
                    'item
                    isType = "item"
                    item += 1
                End If

                If x = i Then
                    If isType = "sub" Then
                        subCatBtn(sub_ - 1).PerformClick()
                        Exit For
                    ElseIf isType = "type" Then
                        typeBtn(type - 1).PerformClick()
                        Exit For
                    ElseIf isType = "item" Then
                        ItemBtn(item - 1).PerformClick()
                        Exit For
                    End If
                    Exit For
                End If

            Next
        ElseIf currentView = "p_set" Then
            setBtn(i).PerformClick()
        End If
    End Sub

End Class
