Public Class dialog_set_usercmd

    ''' <summary>
    ''' False opens the dialog empty, to add a command; True keeps the values the caller set.
    ''' </summary>
    Public Edit As Boolean = False

    Private Sub dialog_set_usercmd_VisibleChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Me.Visible And Not Edit Then
            text_usr_cmd.Text = ""
            combo_usr_cmd.SelectedIndex = 0
            text_usr_cmd_path.Text = ""
        End If
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
