Public Class AboutBox

    Private Sub AboutBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Définir le titre de la boîte de dialogue, qui n'est pas la même chose que le titre de l'assembly.
        Dim ApplicationTitle As String
        ' An empty assembly title falls back to the assembly name.
        If My.Application.Info.Title <> "" Then
            ApplicationTitle = My.Application.Info.Title
        Else
            ApplicationTitle = System.IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)
        End If

        ' This replaces the caption set in the designer, so change the title here.
        Me.Text = String.Format("À propos de {0}", ApplicationTitle)
        ' Initialise le texte de libellé dans la boîte de dialogue À propos.
        Me.LabelProductName.Text = My.Application.Info.ProductName
        Me.LabelVersion.Text = String.Format("Version {0}", My.Application.Info.Version.ToString)
        Me.LabelCopyright.Text = My.Application.Info.Copyright
        Me.LabelCompanyName.Text = My.Application.Info.CompanyName
        Me.TextBoxDescription.Text = My.Application.Info.Description
    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        Me.Close()
    End Sub

    Private Sub ButtonGPL_Click(sender As System.Object, e As System.EventArgs) Handles ButtonGPL.Click
        ' Each click opens another modeless licence window without an owner, so several copies can
        ' be open and they stay open after this dialog closes.
        Dim newAffGPL As New Aff_GPL()
        newAffGPL.Show()
    End Sub
End Class
