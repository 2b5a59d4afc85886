''' <summary>
''' Collects every descendant control in depth-first pre-order, so each child is added before its
''' own descendants and before its next sibling. The Form overload starts the walk and recurses
''' through the Control overload. That overload returns Nothing for a control without children. The
''' recursion calls it only when HasChildren is true, so AddRange never receives Nothing; direct
''' callers of the Control overload must handle it.
''' </summary>
Module WinformControlExtensions
    Public Function FindAllChildren(ByRef StartingContainer As Form) As List(Of Control)
        Dim FoundControls As List(Of Control) = New List(Of Control)()

        For Each ctl As Control In StartingContainer.Controls
            FoundControls.Add(ctl)
            If ctl.HasChildren = True Then
                FoundControls.AddRange(FindAllChildren(ctl))
            End If
        Next

        Return FoundControls
    End Function
    Public Function FindAllChildren(ByRef StartingContainer As Control) As List(Of Control)
        Dim FoundControls As List(Of Control) = New List(Of Control)()

        If StartingContainer.HasChildren = False Then
            Return Nothing
        End If

        For Each ctl As Control In StartingContainer.Controls
            FoundControls.Add(ctl)
            If ctl.HasChildren = True Then
                FoundControls.AddRange(FindAllChildren(ctl))
            End If
        Next

        Return FoundControls
    End Function
End Module
