Imports System.Collections

Namespace Gui.Controls
    Public Class SolutionExplorerTreeNodeSorter
        Implements IComparer

        ''' <summary>
        ''' Orders by node type, then by text. Each node becomes its type number followed by its
        ''' text: a Folder named Src gives "5Src" and a File named A.vb gives "6A.vb", which puts
        ''' the folder first. This holds while every type number is a single digit, and both
        ''' arguments must be SolutionExplorerTreeNode or DirectCast throws.
        ''' </summary>
        Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            Dim s1 As SolutionExplorerTreeNode = DirectCast(x, SolutionExplorerTreeNode)
            Dim s2 As SolutionExplorerTreeNode = DirectCast(y, SolutionExplorerTreeNode)

            Dim topNode1 As String = String.Format(System.Globalization.CultureInfo.CurrentCulture, "{0}{1}", Convert.ToInt16(s1.NodeType), s1.Text)
            Dim topNode2 As String = String.Format(System.Globalization.CultureInfo.CurrentCulture, "{0}{1}", Convert.ToInt16(s2.NodeType), s2.Text)

            Return String.Compare(topNode1, topNode2)
        End Function
    End Class
End Namespace
