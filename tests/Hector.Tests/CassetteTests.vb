''' <summary>
''' Sortie cassette (Hector.vb, IO_Machine &amp;H1000 et Remplir_bit_K7) : la durée d'une phase est
''' le nombre de lectures de &amp;H3000 entre deux fronts du bit 7, même quand le compteur 0..127 repasse
''' par 0. Pendant un enregistrement, une lecture de &amp;H3000 (entrée cassette) rend ce compteur.
''' </summary>
Public Class CassetteTests

    <Fact>
    Public Sub Une_Phase_Haute_Qui_Passe_Par_0_Garde_Sa_Duree()
        Dim Lectures = Sub(n As Integer)
                           For i As Integer = 1 To n : Hector.MemR(&H3000) : Next
                       End Sub
        Dim Periode = Sub(Haute As Integer, Basse As Integer)
                          Hector.MemW(&H1000, &HC0) : Lectures(Haute)
                          Hector.MemW(&H1000, &H40) : Lectures(Basse)
                      End Sub
        Machine.Demarre(4, 2)
        Dim Fichier As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".K7")
        Hector.Enregistre_K7 = True
        Hector.MemW(&H3000, &H3F)
        Hector.MemW(&H1000, &H40)               ' moteur en marche : l'enregistrement commence
        Periode(40, 4)                          ' synchro : aucun bit
        ' Huit phases hautes de 11 lectures (bit à 1) qui commencent toutes en 120 : 120 -> 3
        Lectures((120 - Hector.MemR(&H3000) + 128) Mod 128)
        For b As Integer = 1 To 8
            Periode(11, 128 - 11)
        Next
        Machine.Repond_Boite_Fichier(Fichier)
        Hector.MemW(&H1000, &H0)                ' moteur arrêté : le fichier est demandé
        Hector.Enregistre_K7 = False
        Assert.Equal(&HFF, CInt(IO.File.ReadAllBytes(Fichier).Last()))
        IO.File.Delete(Fichier)
        ' Après l'enregistrement, les fronts de la sortie cassette ne sont plus gardés.
        For b As Integer = 1 To 8
            Periode(11, 128 - 11)
        Next
    End Sub

End Class
