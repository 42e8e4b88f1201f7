Public Class MainFormTests

    <Fact>
    Public Sub Conv_Strg_To_Int_Lit_L_Hexa_Et_Rend_0_Sinon()
        Dim f As MainForm = Machine.Fenetre()
        Assert.Equal(&HC0FE, f.Conv_Strg_To_Int("c0fe"))
        Assert.Equal(0, f.Conv_Strg_To_Int(""))
        Assert.Equal(0, f.Conv_Strg_To_Int("XX"))
    End Sub

    ''' <summary>
    ''' LD A,&amp;H5A : LD (&amp;H5000),A : JR $ chargé par le chemin d'Adr_Lancement (4200 par défaut).
    ''' </summary>
    <Fact>
    Public Sub Un_Binaire_Charge_Par_Adr_Lancement_Tourne()
        Dim f As MainForm = Machine.Demarre(0, 2)
        Dim Fichier As String = IO.Path.GetTempFileName()
        IO.File.WriteAllBytes(Fichier, New Byte() {&H3E, &H5A, &H32, &H0, &H50, &H18, &HFE})
        mem_P0(&H5000) = 0
        f.Charge_Binaire(Fichier)
        f.Execute_Image()
        Assert.Equal(&H5A, CInt(mem_P0(&H5000)))
        Assert.Equal(&H4205, f.Proc.regPC)
        IO.File.Delete(Fichier)
    End Sub

    ''' <summary>
    ''' Un carré 1 bit à 4410 Hz à travers le mélange et le filtre : le préréglage 6-7 kHz le laisse
    ''' passer trois fois plus que le 15-18 kHz.
    ''' </summary>
    <Fact>
    Public Sub Le_Preset_Du_Filtre_Change_La_Sortie()
        Dim f As MainForm = Machine.Demarre(0, 1)
        Dim Boite As New Filtre
        Boite.Show()
        Boite.Button15_18.PerformClick()
        Boite.ButtonApply.PerformClick()
        Dim Large As Integer = Crete(f)
        Boite.Button6_7.PerformClick()
        Boite.ButtonApply.PerformClick()
        Dim Etroit As Integer = Crete(f)
        Boite.Close()
        Assert.InRange(Large, 800, 1200)
        Assert.InRange(Etroit, 2900, 3600)
    End Sub

    Private Function Crete(ByVal f As MainForm) As Integer
        Dim Min, Max As Integer
        For i As Integer = 0 To 3999
            f.Bit_Son = (i Mod 10) < 5
            Dim e As Integer = f.Echantillon()
            If i >= 2000 Then
                Min = Math.Min(Min, e)
                Max = Math.Max(Max, e)
            End If
        Next
        Return Max - Min
    End Function

    ''' <summary>
    ''' LD A,1 : INC A : LD (&amp;H5000),A : JR $ ; arrêt et trace du Hector seuls posés par
    ''' AdvDebug (la case du Disc II, décochée, garde l'adresse 0000 où il repart au Reset), puis A
    ''' et l'octet de &amp;H5001 changés comme le font Modif_Reg et Modif_Mem, puis on continue.
    ''' </summary>
    <Fact>
    Public Sub Point_D_Arret_Puis_Registre_Et_Memoire_Modifies()
        Dim f As MainForm = Machine.Demarre(0, 2)
        Dim Debug As New AdvDebug
        Debug.Show()
        Debug.CheckDebug_H.Checked = True
        Debug.CheckTrace_H.Checked = True
        Debug.TextAdr_H.Text = "4203"
        Debug.ButtonOK.PerformClick()
        Try
            f.Reset_Machine()
            Dim Code() As Byte = {&H3E, &H1, &H3C, &H32, &H0, &H50, &H18, &HFE}
            Array.Copy(Code, 0, mem_P0, &H4200, Code.Length)
            f.Proc.regPC = &H4200
            f.Execute_Image()
            Assert.True(f.Arret)
            Assert.Equal(&H4203, f.Proc.regPC)
            Assert.Equal(2, f.Proc.regA)
            Assert.Contains("H 4202", f.TextTraceZ80.Text)
            Assert.DoesNotContain("D2 ", f.TextTraceZ80.Text)
            f.Ecrit_Registre(f.Proc, "AF", &H7700)
            f.Ecrit_Memoire(&H5001, &H99, 0, 0)
        Finally
            f.Debuggage = False
            f.ModeTrace = False
            f.Arret = False
        End Try
        f.Execute_Image()
        Assert.Equal(&H77, CInt(mem_P0(&H5000)))
        Assert.Equal(&H99, CInt(mem_P0(&H5001)))
    End Sub

End Class
