''' <summary>
''' Dialog that sets its captions from resource strings on load, then passes the entered company
''' name, phone number and three list checkboxes to CallEncyclopedia.Search, closing on a match and
''' otherwise staying open with a message.
''' </summary>
Public Class SearchDBForm

    Private Sub MenuItem5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem5.Click
        Me.Close()
    End Sub

    Private Sub MenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem4.Click
        ' With no list ticked, Search is never called and the form stays open.
        If Not SearchMainDB.Checked And Not SearchRangeDB.Checked And Not SearchWhiteMain.Checked Then
            MsgBox(rm.GetString("SelectAtLeastOneList", ci), MsgBoxStyle.Exclamation, Me.Text)
        ElseIf CallEncyclopedia.Search(CallEncyclopedia.SearchMode.AdvancedSearech, CompanyName.Text, PhoneNumber.Text, CBool(SearchMainDB.CheckState), CBool(SearchRangeDB.CheckState), CBool(SearchWhiteMain.CheckState)) Then
            Me.Close()
        Else
            MsgBox(rm.GetString("RecordNotFound", ci), MsgBoxStyle.Information, Me.Text)
        End If
    End Sub

    Private Sub SearchDBForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = rm.GetString("AdvancedSearch", ci)
        PhoneNumberLabel.Text = rm.GetString("PhoneNumber", ci)
        CompanyNameLabel.Text = rm.GetString("ClaimedIdentity", ci)
        SearchMainDB.Text = rm.GetString("MainBlacklist", ci)
        SearchRangeDB.Text = rm.GetString("SuspiciousRange", ci)
        SearchWhiteMain.Text = rm.GetString("Whitelist", ci)
        MenuItem5.Text = rm.GetString("Back", ci)
        MenuItem4.Text = rm.GetString("Search", ci)
    End Sub

End Class
