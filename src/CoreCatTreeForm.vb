' Builds a tree view of core categories, categories and codes from the rows that
' DB.GetCoreCategoryCodes returns for ProjectPath. SetProject has to run before the form loads,
' because the Load handler calls LoadTree, which reads ProjectPath. Each change of CoreCategory
' value in row order starts a root node. A change of Category under that root adds a child node,
' and each non-empty Code adds a node beneath the current category.
Imports System.IO

Public Class CoreCatTreeForm

    Private ProjectPath As String = ""

    ''' <summary>
    ''' Stores the path that LoadTree reads and shows only the file name without its extension, so a
    ''' path ending in Survey.db shows "Project: Survey".
    ''' </summary>
    Sub SetProject(ByVal CurrentProjectPath As String)
        ProjectPath = CurrentProjectPath
        ProjectLabel.Text = "Project: " & Path.GetFileNameWithoutExtension(CurrentProjectPath)
    End Sub

    Private Sub CoreCatTreeForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Text = GlobalOpC.CurrentProject.CoreCategoryHeader & " Tree View"
        LoadTree()
    End Sub

    Private Sub LoadTree()
        Dim coreCategoryName As String
        Dim categoryName As String
        Dim rootNode As TreeNode
        Dim node As TreeNode
        Dim codeNode As TreeNode


        Dim CoreCategoryDT As DataTable = DB.GetCoreCategoryCodes(ProjectPath)

        If CoreCategoryDT.Rows.Count = 0 Then
            Exit Sub
        End If
        ' These values differ from the first row, so that row takes the new core categoryName branch
        ' and rootNode is set before any later row adds to it.
        coreCategoryName = CoreCategoryDT.Rows(0).Item("CoreCategory") & "x"
        categoryName = CoreCategoryDT.Rows(0).Item("Category") & "x"

        rootNode = Nothing
        node = Nothing
        ' Example: rows (A,X,1), (A,X,2), (A,Y,""), (B,Z,3) give root A holding X with codes 1 and
        ' 2, then Y with no code, then root B holding Z with code 3.
        For Each dr As DataRow In CoreCategoryDT.Rows
            ' Rows must be grouped; a core categoryName seen again after another one starts a second
            ' root node.
            If CStr(dr.Item("CoreCategory")) = coreCategoryName Then
                If CStr(dr.Item("Category")) <> categoryName Then
                    categoryName = CStr(dr.Item("Category"))
                    ' An empty categoryName or code adds no node.
                    If categoryName <> "" Then
                        node = New TreeNode(categoryName)
                        rootNode.Nodes.Add(node)
                        codeNode = node
                        If CStr(dr.Item("Code")) <> "" Then
                            codeNode = New TreeNode(CStr(dr.Item("Code")))
                            node.Nodes.Add(codeNode)
                        End If
                    End If
                Else
                    ' Same category as the previous row, so the code goes under the category node
                    ' made earlier.
                    If CStr(dr.Item("Code")) <> "" Then
                        codeNode = New TreeNode(CStr(dr.Item("Code")))
                        node.Nodes.Add(codeNode)
                    End If
                End If
            Else
                ' A new core category also resets categoryName to this row's value, so the next
                ' row is compared against it.
                coreCategoryName = CStr(dr.Item("CoreCategory"))
                rootNode = New TreeNode(coreCategoryName)
                Me.CodeTreeView.Nodes.Add(rootNode)
                categoryName = CStr(dr.Item("Category"))
                If categoryName <> "" Then
                    node = New TreeNode(categoryName)
                    rootNode.Nodes.Add(node)
                    codeNode = node
                    If CStr(dr.Item("Code")) <> "" Then
                        codeNode = New TreeNode(CStr(dr.Item("Code")))
                        node.Nodes.Add(codeNode)
                    End If
                End If
            End If
        Next
        ' Expands every level so all codes are visible once the form opens.
        Me.CodeTreeView.ExpandAll()
    End Sub


End Class
