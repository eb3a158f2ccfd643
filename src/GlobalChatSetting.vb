''' <summary>
''' Edits the two global chat channel settings held in the shared Module1 fields. On load, each
''' checkbox and text box is filled from the G1 and G2 Enable, Channel and Short fields. OK copies
''' every control back into those fields and closes; Cancel closes without copying, so edits are
''' lost. The dialog itself writes nothing to the registry.
''' </summary>
Public Class GlobalChatSetting

    Private Sub GlobalChatSetting_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        chkG1Enable.Checked = G1Enable
        txtG1Channel.Text = G1Channel
        txtG1Short.Text = G1Short
        chkG2Enable.Checked = G2Enable
        txtG2Channel.Text = G2Channel
        txtG2Short.Text = G2Short
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        G1Enable = chkG1Enable.Checked
        G1Channel = txtG1Channel.Text
        G1Short = txtG1Short.Text
        G2Enable = chkG2Enable.Checked
        G2Channel = txtG2Channel.Text
        G2Short = txtG2Short.Text
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

End Class
