''' <summary>
''' Welcome form that takes its captions from the rm resources for culture ci when it loads. The
''' setup item shows Settings modally and then closes the form, and the other item simply closes it.
''' </summary>
Public Class FirstRun
    Private Sub MenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem1.Click
        Settings.ShowDialog()
        Me.Close()
    End Sub

    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Fires on every close, so the checkbox takes effect whichever menu item dismisses the form.
    ''' </summary>
    Private Sub FirstRun_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If DontShowNextTime.Checked = True Then
            SetFirstRunFalse()
        End If
    End Sub

    Private Sub FirstRun_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = rm.GetString("Welcome", ci)
        FirstRunDesc.Text = rm.GetString("FirstRunDesc", ci)
        DontShowNextTime.Text = rm.GetString("DontShowNextTime", ci)

        MenuItem1.Text = rm.GetString("GotoSetup", ci)
        MenuItem2.Text = rm.GetString("StartUsing", ci)
    End Sub
End Class
