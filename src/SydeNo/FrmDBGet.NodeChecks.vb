#Region "IMPORTS"
Imports System.IO

Imports System.Drawing.Drawing2D

Imports Microsoft.Office.Interop.Excel
Imports System.Data.OleDb
Imports System.Data.Sql
#End Region

Namespace SydeNo
Partial Public Class FrmDBGet
    Inherits System.Windows.Forms.Form

#Region "Methods"

    Private Sub ForceUncheckNodes(ByRef TView As System.Windows.Forms.TreeView, ByRef SkipNode As System.Windows.Forms.TreeNode, Optional ByVal TVNodes As System.Windows.Forms.TreeNodeCollection = Nothing)
        '26OCT10 -  this procedure is used to undo a checked node when all parents are applied (force select) via the tree
        'allows minimum selection to be done by users to select all thus minimizing the number of mouse clicks
        'Must remember to uncheck all check boxes before beginning a new selection which is done when the parent changs in grid
        Dim tNode As Integer
        Dim newIndex As Integer
        Try
            If TVNodes Is Nothing Then TVNodes = TView.Nodes
            With TVNodes
                For tNode = 0 To .Count - 1
                    'uncheck all nodes except for (i.e., SkipNode)
                    If .Item(tNode) IsNot SkipNode And .Item(tNode).Level <> 5 And .Item(tNode).Level >= 3 And _
                        .Item(tNode).SelectedImageIndex < gNoImageIndexStart Then
                        ' A node counts as checked while its SelectedImageIndex is below
                        ' gNoImageIndexStart; adding gImageCount moves it to the matching
                        ' unchecked icon, e.g. index 2 plus 4 gives 6.
                        newIndex = .Item(tNode).ImageIndex + gImageCount
                        .Item(tNode).ImageIndex = newIndex
                        .Item(tNode).SelectedImageIndex = newIndex
                    End If
                    ' The skipped node's whole subtree is left alone, so its checked children stay
                    ' checked.
                    If .Item(tNode) IsNot SkipNode Then
                        ForceUncheckNodes(TView, SkipNode, .Item(tNode).Nodes)
                    End If
                Next tNode
            End With
        Catch ex As Exception
            ' Errors are shown and not rethrown, so nodes already unchecked stay unchecked.
            MessageBox.Show(ex.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)  'Display error msg
        End Try

    End Sub
    Private Sub CountCheckedNodes(ByRef TView As System.Windows.Forms.TreeView, Optional ByVal TVNodes As System.Windows.Forms.TreeNodeCollection = Nothing)
        'used to count to make certain if the number of nodes greater than one before the search is done.  user is warned about time delays.
        Dim tNode As Integer
        Try
            If TVNodes Is Nothing Then TVNodes = TView.Nodes
            With TVNodes
                For tNode = 0 To .Count - 1
                    ' Exit Sub also skips the remaining siblings in this collection, not just this
                    ' node.
                    If .Item(tNode).Level = 5 Then Exit Sub
                    ' Only leaves or level 4 nodes are counted, so a checked level 3 node with
                    ' children adds nothing itself.
                    If .Item(tNode).Level >= 3 And _
                        .Item(tNode).SelectedImageIndex < gNoImageIndexStart And (.Item(tNode).GetNodeCount(False) = 0 Or .Item(tNode).Level = 4) Then mCheckCount += 1
                    CountCheckedNodes(TView, .Item(tNode).Nodes)
                Next tNode
            End With
        Catch ex As Exception
            MessageBox.Show(ex.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)  'Display error msg
        End Try

    End Sub
#End Region

End Class
End Namespace
