Imports Xunit

''' <summary>
''' WD1793 du modèle 4 par les ports du Hector : 4 commande / état, 5 piste, 6 secteur, 7 donnée,
''' 8 face (bit 4) et page ROM (bit 5).
''' </summary>
Public Class WD1793Tests

    Private Shared Sub Commande(ByVal Cmd As Byte)
        Hector.outb(4, Cmd)
    End Sub

    Private Shared Sub Seek(ByVal Piste As Byte)
        Hector.outb(7, Piste)
        Commande(&H10)
    End Sub

    Private Shared Function Piste() As Integer
        Return Hector.inb(5)
    End Function

    Private Shared Sub Demarre()
        Machine.Demarre(4, 1)
        For i As Integer = 0 To WD1793.Fd.Length - 1
            WD1793.Fd(i) = CByte((i \ 512) And &HFF)           ' chaque secteur porte son rang
        Next
        Hector.outb(8, &H20)                                   ' face 0, page ROM 0
        Commande(&H0)                                          ' Restore
    End Sub

    <Fact>
    Public Sub Step_Suit_Le_Sens_Du_Dernier_Seek_Ou_Step_In_Out()
        Demarre()
        Assert.Equal(0, Piste())
        Seek(10) : Commande(&H30)
        Assert.Equal(11, Piste())
        Seek(3) : Commande(&H30)
        Assert.Equal(2, Piste())
        Commande(&H50) : Commande(&H30)                        ' Step In puis Step
        Assert.Equal(4, Piste())
        Commande(&H70) : Commande(&H30)                        ' Step Out puis Step
        Assert.Equal(2, Piste())
    End Sub

    <Fact>
    Public Sub Step_Out_Jusqu_A_La_Piste_0_Puis_Au_Dela()
        Demarre()
        Seek(1)
        Commande(&H70)
        Assert.Equal(0, Piste())
        Assert.Equal(&H6, Hector.inb(4))                       ' TRACK_00, sans SEEK_ERROR
        Commande(&H70)
        Assert.Equal(0, Piste())
        Assert.Equal(&H12, Hector.inb(4))                      ' SEEK_ERROR
    End Sub

    <Fact>
    Public Sub Read_Sector_Rend_512_Octets_Du_Secteur_Puis_Libere()
        Demarre()
        Seek(2)
        Hector.outb(6, 3)
        Commande(&H80)
        Assert.Equal(&H23, Hector.inb(4))                      ' BUSY, DRQ, tête chargée
        For i As Integer = 0 To 511
            Assert.Equal(2 * 18 + 2, Hector.inb(7))            ' secteurs comptés depuis 1
        Next
        Assert.Equal(0, Hector.inb(4))
        Hector.outb(8, &H30)                                   ' face 1
        Hector.outb(6, 1)
        Commande(&H80)
        Assert.Equal(2 * 18 + 9, Hector.inb(7))
        Demarre()                                              ' reset en plein transfert
        Assert.Equal(0, Hector.inb(4) And 1)
        Seek(5)
        Assert.Equal(5, Piste())
        Commande(&HD0)                                         ' Force Interrupt au repos
        Commande(&H80)
        Hector.inb(7)
        Commande(&HD0)                                         ' Force Interrupt en plein transfert
        Assert.Equal(0, Hector.inb(4) And 3)                   ' ni BUSY ni DRQ
        Seek(6)
        Assert.Equal(6, Piste())
    End Sub

    <Fact>
    Public Sub Write_Sector_Ecrit_512_Octets_Dans_Le_Secteur()
        Demarre()
        Seek(2)
        Hector.outb(6, 4)
        Commande(&HA0)
        Dim n As Integer = 0
        While (Hector.inb(4) And 1) <> 0 And n < 1000
            Hector.outb(7, &H5A)
            n += 1
        End While
        Assert.Equal(512, n)
        Dim Debut As Integer = 2 * 9216 + 3 * 512
        Assert.True(WD1793.Fd.Skip(Debut).Take(512).All(Function(b) b = &H5A))
        Assert.Equal(CByte(2 * 18 + 2), WD1793.Fd(Debut - 1))
        Assert.Equal(CByte(2 * 18 + 4), WD1793.Fd(Debut + 512))
    End Sub

End Class
