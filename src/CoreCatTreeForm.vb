Imports System.IO

''' <summary>
''' Builds a tree of core category, category and code nodes, fully expanded.
''' </summary>
Public Class CoreCatTreeForm

    Private ProjectPath As String = ""

    ''' <summary>
    ''' Call this before the form loads, since LoadTree reads ProjectPath.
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
        Dim ccid As String
        Dim cid As String
        Dim rootNode As TreeNode
        Dim node As TreeNode
        Dim cnode As TreeNode


        Dim CoreCategoryDT As DataTable = DB.GetCoreCategoryCodes(ProjectPath)

        If CoreCategoryDT.Rows.Count = 0 Then
            Exit Sub
        End If
        ' These values differ from the first row, so that row takes the new core category branch
        ' and rootNode is set before any later row adds to it.
        ccid = CoreCategoryDT.Rows(0).Item("CoreCategory") & "x"
        cid = CoreCategoryDT.Rows(0).Item("Category") & "x"

        rootNode = Nothing
        node = Nothing
        For Each dr As DataRow In CoreCategoryDT.Rows
            ' Rows must be grouped; a core category seen again after another one starts a second
            ' root node.
            If CStr(dr.Item("CoreCategory")) = ccid Then
                If CStr(dr.Item("Category")) <> cid Then
                    cid = CStr(dr.Item("Category"))
                    ' An empty category or code adds no node.
                    If cid <> "" Then
                        node = New TreeNode(cid)
                        rootNode.Nodes.Add(node)
                        cnode = node
                        If CStr(dr.Item("Code")) <> "" Then
                            cnode = New TreeNode(CStr(dr.Item("Code")))
                            node.Nodes.Add(cnode)
                        End If
                    End If
                Else
                    If CStr(dr.Item("Code")) <> "" Then
                        cnode = New TreeNode(CStr(dr.Item("Code")))
                        node.Nodes.Add(cnode)
                    End If
                End If
            Else
                ccid = CStr(dr.Item("CoreCategory"))
                rootNode = New TreeNode(ccid)
                Me.CodeTreeView.Nodes.Add(rootNode)
                cid = CStr(dr.Item("Category"))
                If cid <> "" Then
                    node = New TreeNode(cid)
                    rootNode.Nodes.Add(node)
                    cnode = node
                    If CStr(dr.Item("Code")) <> "" Then
                        cnode = New TreeNode(CStr(dr.Item("Code")))
                        node.Nodes.Add(cnode)
                    End If
                End If
            End If
        Next
        Me.CodeTreeView.ExpandAll()
    End Sub


End Class
