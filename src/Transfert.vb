''' <summary>
''' Form that turns a .k7 cassette image into a 16-bit mono 44100 Hz WAV made of square-wave bit
''' cycles, with synchro gaps between blocks.
''' </summary>
Public Class Transfert

    Dim sFile As String

    Dim dFile As String


    ''' <summary>
    ''' WAV header fields, written in this order. Integer fields take 4 bytes and Short fields 2, so
    ''' changing a type shifts every later field.
    ''' </summary>
    Dim Id_RIFF As String = "RIFF"
    Private Taille_RIFF As Integer
    Dim Id_WAVE As String = "WAVE"
    Dim Id_fmt As String = "fmt "
    Dim Taille_fmt As Integer = 16
    Dim Format_Audio As Short = 1
    Private Canaux As Short
    Private Frequence As Integer
    Private Octets_Par_Seconde As Integer
    Private Octets_Par_Echantillon As Short
    Private Bits_Par_Echantillon As Short
    Private Id_data As String = "data"
    Private Taille_data As Integer

    Private i1 As Integer, i2 As Integer
    Dim S1 As String, S2 As String
    Dim No_S As Integer, No_D As Integer

    ''' <summary>
    ''' Sample buffer filled by Remplir_bit. Lon is the next free index and, once filling ends, the
    ''' sample count.
    ''' </summary>
    Dim data(1) As Short
    Dim Lon As Integer
    Dim Phase_on As Short
    Dim Phase_off As Short
    Dim HR_BR As Integer
    Dim Fixed_bloc As Boolean
    Dim Long_fixed_bloc As Integer


    ''' <summary>
    ''' Writes one bit cycle of L samples at data(Lon) and advances Lon by L, with no bounds check,
    ''' so callers must grow data first. Moitie is L / 2 rounded to even, and only samples with i
    ''' &lt; Moitie take Phase_on, so L = 66 gives 32 on and 34 off.
    ''' </summary>
    Private Sub Remplir_bit(ByVal L As Integer)
        Dim Moitie As Integer
        Dim i As Integer

        Moitie = L / 2

        For i = 1 To L
            If i < Moitie Then
                data(Lon) = Phase_on
            Else
                data(Lon) = Phase_off
            End If
            Lon = Lon + 1
        Next

    End Sub


    Private Sub Button_Conversion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Conversion.Click
        Dim Bit As Integer
        Dim Bit_res As Short
        Dim Nb_Canaux As Short
        Dim fe As Integer = 44100
        Dim k As Integer
        Dim Masque As Byte
        Dim timing_synchro As Integer
        Dim timing_0 As Integer
        Dim timing_1 As Integer
        Dim Amorce As Integer
        Dim Interbloc As Integer ' inter bloc qui suit le bloc en cours
        Dim InterblocFE As Integer  ' inter bloc FE
        Dim InterblocNormal As Integer
        Dim A As Byte
        Dim cpt As Integer
        Dim Taille_Matrice As Integer
        Dim nb_bloc As Integer
        Dim B As Byte
        Dim cycle As Integer
        Dim msgbox_err As String
        Dim TimingOK As Boolean


        Bit = 3      ' 1,2,3,4 = 8,16,24 ou 32 bits par sample
        Bit_res = 16 ' Bit réel
        Nb_Canaux = 1

        ' Inversion swaps which half of each bit cycle is positive.
        If CheckPhase.Checked And Width > Largeur_Fermee Then

            Phase_on = -32000
            Phase_off = 32000
        Else
            Phase_on = 32000
            Phase_off = -32000
        End If


        If Width <= Largeur_Fermee Or RadioButtonTimingS.Checked Then
            ' Integer assignment rounds: 44100 × 1.5 / 1000 = 66.15 gives 66 samples, 0.4 ms gives
            ' 18 and 0.9 ms gives 40.
            timing_synchro = fe * 1.5 / 1000
            timing_0 = fe * 0.4 / 1000 ' pour pallier le c mal fabriqué sous windows
            timing_1 = fe * 0.9 / 1000
        Else
            timing_synchro = fe * Val(TextBoxSynchro.Text) / 1000
            timing_0 = fe * Val(TextBoxZero.Text) / 1000
            timing_1 = fe * Val(TextBoxUn.Text) / 1000

        End If


        ' Fewer than 4 samples, about 0.09 ms at 44100 Hz, is refused before any file is opened.
        If timing_synchro < 4 Or timing_0 < 4 Or timing_1 < 4 Then
            msgbox_err = "Le temps pour "
            If timing_synchro < 4 Then msgbox_err = msgbox_err & "la synchronisation "
            If timing_0 < 4 Then msgbox_err = msgbox_err & "un bit à ZERO "
            If timing_1 < 4 Then msgbox_err = msgbox_err & "un bit à UN "
            msgbox_err = msgbox_err & " est trop court !"
            MsgBox(msgbox_err, MsgBoxStyle.Critical, "Erreur sur les timings de bit!")
            Label2.Text = "Relancez la conversion avec de nouveaux paramétres !"
            Exit Sub
        End If

        ' on traduit la valeur en octect de bloc par bloc avec les champs 

        If Width > Largeur_Fermee And CheckBR.Checked Then
            ' The gap loops run from 0 To the count, which writes count + 1 cycles, so 1 is taken
            ' off here. An entry of 4 gives 4 synchro cycles, and an entry of 1 or less is
            ' rejected.
            InterblocNormal = CDbl(TextBox1.Text) - 1
            If InterblocNormal <= 0 Then
                MsgBox("Nombre de cycle inter-bloc normal n'est pas correct !", MsgBoxStyle.Critical, "Erreur sur le timing inter-bloc normal")
                Label2.Text = "Relancez la conversion avec de nouveaux paramétres !"
                Exit Sub
            End If
        Else
            InterblocNormal = 80
        End If

        If Width > Largeur_Fermee Then
            InterblocFE = CDbl(TextBoxFE.Text) - 1
            If InterblocFE <= 0 Then
                MsgBox("Nombre de cycle inter-bloc (type FE) n'est pas correct !", MsgBoxStyle.Critical, "Erreur sur le timing inter-bloc type FE")
                Label2.Text = "Relancez la conversion avec de nouveaux paramétres !"
                Exit Sub
            End If
        Else
            InterblocFE = 140
        End If


        If Width > Largeur_Fermee Then
            Amorce = CDbl(TextBoxAmorce.Text) - 1
            If Amorce <= 0 Then
                MsgBox("Nombre de cycle d'amorce n'est pas correct !", MsgBoxStyle.Critical, "Nombre de cycle d'amorce")
                Label2.Text = "Relancez la conversion avec de nouveaux paramétres !"
                Exit Sub
            End If
        Else
            Amorce = 3000
        End If

        Fixed_bloc = RadioForth.Checked

        ' Read in both modes, so the box must hold an integer even when standard blocks are
        ' chosen.
        Long_fixed_bloc = CInt(TextBlocText.Text)


        No_S = FreeFile() ' Obtenir un numero de fichier
        FileOpen(No_S, sFile, OpenMode.Binary) ' Charge le fichier en mode binaire

        ProgressBar1.Maximum = FileLen(sFile)  ' Met à jour le max de la barre de progression

        Label2.Text = "Phase 1 création des données"  'petit message pour voir où on en est ....

        Lon = 0 ' amorce du chargement de la matrice
        Taille_Matrice = 1000000 ' taille arbitraire pour démarer
        ' The lead-in is written with no growth check, so it must fit in these first 1,000,000
        ' samples. For example, 3001 cycles of 66 samples take 198,066.
        ReDim Preserve data(Taille_Matrice + 1) ' 2 pour un signal stereo


        ' Partie 0 -- rempli le debut du fichier avec un signal AMORçage synchro
        For k = 0 To Amorce
            Remplir_bit(timing_synchro)
        Next


        FileWidth(No_S, 1) 'pour ouvrir les fichiers avec 1 bit (sinon ça bgue!)
        TimingOK = False ' test si les données du bit on était données pour le bloc
        cycle = 0 ' compteur de destructeur de bloc


        Do While Not EOF(No_S)

            ' cpt counts bytes read. The progress bar is refreshed only when data grows.
            cpt = cpt + 1

            ' on test si la matrice data doit être agrandi avec un buffer mémoire 150000 de plus, autant
            ' de fois qu'il faut pour un octet et le plus long des blancs qui peut le suivre
            While Lon > (Taille_Matrice - timing_1 * 8 * 2 - (1010 + Math.Max(Amorce, Math.Max(InterblocNormal, InterblocFE))) * timing_synchro)
                Taille_Matrice = Taille_Matrice + 150000
                ReDim Preserve data(Taille_Matrice + 1)

                ProgressBar1.Value = cpt

                System.Windows.Forms.Application.DoEvents()
            End While
            ' final du agrandissement matrice


            FileGet(No_S, A)

            Masque = 1
            ' début partie 1 - on balaye chacun des 8 bits et rempli le fichier de donnée
            For k = 0 To 7
                If (A And Masque) Then
                    Remplir_bit(timing_1)
                Else
                    Remplir_bit(timing_0)
                End If
                Masque = Masque << 1
            Next
            ' fin partie 1

            ' partie 2, définis le compteur de cycle pour le prochain inter-bloc,
            ' 2 cas possibles

            If Not (Fixed_bloc) Then   ' on utilise le format standard pour lequel les deux premiers cycles sont particuliers
                If TimingOK = False Then

                    ' The first byte of a block holds its data length and cycle counts that byte
                    ' too, so 3 gives 4. A length of 0 means 256 data bytes, hence 257.
                    If A Then
                        cycle = A + 1  ' on compte les octets
                    Else
                        cycle = 257  ' valeur correspondant au 0
                    End If
                    TimingOK = True
                    nb_bloc = nb_bloc + 1
                End If
            Else ' c'est bloc fixé - Forth
                If TimingOK = False Then
                    If Long_fixed_bloc > 0 Then
                        cycle = Long_fixed_bloc
                    Else
                        ' With cycle = 1 and Interbloc = 0 below, TimingOK stays True and cycle
                        ' drops below zero, so the whole file becomes one block without gaps.
                        cycle = 1
                    End If
                    TimingOK = True
                    nb_bloc = nb_bloc + 1
                End If
            End If

            cycle = cycle - 1

            If cycle = 0 Then ' ok on a le timing entre bloc

                ' 1 calculer le type de bloc..
                If Not (Fixed_bloc) Then
                    If B = 254 Then
                        Interbloc = InterblocFE
                    Else
                        Interbloc = InterblocNormal
                    End If
                Else
                    If Long_fixed_bloc > 0 Then
                        ' In fixed-block mode the lead-in length is also the gap after every
                        ' block, the last one included.
                        Interbloc = Amorce ' on met un blanc spé
                    Else
                        Interbloc = 0 ' c'est la fin de fichier !!
                    End If
                End If


                If Interbloc <> 0 Then ' ok il y a suite

                    For k = 0 To Interbloc
                        Remplir_bit(timing_synchro)
                    Next

                    TimingOK = False
                    ' B keeps the last byte of the block just closed, so the 254 test above looks
                    ' at the block before the current one. B starts at 0, so the first gap always
                    ' uses the normal length.
                    B = A
                End If

            End If ' fin de la préparation de syncho inter bloc

        Loop

        ' partie 3 ajout d'un FE en fin de bif 
        For k = 0 To 10
            Remplir_bit(timing_0)
        Next

        ' A file opened in Binary mode is not truncated, so an older, longer WAV would keep its
        ' trailing bytes.
        If Dir(dFile) <> "" Then Kill(dFile)
        No_D = FreeFile()
        FileOpen(No_D, dFile, OpenMode.Binary)


        Label2.Text = ("Phase 2 écriture du fichier, nb bloc =" & CStr(nb_bloc))
        Windows.Forms.Application.DoEvents()


        ' Création de l'entête du fichier WAV
        Id_RIFF = "RIFF"

        ' Création de l'entête du fichier WAV
        Taille_fmt = 16 ' ecriture dans l'entete ..
        Format_Audio = 1
        Canaux = Nb_Canaux
        Frequence = fe
        Octets_Par_Seconde = Nb_Canaux * fe * (Bit_res / 8)
        Octets_Par_Echantillon = Nb_Canaux * (Bit_res / 8)
        Bits_Par_Echantillon = Bit_res
        Id_data = "data"
        Taille_data = Nb_Canaux * Lon * 2

        ' The RIFF size is the 44-byte header minus the 8 bytes of "RIFF" and this field. For
        ' 16-bit mono at 44100 Hz, Octets_Par_Seconde is 88200 bytes per second and
        ' Octets_Par_Echantillon is 2.
        Taille_RIFF = Taille_data + 44 - 8 ' 8 voir créer le fichier
        FilePut(No_D, Id_RIFF, , False)
        FilePut(No_D, Taille_RIFF)
        FilePut(No_D, Id_WAVE, , False)
        FilePut(No_D, Id_fmt, , False)
        FilePut(No_D, Taille_fmt)
        FilePut(No_D, Format_Audio)
        FilePut(No_D, Canaux)
        FilePut(No_D, Frequence)
        FilePut(No_D, Octets_Par_Seconde)
        FilePut(No_D, Octets_Par_Echantillon)
        FilePut(No_D, Bits_Par_Echantillon)
        FilePut(No_D, Id_data, , False)
        FilePut(No_D, Taille_data)


        ReDim Preserve data(Lon - 1) ' * * * on fait le meme truc que tout a l'heure : resize le tableau avec juste a la bonne dimmension

        ' FilePut writes the Lon samples alone, the Taille_data bytes the header announces.
        ' FilePutObject wrote the array as a Variant, with a 12-byte type and bounds descriptor in
        ' front, and the array held 11 samples more than Lon.
        FilePut(No_D, data)


        FileClose(No_S)
        FileClose(No_D)

    End Sub

    Private Sub Button_Quit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Quit.Click


        Visible = False

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim objForm As New System.Windows.Forms.OpenFileDialog()

        With objForm
            .InitialDirectory = "C:\MinGW\MESS\Cassette"
            .Title = "Choisir un fichier source K7"
            .Filter = "Fichiers cassette HECTOR (*.k7)|*.k7"

            .ShowDialog()

            If Err.Number = 32755 Then End
            ' Cancelling the dialog ends the whole program.
            If Len(.FileName) = 0 Then End

            sFile = .FileName

            LabelNom.Text = sFile

            ' Replaces the last two characters of the name, so game.k7 becomes game.wav.
            dFile = Strings.Left(sFile, Len(sFile) - 2) + "wav"

            Label2ligne.Text = dFile

            Label1.Text = "sera transformé en : "

            Label10.Text = "Le fichier cassette :"


        End With
        Button_Conversion.Visible = True


    End Sub

    Private Sub CheckBR_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBR.CheckedChanged
        ' masquage de la selection du bloc reduit
        If CheckBR.Checked Then
            TextBox1.Visible = True
            ' Each time the box is checked, the gap is reset to 4.
            TextBox1.Text = 4

        Else
            TextBox1.Visible = False
        End If

    End Sub

    ' Largeurs options cachées et montrées, 440 et 800 dans le concepteur, où les options commencent
    ' à x = 430 ; sous Mono la police agrandit tout (environ 1,28) : elles suivent CheckPhase.
    Private Largeur_Fermee, Largeur_Ouverte As Integer

    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Largeur_Fermee = 440 * CheckPhase.Left \ 430
        Largeur_Ouverte = 800 * CheckPhase.Left \ 430
        Width = Largeur_Fermee
        TextBoxSynchro.Text = "1.75"
        TextBoxUn.Text = "1.15"
        TextBoxZero.Text = "0.55"
        RadioButtonTimingS.Checked = True

        TextBoxSynchro.Visible = False
        TextBoxUn.Visible = False
        TextBoxZero.Visible = False

        Label7.Visible = False
        Label8.Visible = False
        Label9.Visible = False

        TextBlocText.Visible = False
        Label13.Visible = False

        RichHelper.Text = " Cet utilitaire permet de re créer des fichiers WAV avec des fichiers K7 et FOR" + ControlChars.CrLf
        RichHelper.Text += " L'extention K7 est pour les fichiers de cassette classique et" + ControlChars.CrLf
        RichHelper.Text += " l'extention FOR pour les sauvegardes d'écran FORTH de 822 octets" + ControlChars.CrLf
        RichHelper.Text += " Les timings peuvent être ajustés." + ControlChars.CrLf
        RichHelper.Text += "Pour mémoire les bloc FE sont des blocs de remplissage et donc utilisent le Z80 d'Hector lors du chargement des cassettes, un blanc de synchro est donc nécessaire lors du chargement !" + ControlChars.CrLf
        RichHelper.Text += " L'inversion de phase permet d'inverser le signal (+ et -) du fichier WAV pour prévenir les câbles croisés"


    End Sub

    Private Sub Button_option_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_option.Click

        If Width <= Largeur_Fermee Then
            Width = Largeur_Ouverte
            Button_option.Text = "Options avancées <<"
        Else
            Width = Largeur_Fermee
            Button_option.Text = "Options avancées >>"
        End If

    End Sub

    ''' <summary>
    ''' Only RadioButtonTimingS is handled. With two radios in the group, any switch changes its
    ''' state and fires this event.
    ''' </summary>
    Private Sub RadioButtonTimingS_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonTimingS.CheckedChanged
        If RadioButtonTimingP.Checked Then
            TextBoxSynchro.Visible = True
            TextBoxUn.Visible = True
            TextBoxZero.Visible = True

            Label7.Visible = True
            Label8.Visible = True
            Label9.Visible = True

        Else
            TextBoxSynchro.Visible = False
            TextBoxUn.Visible = False
            TextBoxZero.Visible = False

            Label7.Visible = False
            Label8.Visible = False
            Label9.Visible = False

        End If
    End Sub

    Private Sub RadioBloc_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioBloc.CheckedChanged
        If RadioBloc.Checked Then
            TextBlocText.Visible = False
            Label13.Visible = False
            Label14.Visible = False
            Label11.Visible = True
            TextBoxFE.Visible = True

            TextBox1.Visible = CheckBR.Checked
            CheckBR.Visible = True
        Else
            TextBlocText.Visible = True
            Label13.Visible = True
            Label14.Visible = True
            Label11.Visible = False
            TextBoxFE.Visible = False

            TextBox1.Visible = False
            CheckBR.Visible = False

        End If
    End Sub


End Class
