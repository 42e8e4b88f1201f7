Public Class hmd_Main
    Dim hmd_name As String
    ''' <summary>
    ''' Whole disc image, 645120 bytes: 70 tracks x 2 faces x 9 sectors x 512 bytes. Opening a file
    ''' resizes it to that file's length; a new disc gives it back its 645120 bytes.
    ''' </summary>
    Dim Entire_File(645119) As Byte
    Dim K7(654336) As Byte
    ''' <summary>
    ''' Length of the loaded cassette file. Lit_K7 stops once index_k7 reaches it.
    ''' </summary>
    Dim longueurFichierK7 As Long
    ''' <summary>
    ''' Holds one cassette block in data(1) to data(256). Index 0 is never filled, so the array
    ''' needs 257 slots.
    ''' </summary>
    Dim data(256) As Byte
    Dim index_k7 As Integer
    Dim Long_Bloc As Integer
    ''' <summary>
    ''' Records built by Lit_K7, 7 bytes each. Pt_DOL is the next free byte.
    ''' </summary>
    Dim Dol(65536) As Byte
    ''' <summary>
    ''' Raw payload bytes taken from cassette data blocks. Pt_DATA is the next free byte.
    ''' </summary>
    Dim Data_Disc(327680) As Byte
    Dim Pt_DOL As Integer
    Dim Pt_DATA As Integer
    ''' <summary>
    ''' Write cursor used by Ecrit_octet. Face_C comes from the placement dialog.
    ''' </summary>
    Dim Face_C, Piste_C, Sector_C, Offset_C As Integer
    Dim NumFil As Byte
    Dim Nom_Fic As String
    Dim Flag_video As Boolean

    ''' <summary>
    ''' Hiding keeps the form instance, so the loaded image and cassette stay in memory if it is
    ''' shown again.
    ''' </summary>
    Private Sub ButtonQuit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonQuit.Click
        Me.Visible = False
    End Sub
    ''' <summary>
    ''' Both faces of one track sit side by side, 9216 bytes per track. Example: face 1, track 2,
    ''' sector 3, byte 10 gives 4608 + 18432 + 1024 + 10 = 24074. Sectors count from 1.
    ''' </summary>
    Private Function Position(ByRef Face As Integer, ByRef Piste As Integer, ByRef Sector As Integer, ByRef Octet As Integer)
        Return Face * 512 * 9 + Piste * 512 * 9 * 2 + (Sector - 1) * 512 + Octet
    End Function

    ''' <summary>
    ''' Shows a hex and character dump of the chosen sector, 16 bytes per line. It then lists the
    ''' directory of both faces.
    ''' </summary>
    Private Sub Affiche_data()
        Dim i As Integer
        Dim Cpt As Integer
        Dim Hex As String
        Dim Ascii As String
        LblFicHMD.Text = hmd_name
        RichTextBox1.Clear()
        Cpt = 0
        Hex = "" : Ascii = ""
        ' *** dump du disque *** (none for a sector outside the image: sector 0, track past the end)
        Dim Debut As Integer = Position(Val(TextBoxFace.Text), Val(TextBoxPiste.Text), Val(TextBoxSector.Text), 0)
        If Debut >= 0 And Debut + 511 <= UBound(Entire_File) Then
            For i = Position(Val(TextBoxFace.Text), Val(TextBoxPiste.Text), Val(TextBoxSector.Text), 0) To Position(Val(TextBoxFace.Text), Val(TextBoxPiste.Text), Val(TextBoxSector.Text), 511)
                Hex += Caractere_hex(Entire_File(i)) + " "
                Ascii += Caractere_char(Entire_File(i))
                Cpt += 1
                If Cpt = 16 Then
                    RichTextBox1.Text = RichTextBox1.Text + Caractere_hex(i / 16 - 1) + "-" + Hex + " " + Ascii + vbCrLf
                    Cpt = 0
                    Hex = "" : Ascii = ""
                End If
            Next
        End If
        ' *** visu du directory ***
        RichTextBox2.Clear()
        For Face As Integer = 0 To 1      ' Les differentes faces
            If Face = 0 Then
                Add_Com(vbCrLf + "Directory disquette Face 0 :")
            Else
                Add_Com(vbCrLf + "Directory disquette Face 1 :")
            End If
            Add_Com(vbCrLf & "Nom disque: ")                            ' Nom disque
            ' The disc name is the 8 bytes at offsets 384 to 391 of track 0, sector 2.
            For i = 0 To 7
                RichTextBox2.Text += Caractere_char(Entire_File(Position(Face, 0, 2, 384 + i)))
            Next

            Add_Com(vbCrLf)
            ' Entries are 12 bytes long. Offsets below 256 are in sector 1; higher ones are in
            ' sector 2 at offset minus 256. Entry 21 (bytes 252 to 263) is split across both
            ' sectors.
            For j As Integer = 0 To 52                  ' Visu des 53 entrées possibles dans le directory
                Dim Pos_Dir As Integer
                Dim Octet As Integer
                Pos_Dir = j * 12
                If Pos_Dir < 256 Then
                    Octet = Entire_File(Position(Face, 0, 1, j * 12))
                Else
                    Octet = Entire_File(Position(Face, 0, 2, j * 12 - 256))
                End If
                ' A first byte of 0 marks a free entry.
                If Octet <> 0 Then
                    For i = 0 To 10
                        Pos_Dir = j * 12 + i
                        If Pos_Dir < 256 Then
                            RichTextBox2.Text += Caractere_char(Entire_File(Position(Face, 0, 1, j * 12 + i)))
                        Else
                            RichTextBox2.Text += Caractere_char(Entire_File(Position(Face, 0, 2, j * 12 + i - 256)))
                        End If
                        If i = 7 Then RichTextBox2.Text += "."
                    Next
                    ' Entry j holds file number 53 - j, the same numbering Met_Nom assigns.
                    RichTextBox2.Text = RichTextBox2.Text + " -> " + Str(512 * Taille(Face, CByte(53 - j))) + " octets" + vbLf
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Counts the table bytes equal to the file number; each match is one 512-byte block. Offsets
    ''' past 511 run on into sector 3, so the table spans sector 2 byte 400 to sector 3 byte 508.
    ''' </summary>
    Private Function Taille(ByVal Fac As Integer, ByRef Numfill As Byte) As Integer

        Dim Cpt As Integer
        Dim Octet As Byte

        Cpt = 0                       ' On compte le nombre de bloc trouvés
        For i As Integer = 0 To 620
            Octet = Entire_File(Position(Fac, 0, 2, i + 400))
            If Octet = Numfill Then Cpt += 1
        Next
        Return Cpt
    End Function

    Private Sub ButtonOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOpen.Click
        openFileDialogueHMD.Filter = "Fichier disquette| *.hmd"
        If openFileDialogueHMD.ShowDialog() <> Windows.Forms.DialogResult.OK Then
            Exit Sub
        End If
        hmd_name = openFileDialogueHMD.FileName
        FileOpen(1, hmd_name, OpenMode.Binary, OpenAccess.Read)
        Dim length = FileLen(hmd_name)
        ' The buffer takes the file's exact length. Every later Position lookup must fall inside
        ' it.
        ReDim Entire_File(length - 1)
        FileGet(1, Entire_File)
        FileClose(1)
        Affiche_data()
    End Sub
    Private Function Caractere_char(ByRef A As Byte) As String
        ' Only bytes 0x21 to 0x79 print as characters. Space, 'z' and everything else show as '.'.
        If A > &H20 And A < &H7A Then
            Return Chr(A)
        Else
            Return "."
        End If
    End Function
    Private Function Caractere_hex(ByRef A As String) As String
        ' Keeps only the last two hex digits, so 256 prints as "00".
        Return Microsoft.VisualBasic.Right("00" & Hex(A), 2)
    End Function
    Private Function Caractere_hex4(ByRef A As String) As String
        ' Offsets above 0xFFFF keep only their last four hex digits.
        Return Microsoft.VisualBasic.Right("0000" & Hex(A), 4)
    End Function

    Private Sub Lecture_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Lecture.Click
        Dim Offset As Integer
        Offset = Position(Val(TextBoxFace.Text), Val(TextBoxPiste.Text), Val(TextBoxSector.Text), Val(TextBoxOffset.Text))
        Resultat.Text = Hex(Offset)
        ' Empty or non-numeric boxes read as 0 through Val; a byte outside the image is refused.
        If Offset < 0 Or Offset > UBound(Entire_File) Then
            MsgBox("Secteur hors de la disquette")
            Exit Sub
        End If
        Value.Text = Hex(Entire_File(Offset))
        Affiche_data()
    End Sub

    Private Sub ButtonK7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonK7.Click
        Dim hInfoFichier As IO.FileInfo

        ' ** on choisit le fichier
        openFileDialogueHMD.Filter = "Fichier cassette| *.k7"
        openFileDialogueHMD.FileName = "basic3x_hrx.k7"
        If openFileDialogueHMD.ShowDialog() <> Windows.Forms.DialogResult.OK Then
            Exit Sub
        End If
        '  **** On recupère la dimension du fichier K7 *****
        hInfoFichier = New IO.FileInfo(openFileDialogueHMD.FileName)
        longueurFichierK7 = hInfoFichier.Length
        ReDim K7(longueurFichierK7 - 1)
        ' **** On lit le fichier K7 *****
        FileOpen(1, openFileDialogueHMD.FileName, OpenMode.Binary, OpenAccess.Read)
        FileGet(1, K7)
        FileClose(1)
        ' **** On visualise le contenu K7 *****
        Dim i, Cpt As Integer
        Dim Hex As String
        Dim Ascii As String
        Dim Hex_Full As String
        RichTextBox3.Clear()
        ' Raz et init
        Cpt = 0
        Hex = "" : Ascii = "" : Hex_Full = ""
        ' An empty cassette file leaves the view blank.
        If longueurFichierK7 Then

            For i = 0 To longueurFichierK7 - 1
                Hex += Caractere_hex(K7(i)) + " "
                Ascii += Caractere_char(K7(i))
                Cpt += 1
                If Cpt = 16 Then
                    Hex_Full += Caractere_hex4(i - 15) + "-" + Hex + vbCrLf
                    Cpt = 0
                    Hex = "" : Ascii = ""
                End If
            Next
            ' After the loop, i equals the file length, so i - Cpt is the start of the last
            ' partial row. Example: 20 bytes gives a last row labelled 0010.
            If Cpt Then Hex_Full += Caractere_hex4(i - Cpt) + "-" + Hex + vbCrLf

            RichTextBox3.Text = Hex_Full
        End If
    End Sub

    Private Sub ButtonNewHMD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonNewHMD.Click
        ' **** on affiche le dialog de création ****
        Dim Boite As New hmd_DialogNewDisc()
        If Boite.ShowDialog() <> Windows.Forms.DialogResult.OK Then
            Exit Sub
        End If

        ' The buffer gets its 645120 bytes back (opening a file may have resized it). Bytes 0-1535
        ' (face 0, sectors 1-3 of track 0) and 4608-6143 (the same area on face 1) become 0.
        ' Everything else becomes 0xE5.
        ReDim Entire_File(645119)
        For i As Integer = 0 To 645119
            If (i < Position(0, 0, 3, 512)) Or (i >= Position(1, 0, 1, 0) And (i < Position(1, 0, 3, 512))) Then
                Entire_File(i) = &H0
            Else
                Entire_File(i) = &HE5
            End If
        Next
        ' erase directory = Disc "none "
        Entire_File(Position(0, 0, 2, 400)) = &H7F
        Entire_File(Position(0, 0, 2, 401)) = &H7F
        Entire_File(Position(0, 0, 2, 402)) = &H7F
        ' écriture du nom de la cassette face 0
        For i As Integer = 1 To 8
            ' Names shorter than 8 characters keep zeros in the unused bytes.
            If i <= Len(Boite.TextBoxF0.Text) Then
                Entire_File(Position(0, 0, 2, 383 + i)) = Asc(Mid(Boite.TextBoxF0.Text, i, 1))
            End If
        Next
        ' erase directory face 1 = Disc empty "none"
        Entire_File(Position(1, 0, 2, 400)) = &H7F
        Entire_File(Position(1, 0, 2, 401)) = &H7F
        Entire_File(Position(1, 0, 2, 402)) = &H7F

        For i As Integer = 1 To 8
            If i <= Len(Boite.TextBoxF1.Text) Then
                Entire_File(Position(1, 0, 2, 383 + i)) = Asc(Mid(Boite.TextBoxF1.Text, i, 1))
            End If
        Next

        Affiche_data()

    End Sub
    Private Sub ButtonSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSave.Click

        SaveFileDialogHMD.Filter = "Fichier disquette| *.hmd"
        SaveFileDialogHMD.FileName = openFileDialogueHMD.FileName
        If SaveFileDialogHMD.ShowDialog() <> Windows.Forms.DialogResult.OK Then
            Exit Sub
        End If
        ' **** on sauve le HMD ***
        FileOpen(1, SaveFileDialogHMD.FileName, OpenMode.Binary, OpenAccess.Write)
        FilePut(1, Entire_File)
        FileClose(1)
    End Sub
    ''' <summary>
    ''' Returns the next cassette byte and advances index_k7.
    ''' </summary>
    Private Function Prend_Octet_K7() As Byte
        Dim A As Byte
        A = K7(index_k7)
        index_k7 += 1
        Return A
    End Function
    Private Sub Lit_Bloc_K7()
        ' *** Signfication du bloc
        '    Suivant le contenu du premier octet, renvoi un bloc codé de la manière suivante:
        '    $FF Data Adr1 Adr0 Len1 Len0 Len_1 (Dernier bloc en fonction de Len_1   0=256 / Sinon Le  )
        '    $FD Execution Adr1 Adr0 0000  Code:li_min li_max (li_max = Fin du programme ) 
        '    $FE Execution Adr1 Adr0 0000 Taille Type 

        Long_Bloc = Prend_Octet_K7()
        ' A length byte of 0 stands for a 256-byte block.
        If Long_Bloc = 0 Then Long_Bloc = 256
        For i As Integer = 1 To Long_Bloc
            data(i) = Prend_Octet_K7()
        Next
    End Sub
    Private Sub Ecrit_DOL(ByVal Code As Byte, ByVal ADR0 As Byte, ByVal ADR1 As Byte, ByVal LON0 As Byte, ByVal LON1 As Byte, ByVal VAL0 As Byte, ByVal FIN As Byte)

        ' Field order is fixed: code, address low/high, length low/high, type, end byte.
        Dol(Pt_DOL) = Code
        Pt_DOL += 1
        Dol(Pt_DOL) = ADR0
        Pt_DOL += 1
        Dol(Pt_DOL) = ADR1
        Pt_DOL += 1
        Dol(Pt_DOL) = LON0
        Pt_DOL += 1
        Dol(Pt_DOL) = LON1
        Pt_DOL += 1
        Dol(Pt_DOL) = VAL0
        Pt_DOL += 1
        Dol(Pt_DOL) = FIN
        Pt_DOL += 1
    End Sub
    Private Sub Ecrit_DATA(ByVal Taille As Integer, ByRef Bloc() As Byte)

        ' Copies from index 1, matching how Lit_Bloc_K7 fills data().
        For i As Integer = 1 To Taille
            Data_Disc(Pt_DATA) = Bloc(i)
            Pt_DATA += 1
        Next
    End Sub
    Private Sub Add_Com(ByVal Chaine As String)
        RichTextBox2.Text = RichTextBox2.Text + Chaine
    End Sub

    Private Sub Lit_K7()
        ' ** on lit k7 en mémoire tant que le pointeur <Longueur fichier
        Dim INI0, INI1, XEQ0, XEQ1, TypeBloc As Byte
        Dim In_Prog As Boolean
        Dim Adresse As Integer
        In_Prog = False : Flag_video = False

        If CheckHector1.Checked Then
            ' *** on ajoute la voute (pour maj screen0 Hector 1 0x80000404=0)
            Ecrit_DOL(&HF9, 4, 8, 1, 0, 1, 1)
        End If
        ' The block type is the last byte of each block, data(Long_Bloc).
        Do
            Lit_Bloc_K7()           ' lit un bloc de K7 dans le buffer data()
            If index_k7 = Long_Bloc + 1 Then Add_Com("TOL Cassette :") ' first block just read
            Add_Com(vbCrLf)
            Add_Com(Caractere_hex4(index_k7 - 6))
            Add_Com("  ")
            Add_Com(Caractere_hex(data(Long_Bloc)))
            Select Case data(Long_Bloc)
                Case &HFE
                    ' *** 1 er bloc du fichier texte 
                    INI0 = data(1)
                    INI1 = data(2)
                    XEQ0 = data(3)
                    XEQ1 = data(4)
                    ' ** Ajout du second bloc !
                    Lit_Bloc_K7()       ' lit un bloc de K7 dans le buffer data()
                    ' The header must be followed by a 1-byte block holding the type. Otherwise
                    ' the conversion stops, leaving any records already built.
                    If Long_Bloc <> 1 Then
                        MsgBox("Erreur 1")
                        Exit Sub
                    End If
                    TypeBloc = data(1)
                    Adresse = INI0 + 256 * INI1
                    ' *** on test si c'est un switch VIDEO ON / OFF ***
                    If Adresse = &H800 Then
                        Flag_video = True : In_Prog = True
                    End If
                    If Adresse = &H808 Then
                        Flag_video = False : In_Prog = True
                    End If
                    If Flag_video = False And In_Prog = False Then Ecrit_DOL(&HF9, INI0, INI1, XEQ0, XEQ1, TypeBloc, 0)
                    If Flag_video = True And In_Prog = False Then
                        If Adresse >= &HC000 Then
                            Ecrit_DOL(&HF7, INI0, INI1, XEQ0, XEQ1, TypeBloc, 0)
                        Else
                            Ecrit_DOL(&HF9, INI0, INI1, XEQ0, XEQ1, TypeBloc, 0)
                        End If
                    End If
                    In_Prog = False
                Case &HFD
                    INI0 = data(1)
                    INI1 = data(2)
                    XEQ0 = data(3)
                    XEQ1 = data(4)
                    If INI0 <> 0 Or INI1 <> 0 Then TypeBloc = 1 Else TypeBloc = 0
                    ' The fields are swapped here: data(3..4) go in the address fields and
                    ' data(1..2) in the length fields.
                    Ecrit_DOL(&HFA, XEQ0, XEQ1, INI0, INI1, TypeBloc, 0)

                Case &HFF
                    INI0 = data(1)
                    INI1 = data(2)
                    XEQ0 = data(3)
                    XEQ1 = data(4)
                    Dim Taille As Integer
                    Dim Reste As Integer
                    Taille = XEQ0 + 256 * XEQ1
                    TypeBloc = 0
                    Adresse = INI0 + 256 * INI1
                    Add_Com(Caractere_hex4(Taille))
                    If Flag_video = False Then Ecrit_DOL(&HFC, INI0, INI1, XEQ0, XEQ1, TypeBloc, 0)
                    If Flag_video = True Then
                        If Adresse >= &HC000 Then
                            Ecrit_DOL(&HF8, INI0, INI1, XEQ0, XEQ1, TypeBloc, 0)
                        Else
                            Ecrit_DOL(&HFC, INI0, INI1, XEQ0, XEQ1, TypeBloc, 0)
                        End If
                    End If
                    ' Payload blocks are read until the header's length is used up. Example:
                    ' 0x0300 = 768 bytes takes three 256-byte blocks. The loop tests at the end,
                    ' so a length of 0 still reads one block.
                    Reste = Taille
                    Do
                        Lit_Bloc_K7()
                        If Long_Bloc = 0 Then Long_Bloc = 256
                        Add_Com("-")
                        Add_Com(Caractere_hex(Long_Bloc))
                        Reste = Reste - Long_Bloc
                        Ecrit_DATA(Long_Bloc, data)
                    Loop Until Reste < 1
            End Select


        Loop Until longueurFichierK7 <= index_k7


    End Sub

    ''' <summary>
    ''' Writes one byte at the cursor. When the offset has reached 512, it resets to 0 and calls
    ''' cherche_secteur first, so a block is taken only for a byte that goes in it. With no free
    ''' block left (Sector_C 0), the byte is not written.
    ''' </summary>
    Private Sub Ecrit_octet(ByVal Value As Byte)

        Dim Adresse As Integer
        If Offset_C >= 512 Then
            Offset_C = 0
            cherche_secteur()
        End If
        If Sector_C = 0 Then Exit Sub
        Adresse = Position(Face_C, Piste_C, Sector_C, Offset_C)
        Entire_File(Adresse) = Value
        Offset_C += 1

    End Sub

    ''' <summary>
    ''' Place le curseur sur le premier bloc libre de la table d'allocation de la face Face_C
    ''' (piste 0, secteur 2, octet 400 et suivants, un octet par bloc de 512 octets : 0 = libre,
    ''' &amp;H7F = réservé) et le marque du numéro du fichier. Le bloc n est la piste n \ 9,
    ''' secteur n Mod 9 + 1.
    ''' </summary>
    Private Sub cherche_secteur()
        For Bloc As Integer = 0 To 620
            If Entire_File(Position(Face_C, 0, 2, 400 + Bloc)) = 0 Then
                Entire_File(Position(Face_C, 0, 2, 400 + Bloc)) = NumFil
                Piste_C = Bloc \ 9
                Sector_C = Bloc Mod 9 + 1
                Exit Sub
            End If
        Next
        ' No free block left: Sector_C 0 stops the writing.
        MsgBox("plus de place sur cette face ")
        Sector_C = 0
    End Sub

    Private Sub Met_Nom()
        ' ***** Recherche le premier bloc vide et met le nom: Nom_Fic  *****
        ' *** Un bloc est libre si son premier octet vaut 0x00, le nom fait 11 caractères
        Dim A As Integer
        Dim i As Integer
        Dim Octet As Byte
        Dim Pos_Dir As Integer

        ' Checks entries 0 to 52 and takes the first one whose first byte is 0.
        A = -1
        ' **** test si place pour le nom
        Do
            A += 1
            Pos_Dir = A * 12
            If Pos_Dir < 256 Then
                Octet = Entire_File(Position(Face_C, 0, 1, Pos_Dir))
            Else
                Octet = Entire_File(Position(Face_C, 0, 2, Pos_Dir - 256))
            End If
        Loop Until A >= 52 Or Octet = &H0
        ' With no free entry, nothing is written and NumFil stays 0, which stops the placement.
        If Octet <> 0 Then
            MsgBox("pas de place pour un nom sur cette face ")
            Exit Sub
        Else    ' *** on met le nom sur le disque ***
            ' Entry 0 gets number 53 and entry 52 gets number 1.
            NumFil = 53 - A
            For i = 0 To 10
                Pos_Dir = A * 12 + i

                If i = 11 Then
                    Octet = 0
                Else
                    Octet = Asc(Mid(Nom_Fic, i + 1, 1))
                    ' Space padding is stored as 0.
                    If Octet = &H20 Then Octet = &H0
                End If
                If Pos_Dir < 256 Then
                    Entire_File(Position(Face_C, 0, 1, Pos_Dir)) = Octet
                Else
                    Entire_File(Position(Face_C, 0, 2, Pos_Dir - 256)) = Octet
                End If
            Next
        End If

    End Sub
    Private Sub Ecrit_Disc()

        ' Face_C is kept from the dialog; only track, sector and offset restart.
        Piste_C = 0 : Sector_C = 0 : Offset_C = 0
        cherche_secteur()

        ' Records go first, then payload, through the same cursor, so they share one continuous
        ' run of sectors.
        For i As Integer = 0 To Pt_DOL - 1
            Ecrit_octet(Dol(i))

        Next
        For i As Integer = 0 To Pt_DATA - 1
            Ecrit_octet(Data_Disc(i))

        Next
    End Sub
    Private Sub ButtonMEP_K7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonMEP_K7.Click
        Dim Boite As New hmd_DialogMEPK7()

        If Boite.ShowDialog() <> Windows.Forms.DialogResult.OK Then
            Exit Sub
        End If

        If Boite.RadioFace0.Checked Then
            Face_C = 0
        Else
            Face_C = 1
        End If
        ' **** on recupère le nom de fichier Disk 
        Nom_Fic = Microsoft.VisualBasic.Left(Boite.TextNom.Text + "        ", 8) ' on ajoute 8 blanc pour avoir 8 caracteres min
        Nom_Fic = Nom_Fic + Microsoft.VisualBasic.Left(Boite.TextExt.Text + "   ", 3)
        ' *** on initialise les differents index
        NumFil = 0
        ' Each placement reads the cassette from its start, with empty record and payload buffers.
        index_k7 = 0
        Pt_DOL = 0
        Pt_DATA = 0
        ' *** on met le nom sur la disquette
        Met_Nom()
        If NumFil = 0 Then Exit Sub

        ' ** on lit Le fichier K7 et génère un fichier DOL
        Lit_K7()
        ' ** on converti le DOL en disquette
        ' ** on ecrit la disquette dans le HMD sur la face choisie
        Ecrit_Disc()

    End Sub

    Private Sub hmd_Main_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.AutoScroll = My.Forms.MainForm.AscenseurSurFrameToolStripMenuItem.Checked
    End Sub
End Class
