Imports System.IO
Imports System.Windows.Forms

''' <summary>
''' Carte SD (modèle 5) de bout en bout : touches du Hector -> ROM -> microcode -> carte, et
''' réponses de la carte -> microcode -> écran. Le dossier de travail est un dossier temporaire
''' avec SD/ (les ROM sont déjà chargées par Machine.Demarre).
''' </summary>
Public Class CarteSDTests
    Implements IDisposable

    Private ReadOnly f As MainForm
    Private ReadOnly Dossier As String = Path.Combine(Path.GetTempPath(), "HectorSD_" & Guid.NewGuid().ToString("N"))
    ' Ce que le microcode a affiché : le caractère (A) de chaque appel de AFFICHE_CAR (&H0070),
    ' sauf 10 que AFFICHE_CAR ignore.
    Private ReadOnly Ecran As New Text.StringBuilder
    ' T-state de chaque passage du son 1 bit à l'état haut (MainForm.Bit_Son).
    Private ReadOnly Fronts As New List(Of Long)
    Private T As Long

    Public Sub New()
        f = Machine.Demarre(5, 0)
        IO.Directory.CreateDirectory(Path.Combine(Dossier, "SD"))
        IO.Directory.SetCurrentDirectory(Dossier)
        Arduino.Directory = "SD/"
        Attend_Invite()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        IO.Directory.SetCurrentDirectory(Path.Combine(Machine.Racine, "stubs"))
        IO.Directory.Delete(Dossier, True)
    End Sub

    ''' <summary>
    ''' Une trame comme MainForm.Execute_Image, en relevant les appels de AFFICHE_CAR et les
    ''' fronts du son 1 bit.
    ''' </summary>
    Private Sub Trame()
        Dim Total As Integer = 0
        Dim Son As Boolean
        While Total < MainForm.Tstates_Par_Image
            If f.Proc.regPC = &H70 And f.Proc.regA <> 10 Then Ecran.Append(ChrW(f.Proc.regA))
            Son = f.Bit_Son
            Dim n As Integer = f.Pas_Machine()
            Total += n : T += n
            If f.Bit_Son And Not Son Then Fronts.Add(T)
        End While
        f.Fin_Image()
    End Sub

    ''' <summary>
    ''' Trames jusqu'à l'invite de la carte (" " CR LF ">").
    ''' </summary>
    Private Sub Attend_Invite()
        For i As Integer = 1 To 3000
            If Ecran.ToString().EndsWith(" " & vbCr & ">") Then Exit Sub
            Trame()
        Next
        Throw New Exception("Pas d'invite : " & Ecran.ToString())
    End Sub

    ''' <summary>
    ''' Tape la ligne (deux trames enfoncée, deux relâchée) puis Entrée, et attend l'invite.
    ''' </summary>
    Private Sub Commande(ByVal Ligne As String)
        Ecran.Clear()
        For Each c As Char In Ligne & vbCr
            Dim Code As Keys = Machine.Touche_De(c)
            f.Touche(Code, True)
            Trame() : Trame()
            f.Touche(Code, False)
            Trame() : Trame()
        Next
        Attend_Invite()
    End Sub

    <Fact>
    Public Sub Une_Ligne_Tapee_Arrive_A_La_Carte_Et_Sa_Reponse_S_Affiche()
        File.WriteAllText(Path.Combine(Dossier, "SD", "A.TXT"), "BONJOUR")
        Commande("DIR")
        Assert.Contains("Commande : DIR", Arduino.Strg_ARD)
        Assert.Contains("Execution de la commande DIR" & vbCr, Ecran.ToString())
        Assert.Contains("SD/A.TXT" & vbCr, Ecran.ToString())
        Commande("TYPE A.TXT")
        Assert.Contains("BONJOUR", Ecran.ToString())
        ' Un fichier vide : rien à envoyer, l'invite revient.
        File.WriteAllBytes(Path.Combine(Dossier, "SD", "VIDE.TXT"), {})
        Commande("TYPE VIDE.TXT")
        Assert.Contains("Type File name : VIDE.TXT", Ecran.ToString())
        Commande("XYZ")
        Assert.Contains("Commande inconnue", Ecran.ToString())
    End Sub

    <Fact>
    Public Sub LOAD_Range_Le_Fichier_En_Memoire()
        Dim Octets() As Byte = {&H3E, &H5A, &H32, &H0, &H43, &HC9, 0, 1, 2, 3, &HFF}
        File.WriteAllBytes(Path.Combine(Dossier, "SD", "P.BIN"), Octets)
        Commande("LOAD P.BIN 4200")
        Assert.Equal(Octets, mem_P0.Skip(&H4200).Take(Octets.Length).ToArray())
        ' Puis GO : le programme (LD A,&H5A ; LD (&H4300),A ; RET) tourne et revient.
        Commande("GO 4200")
        Assert.Equal(CByte(&H5A), mem_P0(&H4300))
        ' Un fichier vide : l'en-tête seul (longueur 0), la mémoire ne change pas.
        File.WriteAllBytes(Path.Combine(Dossier, "SD", "VIDE.BIN"), {})
        Commande("LOAD VIDE.BIN 4200")
        Assert.Equal(Octets, mem_P0.Skip(&H4200).Take(Octets.Length).ToArray())
    End Sub

    <Fact>
    Public Sub SAVE_Ecrit_Les_Octets_De_La_Memoire()
        For i As Integer = 0 To 15
            mem_P0(&H4200 + i) = CByte(i * 17)
        Next
        Commande("SAVE S.BIN 4200 10")
        Assert.Equal(mem_P0.Skip(&H4200).Take(16).ToArray(), File.ReadAllBytes(Path.Combine(Dossier, "SD", "S.BIN")))
        ' Une longueur 0 écrit un fichier vide.
        Commande("SAVE Z.BIN 4200 0")
        Assert.Empty(File.ReadAllBytes(Path.Combine(Dossier, "SD", "Z.BIN")))
    End Sub

    <Fact>
    Public Sub POKE_Et_PEEK_Vont_En_Memoire_Centrale_Ou_Video()
        Commande("POKE C010 5A")
        Commande("VPOKE C010 A5")
        Assert.Equal(CByte(&H5A), mem_P0(&HC010))
        Assert.Equal(CByte(&HA5), mem_H(&HC010))
        Commande("PEEK C010")
        Assert.Contains("PEEK(C010) =5A", Ecran.ToString())
        Commande("VPEEK C010")
        Assert.Contains("VPEEK(C010) =A5", Ecran.ToString())
    End Sub

    <Fact>
    Public Sub PLAY_Joue_Les_Echantillons_A_59169_Hz()
        ' Format du Convertisseur : 60 octets à 0, puis 1 octet par échantillon (&H80 haut, 0 bas),
        ' puis &H01. Ici 20 périodes de 60 échantillons : 60 x 84,5 = 5070 T-states à 5 MHz.
        Dim Snd As New List(Of Byte)(New Byte(59) {})
        For p As Integer = 1 To 20
            Snd.AddRange(Enumerable.Repeat(CByte(&H80), 30))
            Snd.AddRange(Enumerable.Repeat(CByte(0), 30))
        Next
        Snd.Add(1)
        File.WriteAllBytes(Path.Combine(Dossier, "SD", "BIP.SND"), Snd.ToArray())
        Fronts.Clear()
        Commande("PLAY BIP.SND")
        Assert.Equal(20, Fronts.Count)
        For i As Integer = 1 To Fronts.Count - 1
            Assert.Equal(5070L, Fronts(i) - Fronts(i - 1))
        Next
        Assert.False(f.Bit_Son)
        ' Sans octet de fin (bit 0), le flot s'arrête au bout du fichier et l'invite revient.
        File.WriteAllBytes(Path.Combine(Dossier, "SD", "SANS.SND"), Snd.Take(Snd.Count - 1).ToArray())
        Commande("PLAY SANS.SND")
        Assert.Contains("Freq =", Ecran.ToString())
    End Sub

    <Fact>
    Public Sub VIDEO_Ecrit_Les_Enregistrements_Du_Film()
        File.Copy(Path.Combine(Machine.Racine, "stubs", "Player.bin"), Path.Combine(Dossier, "Player.bin"))
        ' Enregistrements .vid : 0 ah al v (v en ah:al), s a b c (a b c à +s, +s+1, +s+2),
        ' puis la fin 0 1 1 0 ; bits 7 et 6 du 1er octet : le son.
        File.WriteAllBytes(Path.Combine(Dossier, "SD", "F.VID"),
                          {&H80, &HF0, &H0, &H5A, &H42, 1, 2, 3, &H0, &H10, &H0, &H3F, 0, 1, 1, 0})
        Commande("VIDEO F.VID")
        Assert.Equal({&H5A, 0, 1, 2, 3}, mem_H.Skip(&HF000).Take(5).Select(Function(b) CInt(b)).ToArray())
        Assert.Contains("Fin de la video!", Ecran.ToString())
        ' Un film tronqué au milieu d'un enregistrement : l'enregistrement incomplet n'est pas envoyé.
        File.WriteAllBytes(Path.Combine(Dossier, "SD", "T.VID"), {&H80, &HF0, &H20, &H77, &H42, 1, 2})
        Commande("VIDEO T.VID")
        Assert.Equal(CByte(&H77), mem_H(&HF020))
        Assert.Contains("Fin de la video!", Ecran.ToString())
    End Sub

End Class
