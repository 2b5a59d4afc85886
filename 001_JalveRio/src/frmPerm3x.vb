''' <summary>
''' Builds a read-only permission tree for one admin. Top menus, submenus and sub-submenus come from
''' the three-level key array in employee3x_cls.availableMenu, and each key's caption comes from
''' getMenuName. Each key is added as a node keyed by its menu key, so the nested Nodes.Item lookups
''' can find parent nodes later. Items missing from the admin's comma-separated privilege list are
''' shaded gray.
''' </summary>
Public Class frmPerm3x
    ''' <summary>
    ''' Must be set before the form loads, because Load reads it to fetch the privileges.
    ''' </summary>
    Public adminuuid As String
    Private Sub frmPerm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost


        Dim adminPrivilege() As String = Nothing
        If adminuuid <> "" Then
            Dim strAdminPrivilege As String
            strAdminPrivilege = employee3x_cls.getAdminPrivilege(adminuuid)
            ' A list such as "A,B" becomes {"A","B"}, and membership is then tested by exact
            ' string match.
            adminPrivilege = Split(strAdminPrivilege, ",")
        End If



        Dim strMenuTree(,,) As String

        permTree.Nodes.Clear()

        strMenuTree = employee3x_cls.availableMenu

        ' Each level is scanned up to a fixed bound (51 top menus, 41 entries per lower level),
        ' and the first empty key ends that level.
        For i = 0 To 50
            If strMenuTree(i, 0, 0) = "" Then
                Exit For
            End If
            '30-10-2017
            Dim strMenuName As String
            strMenuName = employee3x_cls.getMenuName(strMenuTree(i, 0, 0))
            permTree.Nodes.Add(strMenuTree(i, 0, 0), strMenuName)
            If Not adminPrivilege.Contains(strMenuTree(i, 0, 0)) Then
                ' Gray marks a top menu that is not in the privilege list.
                permTree.Nodes.Item(strMenuTree(i, 0, 0)).BackColor = Color.Gray
            End If

            For j = 0 To 40
                If strMenuTree(i, j, 0) = "" Then
                    Exit For
                End If
                '30-10-2017
                Dim strSubMenuName As String
                strSubMenuName = employee3x_cls.getMenuName(strMenuTree(i, j, 0))
                permTree.Nodes.Item(strMenuTree(i, 0, 0)).Nodes.Add(strMenuTree(i, j, 0), strSubMenuName)

                ' This check uses the top-level key, so a submenu is grayed only when its parent
                ' menu lacks the privilege.
                If Not adminPrivilege.Contains(strMenuTree(i, 0, 0)) Then
                    permTree.Nodes.Item(strMenuTree(i, 0, 0)).Nodes.Item(strMenuTree(i, j, 0)).BackColor = Color.Gray
                End If

                For k = 0 To 40
                    If strMenuTree(i, j, k) = "" Then
                        Exit For
                    End If
                    '30-10-2017
                    Dim strSubMenuName2 As String
                    strSubMenuName2 = employee3x_cls.getMenuName(strMenuTree(i, j, k))
                    permTree.Nodes.Item(strMenuTree(i, 0, 0)).Nodes.Item(strMenuTree(i, j, 0)).Nodes.Add(strMenuTree(i, j, k), strSubMenuName2)

                    ' Unlike the submenu check, this tests the leaf's own key.
                    If Not adminPrivilege.Contains(strMenuTree(i, j, k)) Then
                        permTree.Nodes.Item(strMenuTree(i, 0, 0)).Nodes.Item(strMenuTree(i, j, 0)).Nodes.Item(strMenuTree(i, j, k)).BackColor = Color.Gray
                    End If

                Next
            Next
        Next

    End Sub
End Class
