Public Class hmd_DialogMEPK7

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub TextNom_TextChanged(sender As System.Object, e As System.EventArgs) Handles TextNom.TextChanged
        If (TextNom.Text.Length > 8) Then
            ' Left keeps the first 8 characters: "ABCDEFGHI" becomes "ABCDEFGH". Setting Text
            ' re-enters this handler, which then stops at length 8, and moves the caret to the
            ' start, so it is put back where the user typed.
            Dim Curseur As Integer = TextNom.SelectionStart
            TextNom.Text = Microsoft.VisualBasic.Left(TextNom.Text, 8)
            TextNom.SelectionStart = Curseur
        End If
    End Sub

    Private Sub TextExt_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextExt.TextChanged
        If (TextExt.Text.Length > 3) Then
            ' Same rule with 3 characters: "EXEC" becomes "EXE".
            Dim Curseur As Integer = TextExt.SelectionStart
            TextExt.Text = Microsoft.VisualBasic.Left(TextExt.Text, 3)
            TextExt.SelectionStart = Curseur
        End If
    End Sub

    Private Sub RadioFace0_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioFace0.CheckedChanged
        ' The two handlers set each other, and the exchange ends once both values agree.
        RadioFace1.Checked = Not RadioFace0.Checked
    End Sub

    Private Sub RadioFace1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioFace1.CheckedChanged
        RadioFace0.Checked = Not RadioFace1.Checked
    End Sub
End Class
