Imports System.IO

''' <summary>
''' Transfert mené par ses boutons : le K7 choisi dans sa boîte, puis la conversion.
''' </summary>
Public Class TransfertTests

    ''' <summary>
    ''' Longueurs des cycles (palier haut + palier bas, en échantillons) des données du WAV.
    ''' </summary>
    Private Shared Function Cycles(ByVal Wav As Byte()) As List(Of Integer)
        Dim Liste As New List(Of Integer)
        Dim Haut As Integer = 0, Bas As Integer = 0
        For i As Integer = 44 To Wav.Length - 2 Step 2
            Dim Ech As Short = BitConverter.ToInt16(Wav, i)
            If Ech > 0 AndAlso Bas > 0 Then Liste.Add(Haut + Bas) : Haut = 0 : Bas = 0
            If Ech > 0 Then Haut += 1 Else Bas += 1
        Next
        Liste.Add(Haut + Bas)
        Return Liste
    End Function

    <Fact>
    Public Sub Les_Cycles_Ont_Les_Longueurs_Des_Timings_Standard()
        ' Un K7 d'un seul bloc de 2 octets : 02 A5 (A5 = 1010 0101, bit 0 d'abord).
        Dim K7 As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".k7")
        File.WriteAllBytes(K7, New Byte() {2, &HA5})
        Dim Wav As String = Path.ChangeExtension(K7, "wav")
        Dim f As New Transfert()
        f.Show()
        Machine.Repond_Boite_Fichier(K7)
        f.Button1.PerformClick()
        f.Button_Conversion.PerformClick()
        Dim Octets As Byte() = File.ReadAllBytes(Wav)
        File.Delete(K7) : File.Delete(Wav)

        ' 44100 Hz : synchro 1,5 ms = 66, zéro 0,4 ms = 18, un 0,9 ms = 40 échantillons.
        ' Options avancées cachées : amorce par défaut de 3001 cycles de synchro, les 16 bits, puis
        ' 11 zéros de fin ; rien d'autre.
        Dim Attendu As New List(Of Integer)(Enumerable.Repeat(66, 3001))
        For Each Octet As Integer In {2, &HA5}
            For b As Integer = 0 To 7
                Attendu.Add(If((Octet >> b And 1) = 1, 40, 18))
            Next
        Next
        Attendu.AddRange(Enumerable.Repeat(18, 11))
        Assert.Equal(Attendu, Cycles(Octets))
        ' L'en-tête annonce exactement les échantillons présents.
        Assert.Equal(Octets.Length - 44, BitConverter.ToInt32(Octets, 40))
        Assert.Equal(Octets.Length - 8, BitConverter.ToInt32(Octets, 4))

        ' Blocs fixes (Forth) de 822 octets et amorce de 3000 cycles, pris dans les options : le
        ' blanc de 3000 cycles suit chaque écran, le dernier compris.
        Dim Forth As String = Path.ChangeExtension(K7, "for")
        File.WriteAllBytes(Forth, Enumerable.Repeat(CByte(&HFF), 822 * 2).ToArray())
        f.Button_option.PerformClick()
        f.RadioForth.Checked = True
        f.TextBoxAmorce.Text = "3000"
        Machine.Repond_Boite_Fichier(Forth)
        f.Button1.PerformClick()
        f.Button_Conversion.PerformClick()
        f.Dispose()
        Wav = Strings.Left(Forth, Forth.Length - 2) & "wav"
        Dim Longueurs As List(Of Integer) = Cycles(File.ReadAllBytes(Wav))
        File.Delete(Forth) : File.Delete(Wav)
        Assert.Equal(3 * 3000, Longueurs.Where(Function(c) c = 66).Count())
        Assert.Equal(2 * 822 * 8, Longueurs.Where(Function(c) c = 40).Count())
    End Sub

End Class
