''' <summary>
''' Modal dialog that closes with an OK or Cancel result and copies each edit of TextBoxF0 into
''' TextBoxF1.
''' </summary>
Public Class hmd_DialogNewDisc

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub TextBoxF0_TextChanged(sender As System.Object, e As System.EventArgs) Handles TextBoxF0.TextChanged
        ' Any later change to TextBoxF0 overwrites whatever was typed into TextBoxF1 in the
        ' meantime.
        TextBoxF1.Text = TextBoxF0.Text
    End Sub


End Class
