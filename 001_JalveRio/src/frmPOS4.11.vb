' Removes every point-of-sale grid row carrying a given item identifier, and mirrors the removal
' on a second display when dual-screen mode is on. Also resolves a category's main parent
' identifier from a preloaded dictionary.
#Region "Imports"

Imports System.Data.SqlClient
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.LookAndFeel
Imports DevExpress.Skins
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.BandedGrid
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports DevExpress.XtraTabbedMdi
Imports DevExpress.XtraBars.Ribbon
Imports DevExpress.XtraBars
Imports DevExpress.XtraGrid.Views.Grid
Imports System.Drawing.Printing
Imports VoIPSDK.Windows.VoIPSDKDemo.VoIPSDKGuiControls


Imports System.Windows.Forms.Screen
Imports MySql.Data.MySqlClient
Imports JalveRio.UserClient

#End Region


Partial Public Class frmPOS4
    Inherits System.Windows.Forms.Form

    Public Function removeItemFromPOSByitemuuid(ByVal itemuuid As String) As Boolean
        removeItemFromPOSByitemuuid = False
        ' Walks backwards so that deleting a row does not shift the positions of rows not yet
        ' checked.
        For r As Integer = gvPOS.RowCount - 1 To 0 Step -1
            Dim datarow As DataRow = gvPOS.GetDataRow(r)
            If datarow("itemuuid") = itemuuid Then
                datarow.Delete()
                If modGlobals.WELSALIXAdmin3x.varDualScreen Then

                    Try
                        ' Reuses grid index r, so it relies on the second display's table keeping
                        ' the same row order. Any exception is swallowed so the grid removal still
                        ' stands.
                        frm2ndDisplay3x.dtItem.Rows.RemoveAt(r)

                    Catch ex As Exception

                    End Try



                End If
                ' The loop continues, so all matches are removed. True means at least one matched.
                removeItemFromPOSByitemuuid = True
            End If
        Next
    End Function


    Public Function returnMainParentuuid(ByVal categoryuuid As String) As String
        If categoryuuid = "" Then
            Return ""
        Else
            If dic_cateuuid_uuid_all.ContainsKey(categoryuuid) Then
                Dim temp As String = dic_cateuuid_uuid_all(categoryuuid)
                ' Keeps the text before the first "|" and then before the first ",". For example,
                ' "A,B|C" gives "A".
                Return temp.Split(New Char() {CChar("|")})(0).Split(New Char() {CChar(",")})(0)

            End If
            ' An unknown category yields the same empty result as an empty input.
            Return ""

        End If
    End Function
End Class
