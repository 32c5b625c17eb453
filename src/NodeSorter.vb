''' <summary>
''' Compares TreeNodes as an IComparer: when both node names split on "-" into exactly two parts and
''' both second parts contain "D", the nodes compare by their displayed Text, otherwise by Name. For
''' example, names "A-D1" and "B-D2" are ordered by Text.
''' </summary>
Public Class NodeSorter
    Implements System.Collections.IComparer

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare

        Dim TreeNodeX As TreeNode = CType(x, TreeNode)
        Dim TreeNodeY As TreeNode = CType(y, TreeNode)

        Dim StringX() As String = TreeNodeX.Name.Split("-"c)
        Dim StringY() As String = TreeNodeY.Name.Split("-"c)
        If StringX.Count = 2 And StringY.Count = 2 Then
            If StringX(1).Contains("D") And StringY(1).Contains("D") Then
                Return [String].Compare(TreeNodeX.Text, TreeNodeY.Text)
            Else
                Return [String].Compare(TreeNodeX.Name, TreeNodeY.Name)
            End If
        Else
            Return [String].Compare(TreeNodeX.Name, TreeNodeY.Name)
        End If

    End Function
End Class
