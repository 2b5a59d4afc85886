' Saves and restores DevExpress grid column layouts, one file per grid, in a layout folder under
' the path given to the constructor. Each file is named from a GridName member. saveLayout writes
' each visible column as comma-separated key=value pairs (name, width, sort, VisibleIndex,
' visible) and joins the columns with semicolons. It then hands the text to the WelsalixTripleDes
' helper's Encrypt and SaveToFile. loadSetting, loadSavedField and getColumnProperties read the
' file back through the same helper, split it the same way, and either apply the values to a grid
' or return them as text.
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Grid
Imports ixlavel

Public Class clsLayoutSetting

    ''' <summary>
    ''' Each member's ToString becomes the file name stem, so POSMain maps to POSMain.lyd. Renaming
    ''' a member leaves its saved layout file unreachable.
    ''' </summary>
    Enum GridName
        AgingDetail
        AttnClockRecent
        BarcodePrinter
        ContactList
        DualScreenItem
        Inventory
        InvoiceListDtl
        InvoiceNew
        ItemList
        ItemPrice
        MatchedReceipt
        PaymentHistory
        PurchaseOrder
        POSMain
        QueueMngCollect
        QueueMngGarbage
        QueueMngHist
        QueueOnlineOnline
        QueueOnlineOffline
        ReceiptList
        ReceiptDetail
        ReceiptStatusKitchen
        SearchCustomer
        StockCount
    End Enum

    ''' <summary>
    ''' Root folder, always stored with a trailing backslash by the constructor; every layout file
    ''' lives in its layout subfolder.
    ''' </summary>
    Dim _settingpath As String

    ''' <summary>
    ''' Builds the full path from the root, the layout folder, the enum name and the .lyd extension.
    ''' </summary>
    Private Function getFileName(ByVal grid_name As GridName) As String
        Dim result As String = ""
        result = _settingpath & "\layout" & "\" & grid_name.ToString & ".lyd"
        Return result
    End Function

    ''' <summary>
    ''' Once the file is gone, loadSetting leaves the grid untouched, because it only acts when the
    ''' file exists.
    ''' </summary>
    Public Sub deleteLayout(ByVal g As GridView, ByVal grid_name As String)
        Dim file_name As String = getFileName(grid_name)
        If IO.File.Exists(file_name) Then
            IO.File.Delete(file_name)
        End If
    End Sub

    Public Sub saveLayout(ByVal g As GridView, ByVal grid_name As String)

        ' The folder is created first because writing into a missing directory would fail.
        If IO.Directory.Exists(_settingpath & "\layout") = False Then
            IO.Directory.CreateDirectory(_settingpath & "\layout")
        End If

        Dim file_name As String = getFileName(grid_name)
        ' Only columns currently shown are written. loadSetting hides any column it cannot find in
        ' the file, so columns hidden at save time stay hidden after a reload.
        Dim gc As Columns.GridColumnReadOnlyCollection = g.VisibleColumns
        Dim content As String = ""
        For Each col As Columns.GridColumn In gc
            Dim one_line As String = ""
            one_line = "name=" & col.Name
            one_line += ",width=" & col.Width.ToString
            one_line += ",sort=" & col.SortOrder.ToString
            one_line += ",VisibleIndex=" & col.VisibleIndex.ToString
            one_line += ",visible=" & col.Visible.ToString()
            ' Semicolons separate columns and commas separate fields, so a column name containing
            ' either character would split wrongly when read back.
            If content = "" Then
                content = one_line
            Else
                content += ";" & one_line
            End If
        Next

        Dim des3 As New ixlavel.WelsalixTripleDes

        des3.SaveToFile(des3.Encrypt(content), file_name)
    End Sub

    Public Function loadSavedField(ByVal grid_name As GridName) As String

        Dim file_name As String = getFileName(grid_name)

        If IO.File.Exists(file_name) Then
            Dim des3 As New WelsalixTripleDes
            Dim files As String()

            Dim encrypted_value As String = ""
            ' The returned text is split on semicolons exactly as saveLayout joined it.
            Dim f As String = des3.ReadFile(file_name, encrypted_value)
            files = Split(f, ";")
            Dim i As String = ""
            Dim hh As String() = Nothing
            Dim qq As String()

            For Each p As String In files
                ' Only entries whose name starts with col are collected. For name=colQty,width=80
                ' the part before the first comma is name=colQty, and its value colQty is
                ' appended, so two such columns yield colQty,colPrice.
                If p.StartsWith("name=col") = True Then
                    qq = Split(p, ",", 2)
                    hh = Split(qq(0), "=")
                    If i <> "" Then
                        i &= ","
                    End If
                    i &= hh(1)
                End If
            Next
            Return i

        End If

        ' With no saved file, the result is an empty string.
        Return ""


    End Function

    ''' <summary>
    ''' Walks every column of the grid, not just the visible ones, and for each column scans all
    ''' saved entries for its name.
    ''' </summary>
    Public Sub loadSetting(ByRef grid_view As GridView, ByVal grid_name As GridName)

        Dim file_name As String = getFileName(grid_name)

        If IO.File.Exists(file_name) Then
            Dim des3 As New WelsalixTripleDes
            Dim files As String()

            Dim encrypted_value As String = ""
            Dim f As String = des3.ReadFile(file_name, encrypted_value)
            ' An existing but empty file splits into one empty entry that matches nothing, so
            ' every column ends up hidden.
            files = Split(f, ";")

            Dim gc As DevExpress.XtraGrid.Columns.GridColumnCollection = grid_view.Columns

            Dim i As Integer = 0

            For Each col As DevExpress.XtraGrid.Columns.GridColumn In gc


                Dim goFound As Boolean = False

                For Each p As String In files
                    Dim h As String() = Split(p, "=", 2)
                    Select Case h(0).ToString.Trim
                        Case "name"
                            Dim name As String = h(1).ToString.Trim

                            ' Requiring the trailing comma makes the match exact: colQty does not
                            ' match an entry for colQtyTotal.
                            If name.StartsWith(col.Name & ",") Then
                                goFound = True

                                Dim jj As String() = p.Split(",")
                                For Each jj_str As String In jj
                                    Dim hh As String() = Split(jj_str, "=", 2)
                                    Select Case hh(0).ToString.Trim
                                        Case "width"
                                            ' Val reads the leading number of the text, so
                                            ' width=80 sets 80.
                                            col.Width = Val(hh(1))
                                        Case "sort"
                                            ' The sort text is the enum name saveLayout wrote,
                                            ' compared against None and the names of
                                            ' SortOrder.Ascending and Descending; any other text
                                            ' leaves the current sort unchanged.
                                            If hh(1) = "None" Then
                                                col.SortOrder = DevExpress.Data.ColumnSortOrder.None
                                            ElseIf hh(1) = SortOrder.Ascending.ToString Then
                                                col.SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
                                            ElseIf hh(1) = SortOrder.Descending.ToString Then
                                                col.SortOrder = DevExpress.Data.ColumnSortOrder.Descending
                                            End If
                                        Case "VisibleIndex"
                                            col.VisibleIndex = Val(hh(1))
                                        Case "visible"
                                            If hh(1) = "True" Then
                                                col.Visible = True
                                            Else
                                                col.Visible = False
                                            End If
                                    End Select
                                Next
                            End If
                    End Select

                Next

                ' A column missing from the file was not visible when saved, so it is hidden to
                ' reproduce that layout.
                If goFound = False Then
                    col.Visible = False
                End If

            Next

        End If


    End Sub

    ''' <summary>
    ''' Looks up one saved property of one column, accepting the name with or without the col
    ''' prefix, and returns it as text.
    ''' </summary>
    Public Function getColumnProperties(ByVal grid_name As GridName, ByVal columnName As String, ByVal searchProperty As String) As String

        Dim file_name As String = getFileName(grid_name)

        If IO.File.Exists(file_name) Then
            Dim des3 As New WelsalixTripleDes
            Dim files As String()

            Dim encrypted_value As String = ""
            Dim f As String = des3.ReadFile(file_name, encrypted_value)
            files = Split(f, ";")

            Dim i As Integer = 0
            Dim found As Boolean = False
            For Each p As String In files
                Dim h As String() = Split(p, "=", 2)
                Select Case h(0).ToString.Trim
                    Case "name"
                        Dim name As String = h(1).ToString.Trim
                        ' For columnName Qty and searchProperty width, an entry starting
                        ' name=colQty,width=80 returns 80; the first matching entry wins.
                        If name.StartsWith("col" & columnName & ",") Or name.StartsWith(columnName & ",") Then
                            found = True
                            Dim jj As String() = p.Split(",")
                            For Each jj_str As String In jj
                                Dim hh As String() = Split(jj_str, "=", 2)
                                If hh(0).ToString.Trim = "width" And searchProperty = "width" Then
                                    Return hh(1)
                                ElseIf hh(0).ToString.Trim = "sort" And searchProperty = "sort" Then
                                    Return hh(1)
                                ElseIf hh(0).ToString.Trim = "VisibleIndex" And searchProperty = "VisibleIndex" Then
                                    Return hh(1)
                                ElseIf hh(0).ToString.Trim = "visible" And searchProperty = "visible" Then
                                    ' Visibility is returned in lowercase as true or false,
                                    ' whatever the saved casing.
                                    If hh(1) = "True" Then
                                        Return "true"
                                    Else
                                        Return "false"
                                    End If
                                End If
                            Next
                        End If
                End Select

            Next
            ' Every miss returns false: no file, no matching column, or a property name that is
            ' not recognised. Callers asking for width or sort must therefore treat false as not
            ' found.
            If found = False Then
                Return "false"
            End If

        End If
        Return "false"

    End Function


    Sub New(ByVal settingPath As String)

        ' The backslash is added only when absent, so C:\cfg and C:\cfg\ give the same root.
        If settingPath.EndsWith("\") Then
            _settingpath = settingPath
        Else
            _settingpath = settingPath & "\"
        End If

    End Sub

End Class
