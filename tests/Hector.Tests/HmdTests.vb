Imports System.Windows.Forms

''' <summary>
''' Gestion HMD menée par ses boutons ; ses deux boîtes (nouveau disque, mise en place) sont
''' remplies et validées comme le ferait l'utilisateur (Machine.Repond).
''' Le .k7 se choisit dans la boîte de « Lire fichier K7 » (Machine.Repond_Boite_Fichier).
''' </summary>
Public Class HmdTests

    Private Shared Sub Repond(Of T As Form)(ByVal Reponse As Action(Of T))
        Machine.Repond(Function(Boite) TypeOf Boite Is T, Sub(Boite) Reponse(DirectCast(Boite, T)))
    End Sub

    Private Shared Function Octet(ByVal f As hmd_Main, ByVal Face As Integer, ByVal Piste As Integer, ByVal Secteur As Integer, ByVal Decalage As Integer) As Integer
        f.TextBoxFace.Text = Face.ToString() : f.TextBoxPiste.Text = Piste.ToString()
        f.TextBoxSector.Text = Secteur.ToString() : f.TextBoxOffset.Text = Decalage.ToString()
        f.Lecture.PerformClick()
        Return Convert.ToInt32(f.Value.Text, 16)
    End Function

    <Fact>
    Public Sub Mise_En_Place_D_Un_K7_Marque_Ses_Blocs()
        ' Bloc FF de 1010 octets en &H5000, puis FD : 2 enregistrements de 7 octets et 1010
        ' octets de données font juste 1024 octets : les blocs 3 et 4 (piste 0, secteurs 4 et 5),
        ' premiers libres, et pas un de plus. Le disque est créé après l'ouverture d'une image
        ' courte.
        Const N As Integer = 1010
        Dim K7 As New List(Of Byte) From {5, &H0, &H50, N And 255, N >> 8, &HFF}
        For i As Integer = 0 To N - 1
            If (i And 255) = 0 Then K7.Add(If(N - i >= 256, CByte(0), CByte(N - i)))
            K7.Add(CByte((i * 7 + 3) And 255))
        Next
        K7.AddRange(New Byte() {5, &H0, &H50, &HF0, &H7F, &HFD})
        Dim f As New hmd_Main()
        f.Show()
        Dim Courte As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".hmd")
        IO.File.WriteAllBytes(Courte, New Byte(8191) {})
        Machine.Repond_Boite_Fichier(Courte)
        f.ButtonOpen.PerformClick()
        IO.File.Delete(Courte)
        Repond(Of hmd_DialogNewDisc)(Sub(b)
                                         b.TextBoxF0.Text = "JEUX" : b.TextBoxF1.Text = "DEMOS"
                                         b.OK_Button.PerformClick()
                                     End Sub)
        f.ButtonNewHMD.PerformClick()
        Dim Fichier As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".k7")
        IO.File.WriteAllBytes(Fichier, K7.ToArray())
        Machine.Repond_Boite_Fichier(Fichier)
        f.ButtonK7.PerformClick()
        IO.File.Delete(Fichier)
        Dim Curseurs() As Integer = Nothing
        Repond(Of hmd_DialogMEPK7)(Sub(b)
                                       ' Un caractère tapé de trop au bout de chaque case : il est écarté, le curseur reste.
                                       b.TextNom.Text = "PROGRAMM" : b.TextNom.SelectionStart = 8 : b.TextNom.SelectedText = "E"
                                       b.TextExt.Text = "BIN" : b.TextExt.SelectionStart = 3 : b.TextExt.SelectedText = "A"
                                       Curseurs = {b.TextNom.SelectionStart, b.TextExt.SelectionStart}
                                       b.RadioFace0.Checked = True
                                       b.OK_Button.PerformClick()
                                   End Sub)
        f.ButtonMEP_K7.PerformClick()

        ' Table d'allocation : piste 0, secteur 2, octet 400 + bloc ; &H7F pour les blocs 0 à 2.
        Assert.Equal({&H7F, &H7F, &H7F, 53, 53, 0}, Enumerable.Range(400, 6).Select(Function(o) Octet(f, 0, 0, 2, o)).ToArray())
        Assert.Equal(0, Octet(f, 1, 0, 2, 403))
        ' Entrée 0 du répertoire (fichier 53), enregistrement FC en tête du bloc 3, données ensuite.
        Assert.Equal(AscW("P"c), Octet(f, 0, 0, 1, 0))
        Assert.Equal(&HFC, Octet(f, 0, 0, 4, 0))
        Assert.Equal({0, 3}, {Octet(f, 0, 0, 4, 13), Octet(f, 0, 0, 4, 14)})
        Assert.Equal((1009 * 7 + 3) And 255, Octet(f, 0, 0, 5, 511))
        Assert.Contains("PROGRAMM.BIN ->  1024 octets", f.RichTextBox2.Text)
        Assert.Equal({8, 3}, Curseurs)
        f.Dispose()
    End Sub

    <Fact>
    Public Sub Face_Pleine_Ou_Secteur_Hors_Disque_Donnent_Un_Message()
        ' Image ouverte : face 0, les 53 entrées du répertoire prises ; face 1, ses 621 blocs pris.
        Dim Image(645119) As Byte
        For j As Integer = 0 To 52
            Image(j * 12 + If(j * 12 < 256, 0, 256)) = AscW("A"c)
        Next
        For Bloc As Integer = 0 To 620
            Image(4608 + 512 + 400 + Bloc) = 1
        Next
        Dim Fichier As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        IO.File.WriteAllBytes(Fichier & ".hmd", Image)
        IO.File.WriteAllBytes(Fichier & ".k7", {5, &H0, &H50, &HF0, &H7F, &HFD})
        Dim f As New hmd_Main()
        f.Show()
        Machine.Repond_Boite_Fichier(Fichier & ".hmd")
        f.ButtonOpen.PerformClick()
        Machine.Repond_Boite_Fichier(Fichier & ".k7")
        f.ButtonK7.PerformClick()
        IO.File.Delete(Fichier & ".hmd") : IO.File.Delete(Fichier & ".k7")
        Dim Messages As Integer = 0
        Dim Message As Action = Sub() Machine.Repond(Function(b) b.GetType().Name.Contains("MessageBox"), Sub(b)
                                                                                                        Messages += 1 : b.Close()
                                                                                                    End Sub)
        For Face As Integer = 0 To 1
            Dim Choix As Integer = Face
            Repond(Of hmd_DialogMEPK7)(Sub(b)
                                           b.RadioFace1.Checked = (Choix = 1)
                                           b.OK_Button.PerformClick()
                                       End Sub)
            Message()
            f.ButtonMEP_K7.PerformClick()
        Next
        ' Rien d'écrit sur la face 0 : ni sur son répertoire, ni à la place de la face 1 (secteur 9).
        Machine.Repond_Boite_Fichier(Fichier & ".sauve")
        f.ButtonSave.PerformClick()
        Dim Sauve() As Byte = IO.File.ReadAllBytes(Fichier & ".sauve")
        IO.File.Delete(Fichier & ".sauve")
        Assert.Equal(Image.Take(4608), Sauve.Take(4608))
        ' Secteur vide, puis piste 70 : un message au lieu d'une exception.
        For Each Piste_Secteur As String() In {New String() {"0", ""}, New String() {"70", "1"}}
            Message()
            f.TextBoxPiste.Text = Piste_Secteur(0) : f.TextBoxSector.Text = Piste_Secteur(1)
            f.Lecture.PerformClick()
        Next
        Assert.Equal(4, Messages)
        f.Dispose()
    End Sub

End Class
