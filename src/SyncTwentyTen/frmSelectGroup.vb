''' <summary>
''' Logs into the framework with the admin username, password and database typed on
''' frmMainInterface. It then reads all groups sorted by hierarchy level and fills TreeViewGroup,
''' with top-level groups as root nodes and each deeper group under its parent. Every node carries
''' the group ID as both its key and its Tag. SelectGroup copies the chosen node's name and ID back
''' to the main form, and CancelGroup reshows the main form. Unhandled errors jump to LocalULtimo,
''' which reports through PCRM_Status_Handling_Module and exits.
''' </summary>
Public Class frmSelectGroup


    Private Sub frmSelectGroup_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        On Error GoTo LocalULtimo
        On Error GoTo LocalULtimo

        Dim GroupMain_Node As TreeNode, GroupChild_Node As TreeNode

        Dim strUserName As String = frmMainInterface.txtAdminUsername.Text
        Dim strPassword As String = frmMainInterface.txtAdminPassword.Text
        Dim strDatabaseName As String = frmMainInterface.txtDatabase.Text

        ' A failed login logs out of the framework, tells the user and closes the form before any
        ' groups are read.
        Dim LoginDetails As Login_Record = actLOGIN.ACT_Login_With_Username_And_Password(strUserName, strUserName, strPassword, strDatabaseName, True)
        If LoginDetails.bolLoginSuccess = False Then
            Logout_From_ACTFM()
            MsgBox("Login Failed!")
            Me.Close()
            Exit Sub
        End If

        Dim Groups As Act.Framework.Groups.GroupList
        Dim sortDirection As System.Windows.Forms.SortOrder = Windows.Forms.SortOrder.Descending
        Dim hierlevelFieldDescriptor As Act.Framework.Groups.GroupFieldDescriptor = ACTFM.Groups.GetGroupFieldDescriptor("TBL_GROUP.HIERLEVEL")
        Dim sortByHierlevel As Act.Shared.Collections.SortCriteria = New Act.Shared.Collections.SortCriteria(hierlevelFieldDescriptor, sortDirection)
        Groups = ACTFM.Groups.GetGroups(sortByHierlevel)


        On Error GoTo LocalULtimo

        Me.Show()

        ' Each pass of the outer loop walks every group and adds only those at level intIndex, so
        ' a parent is in the tree before its children. bolInner stays True when a pass finds no
        ' group at that level, and that ends the loop: with levels 0, 1 and 2 present, passes 0 to
        ' 2 add nodes and pass 3 exits.
        Dim intIndex As Integer = 0
        Dim bolInner As Boolean = True
        Do
            For Each objGroup As Act.Framework.Groups.Group In
                Groups

                If objGroup.HierarchyLevel = intIndex Then
                    bolInner = False
                End If

                If Not objGroup.HierarchyLevel = intIndex Then
                    Continue For
                End If

                If objGroup.HierarchyLevel = 0 Then
                    ' When bolOnErrorResumeNext is set, a failure while adding one node is cleared
                    ' and the LocalULtimo handler is re-armed, so loading goes on with the next
                    ' group.
                    If bolOnErrorResumeNext = True Then
                        On Error Resume Next
                    End If
                    GroupMain_Node = TreeViewGroup.Nodes.Add(objGroup.ID.ToString, objGroup.Name.ToString)
                    GroupMain_Node.Tag = objGroup.ID.ToString
                    If Err.Number <> 0 Then
                        Err.Clear()
                        On Error GoTo LocalULtimo
                    End If
                Else
                    If bolOnErrorResumeNext = True Then
                        On Error Resume Next
                    End If
                    GroupMain_Node = Find_Tree_Group_Node(objGroup.ParentID.ToString)
                    ' Nodes.Find searches every level by key, and each node's key is its group ID,
                    ' so the first match is the parent node.
                    Dim TreeNodeArray() As TreeNode = TreeViewGroup.Nodes.Find(objGroup.ParentID.ToString, True)
                    GroupChild_Node = TreeNodeArray(0).Nodes.Add(objGroup.ID.ToString, objGroup.Name)
                    GroupChild_Node.Tag = objGroup.ID.ToString
                    If Err.Number <> 0 Then
                        Err.Clear()
                        On Error GoTo LocalULtimo
                    End If
                End If

            Next  'Process groups

            intIndex = intIndex + 1

            If bolInner = False Then
                bolInner = True
            Else
                Exit Do
            End If

        Loop

LocalExit:
        Exit Sub

LocalULtimo:

        PCRM_Status_Handling_Module("Error on selection of groups 1657. Error: " & Err.Description, True, 0)
        Resume LocalExit

    End Sub

    ''' <summary>
    ''' Scans only the root nodes for one whose Tag equals the given ID; when none matches it
    ''' returns a new, unattached TreeNode rather than Nothing.
    ''' </summary>
    Private Function Find_Tree_Group_Node(ByVal TreeNodeID As String) As TreeNode

        Dim FinalNode As TreeNode, TreeNode_Value As New TreeNode

        FinalNode = TreeNode_Value

        For Each TreeNode_Value In Me.TreeViewGroup.Nodes
            If TreeNodeID = TreeNode_Value.Tag Then
                FinalNode = TreeNode_Value
                Exit For
            End If
        Next

        Find_Tree_Group_Node = FinalNode


    End Function

    Private Sub CancelGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelGroup.Click
        frmMainInterface.Show()
        Me.Close()
    End Sub

    Private Sub SelectGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectGroup.Click
        ' With nothing selected the click does nothing and the form stays open.
        If TreeViewGroup.SelectedNode Is Nothing Then Exit Sub
        frmMainInterface.txtGroupSelected.Text = TreeViewGroup.SelectedNode.Text
        frmMainInterface.txtGroupID.Text = TreeViewGroup.SelectedNode.Tag
        Me.Close()
    End Sub

    Private Sub TreeViewGroup_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeViewGroup.AfterSelect
    End Sub
End Class
