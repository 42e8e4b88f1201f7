Imports System.Drawing
Imports System.IO

''' <summary>
''' Convertisseur mené par son bouton « 6-Lance Calcul ». Les dossiers des images et du .vid sont
''' les réglages que la fenêtre relit à l'ouverture ; le fichier son se choisit dans la boîte de
''' « 3-Selection ».
''' </summary>
Public Class ConvertisseurTests

    Private Shared Sub Image(ByVal Chemin As String, ByVal RougeX As Integer, ByVal RougeY As Integer,
                             Optional ByVal Largeur As Integer = 20, Optional ByVal Hauteur As Integer = 15)
        Using bm As New Bitmap(Largeur, Hauteur, Imaging.PixelFormat.Format24bppRgb)
            For y As Integer = 0 To Hauteur - 1
                For x As Integer = 0 To Largeur - 1
                    bm.SetPixel(x, y, If(x = RougeX And y = RougeY, Color.FromArgb(255, 0, 0), Color.FromArgb(0, 0, 0)))
                Next
            Next
            bm.Save(Chemin, Imaging.ImageFormat.Bmp)
        End Using
    End Sub

    <Fact>
    Public Sub Deux_Images_Donnent_Les_Enregistrements_Attendus()
        Dim Dossier As String = Path.Combine(Path.GetTempPath(), "conv" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(Dossier)
        ' Image 1 : noir, un point rouge en (4, 0) ; image 2 : le point passe en (8, 5).
        Image(Path.Combine(Dossier, "img00001.bmp"), 4, 0)
        Image(Path.Combine(Dossier, "img00002.bmp"), 8, 5)
        ' Son : &H80 aux octets 0 et 3, fin &H01 aux octets 72 et 73 (dernier enregistrement mêlé).
        Dim Son(73) As Byte
        Son(0) = &H80 : Son(3) = &H80 : Son(72) = 1 : Son(73) = 1
        File.WriteAllBytes(Path.Combine(Dossier, "son.snd"), Son)
        Dim Reglages = Global.Hector.My.MySettings.Default
        Dim Ancien() As String = {Reglages.Repertoire_ListBMP, Reglages.Repertoire_VBH}
        Reglages.Repertoire_ListBMP = Dossier : Reglages.Repertoire_VBH = Dossier
        Dim f As New Convertisseur()
        f.TrackGamma.Value = 50                                ' seuil du noir et blanc
        f.Show()
        f.Resol_H.Value = 5                                    ' 20 × 15 pixels
        f.NumericRemp.Value = 33
        Machine.Repond_Boite_Fichier(Path.Combine(Dossier, "son.snd"))
        f.ButtonSon.PerformClick()
        f.Button1.PerformClick()
        Dim Vid As Byte() = File.ReadAllBytes(Path.Combine(Dossier, "film.vid"))
        ' En noir et blanc ; l'image montrée jusque-là est libérée quand la suivante la remplace.
        Dim Affichee As System.Drawing.Image = f.PictureBox1.Image
        f.CheckNb.Checked = True
        f.Button1.PerformClick()
        Dim NB As Byte() = File.ReadAllBytes(Path.Combine(Dossier, "film.vid"))
        Assert.Throws(Of ArgumentException)(Function() Affichee.Width)
        ' Deux images noires de 80 × 60 : 7 enregistrements par ligne (8 pour la première) ; au
        ' seuil de fragmentation 100, l'image 1 s'arrête après la ligne 14 et l'image 2 reprend
        ' l'envoi complet à la ligne 14 jusqu'à la ligne 28. Relancé, le même film.
        Image(Path.Combine(Dossier, "img00001.bmp"), -1, -1, 80, 60)
        Image(Path.Combine(Dossier, "img00002.bmp"), -1, -1, 80, 60)
        f.Resol_H.Value = 20
        f.NumericFrag.Value = 100
        f.Button1.PerformClick()
        Dim Coupe As Byte() = File.ReadAllBytes(Path.Combine(Dossier, "film.vid"))
        f.Button1.PerformClick()
        Assert.Equal(Coupe, File.ReadAllBytes(Path.Combine(Dossier, "film.vid")))
        f.Dispose()
        Reglages.Repertoire_ListBMP = Ancien(0) : Reglages.Repertoire_VBH = Ancien(1)
        IO.Directory.Delete(Dossier, True)
        Assert.Equal(2 * (8 + 7 * 14) * 4 + 4, Coupe.Length)
        ' Le point rouge (luminance 75 : poids 76 sur le rouge) passe le seuil 50 : code 2.
        Assert.Equal(CByte(2), NB(5))

        ' Le noir (emplacements 0, 2, 3) prend le code 3, le rouge (emplacement 1) le code 1.
        Dim Attendu As New List(Of Byte) From {
            &H80, &H10, 0, 0, &H40, &H18, 0, 1,                   ' palette, son &H80 puis &H40
            0, &HC0, 0, &HFF, 1, &HFD, &HFF, &HFF, 1, &HFF, 0, 0,   ' ligne 0
            &H3A, &HFF, &HFF, &HFF, 1, &HFF, &HFF, 0}               ' ligne 1
        For Ligne As Integer = 2 To 14
            Attendu.AddRange(New Byte() {&H3B, &HFF, &HFF, &HFF, 1, &HFF, &HFF, 0})
        Next
        Attendu.AddRange(New Byte() {0, &HC0, 1, &HFF, 0, &HC1, &H42, &HFD})   ' image 2 : deux groupes changés
        Attendu.AddRange(New Byte() {0, &HBF, &HFF, 0, 0, &HBF, &HFF, 0})      ' remplissage jusqu'à 33
        Attendu.AddRange(New Byte() {0, 1, 1, 0})                              ' fin
        Assert.Equal(Attendu.ToArray(), Vid)
    End Sub

    ''' <summary>
    ''' « 1- Charge WAV » puis « 3- Lancer Traitement » sans « 2- Sauve Hec » : le message le
    ''' demande, et le programme continue ; avec « 2- Sauve Hec », le .snd est produit.
    ''' </summary>
    <Fact>
    Public Sub Traitement_Sans_Fichier_Snd_Nomme_Le_Demande()
        Dim Wav As String = Path.GetTempFileName()
        File.WriteAllBytes(Wav, New Byte(60 + 1023) {})
        Dim f As New Convertisseur()
        f.Show()
        Machine.Repond_Boite_Fichier(Wav)
        f.ButtonWav.PerformClick()
        Dim Message As Boolean = False
        Machine.Repond(Function(Boite) Boite.GetType().Name.Contains("MessageBox"),
                       Sub(Boite)
                           Message = True
                           Boite.Close()
                       End Sub)
        f.ButtonTrait.PerformClick()
        Machine.Repond_Boite_Fichier(Wav & ".snd")
        f.ButtonSav.PerformClick()
        f.Button44.PerformClick()
        f.Button16k.PerformClick()
        Machine.Repond(Function(Boite) Boite.GetType().Name.Contains("MessageBox"), Sub(Boite) Boite.Close())
        f.ButtonTrait.PerformClick()
        f.Dispose()
        Dim Snd As Byte() = File.ReadAllBytes(Wav & ".snd")
        File.Delete(Wav) : File.Delete(Wav & ".snd")
        Assert.True(Message)
        ' 1024 octets à 44100 Hz font 371,5 échantillons à 16000 Hz : 371, le 372e lirait après la
        ' fin du fichier. Les octets 01 qui suivent les échantillons (0 ou &H80) ferment le .snd.
        Assert.Equal(371, Array.IndexOf(Snd, CByte(1), 60) - 60)
    End Sub

    <Fact>
    Public Sub Scripting_FileSystemObject_Efface_Les_Fichiers_Du_Motif()
        ' Ce que fait « 7-Efface rep. » : CreateObject trouve le remplaçant du dossier stubs/.
        Dim Dossier As String = Path.Combine(Path.GetTempPath(), "fso" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(Path.Combine(Dossier, "sous"))
        File.WriteAllBytes(Path.Combine(Dossier, "img00001.bmp"), {1})
        File.WriteAllBytes(Path.Combine(Dossier, "sans_extension"), {1})
        Dim fs = CreateObject("Scripting.FileSystemObject")
        fs.DeleteFile(Dossier + "/*.*")
        Dim Restent As Integer = IO.Directory.GetFileSystemEntries(Dossier).Length
        IO.Directory.Delete(Dossier, True)
        Assert.Equal(1, Restent)                               ' le sous-dossier seul
    End Sub

End Class
