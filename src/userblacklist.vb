''' <summary>
''' Shows the custom blacklist rules held in parallel arrays (userblacklist_id, _rulename,
''' _phonenumberstart, _phonenumberend, _action) that share one index, with one list row per index.
''' Add and Edit pass values to UserBlacklistForm and open it as a dialog. Delete removes the
''' matching record from the XML file, has MainScreen reload the arrays, then rebuilds the list. The
''' menu handlers rely on each row's position matching its array index.
''' </summary>
Public Class UserBlacklist

    Private Sub userblacklist_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = rm.GetString("CustomBlacklist", ci)
        displaying.Text = rm.GetString("CustomBLDesc", ci)
        MenuItem2.Text = rm.GetString("Back", ci)
        MenuItem1.Text = rm.GetString("Menu", ci)
        MenuItem3.Text = rm.GetString("Add", ci) & "..."
        MenuItem4.Text = rm.GetString("Edit", ci) & "..."
        MenuItem5.Text = rm.GetString("Delete", ci)

        ' Runs after the captions are set, so the list is filled when the form opens.
        RefreshScreen()
    End Sub

    Sub RefreshScreen()
        Dim num As Integer
        Dim item As ListViewItem

        ' Clearing first stops a rebuild from adding duplicate rows.
        ListView1.Items.Clear()

        ' Rows are added in array order, which is why SelectedIndices(0) can index the arrays
        ' directly.
        For num = LBound(userblacklist_id) To UBound(userblacklist_id)
            item = New ListViewItem
            ' An action outside these three cases leaves the default ImageIndex of -1, so the row
            ' shows no icon.
            Select Case userblacklist_action(num)
                Case CallHandling.AlertOnly
                    item.ImageIndex = 0
                Case CallHandling.Hangup
                    item.ImageIndex = 1
                Case CallHandling.HangupPickup
                    item.ImageIndex = 2
            End Select
            item.Text = userblacklist_rulename(num)
            ' A String compared to Nothing is also true for "". For example, start 100 and end 199
            ' display as "100~199".
            If userblacklist_phonenumberend(num) = Nothing Then
                item.SubItems.Add(userblacklist_phonenumberstart(num))
            Else
                item.SubItems.Add(userblacklist_phonenumberstart(num) & "~" & userblacklist_phonenumberend(num))
            End If

            ListView1.Items.Add(item)
        Next
    End Sub

    Private Sub MenuItem2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
        Me.Close()
    End Sub

    Private Sub ListView1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged
        ' Edit and Delete read SelectedIndices(0), so they are usable only while a row is
        ' selected.
        If ListView1.SelectedIndices.Count > 0 Then
            MenuItem4.Enabled = True
            MenuItem5.Enabled = True
        Else
            MenuItem4.Enabled = False
            MenuItem5.Enabled = False
        End If
    End Sub

    Private Sub MenuItem3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem3.Click
        UserBlacklistForm.LoadInfo(UserBlacklistForm.LoadMode.Add, Nothing, Nothing, Nothing, Nothing, Nothing)
        UserBlacklistForm.ShowDialog()
    End Sub

    Private Sub MenuItem4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem4.Click
        ' Sends the selected row's id, range, name and action, using the row index as the array
        ' index.
        UserBlacklistForm.LoadInfo(UserBlacklistForm.LoadMode.Edit, userblacklist_id(ListView1.SelectedIndices(0)), _
           userblacklist_phonenumberstart(ListView1.SelectedIndices(0)), userblacklist_phonenumberend(ListView1.SelectedIndices(0)), _
           userblacklist_rulename(ListView1.SelectedIndices(0)), userblacklist_action(ListView1.SelectedIndices(0)))
        UserBlacklistForm.ShowDialog()
    End Sub

    Private Sub MenuItem5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem5.Click
        Dim ans As MsgBoxResult, id As String

        ' The id is read before the prompt so it refers to the row selected when Delete was
        ' chosen.
        id = userblacklist_id(ListView1.SelectedIndices(0))
        ans = MsgBox(rm.GetString("SureToDelete", ci), MsgBoxStyle.YesNo + MsgBoxStyle.Critical + MsgBoxStyle.Question, rm.GetString("DeleteRecord", ci))

        If ans = MsgBoxResult.Yes Then
            DeleteRecord(id)
            RefreshScreen()
        End If
    End Sub

    Private Sub DeleteRecord(ByRef target_id As String)
        Try
            Dim xmldoc As New Xml.XmlDocument
            xmldoc.Load(FILENAME_USERBLACKLIST)

            ' Looks for a record element with the matching id attribute directly under the root.
            ' If none matches, the removal fails and control goes to the Catch block.
            xmldoc.DocumentElement.RemoveChild(xmldoc.DocumentElement.SelectSingleNode("record[@id='" & target_id & "']"))

            xmldoc.Save(FILENAME_USERBLACKLIST)

            ' Reloads the arrays from the saved file so the following RefreshScreen shows the new
            ' contents.
            MainScreen.LoadUserBlacklist()
        Catch ex As Exception
            WriteLogFile(FILENAME_ERRORLOG, FILENAME_USERBLACKLIST & " write error: " & vbNewLine & ex.ToString)
            MsgBox(rm.GetString("CustomBLError", ci), MsgBoxStyle.Critical, rm.GetString("FileAccessError", ci))
        End Try
    End Sub
End Class
