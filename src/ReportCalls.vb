Option Compare Text
''' <summary>
''' Lists queued call reports in a tree, one top-level node per record with its details as child
''' nodes, and lets the user add, edit or delete records.
''' </summary>
Public Class ReportCalls
    Private Sub ReportCalls_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed

    End Sub
    ''' <summary>
    ''' Sets every caption from the resource manager for the culture ci, then fills the tree.
    ''' </summary>
    Private Sub ReportCalls_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Text = rm.GetString("ReportCalls", ci)
        QueueLabel.Text = rm.GetString("ReportCallsDesc", ci)
        MenuItem7.Text = rm.GetString("Back", ci)
        MenuItem2.Text = rm.GetString("Menu", ci)
        MenuItem1.Text = rm.GetString("Add", ci) & "..."
        MenuItem4.Text = rm.GetString("Edit", ci) & "..."
        MenuItem3.Text = rm.GetString("Delete", ci)
        RefreshScreen()
    End Sub
    ''' <summary>
    ''' Rebuilds the tree from the submit_caller arrays, which LoadSubmitQueue fills and which are
    ''' read in parallel at the same index.
    ''' </summary>
    Public Sub RefreshScreen()
        Dim treenode As TreeNode
        Dim i As Integer
        TreeView1.Nodes.Clear()
        ' Clearing the tree drops any selection, so Edit and Delete stay off until a record node
        ' is selected again.
        MenuItem3.Enabled = False
        MenuItem4.Enabled = False
        LoadSubmitQueue()
        For i = LBound(submit_caller_datetime) To UBound(submit_caller_datetime)
            treenode = TreeView1.Nodes.Add(submit_caller_datetime(i).ToLongDateString() & " " & submit_caller_datetime(i).ToLongTimeString())
            treenode.Nodes.Add(rm.GetString("PhoneNumber", ci) & ": " & submit_caller_phonenumber(i))
            treenode.Nodes.Add(rm.GetString("ClaimedIdentity", ci) & ": " & submit_caller_companyname(i))
            treenode.Nodes.Add(rm.GetString("BusinessNature", ci) & ": " & CompanyCatToText(submit_caller_companycat(i)))
            treenode.Nodes.Add(rm.GetString("CallCategory", ci) & ": " & CallCatToText(submit_caller_callcat(i)))
            ' Top-level nodes are added in array order from 0, so node i is record i; the edit and
            ' delete handlers rely on this match.
            TreeView1.Nodes(i).ExpandAll()
        Next
    End Sub

    Private Sub MenuItem5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ReportCallsForm.ShowDialog(ReportCallsForm.FormMode.Add, Nothing, Nothing, 0, 0, Nothing)
    End Sub

    Private Sub MenuItem7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem7.Click
        Me.Close()

    End Sub

    Private Sub MenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem4.Click
        ' SelectedNode.Index serves as the array index, which holds only for top-level nodes;
        ' AfterSelect enables this item for those alone.
        ReportCallsForm.ShowDialog(ReportCallsForm.FormMode.Edit, submit_caller_phonenumber(TreeView1.SelectedNode.Index), submit_caller_companyname(TreeView1.SelectedNode.Index), submit_caller_companycat(TreeView1.SelectedNode.Index), submit_caller_callcat(TreeView1.SelectedNode.Index), CStr(submit_caller_datetime(TreeView1.SelectedNode.Index)))
    End Sub
    Private Sub MenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem3.Click
        Dim answer As MsgBoxResult
        answer = MsgBox(rm.GetString("SureToDelete", ci), MsgBoxStyle.Question + MsgBoxStyle.YesNo, rm.GetString("DeleteRecord", ci))
        If answer = MsgBoxResult.Yes Then
            ' The record is identified by its date and time; the tree is then rebuilt so node
            ' indexes match the reloaded arrays again.
            DeleteSubmitQueue(submit_caller_datetime(TreeView1.SelectedNode.Index))
            RefreshScreen()
        End If
    End Sub

    Private Sub SubmitCallerTree_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        ' A child node's FullPath holds the separator "\" after its parent's text, for example
        ' "date time\Phone number: ...", so only record nodes enable Edit and Delete.
        If InStr(TreeView1.SelectedNode.FullPath, "\") <> 0 Then
            MenuItem3.Enabled = False
            MenuItem4.Enabled = False
        Else
            MenuItem3.Enabled = True
            MenuItem4.Enabled = True
        End If
    End Sub

    Private Sub MenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem1.Click
        ReportCallsForm.ShowDialog(ReportCallsForm.FormMode.Add, Nothing, Nothing, 0, 0, Nothing)
    End Sub
End Class
