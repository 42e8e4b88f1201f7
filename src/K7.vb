''' <summary>
''' Tape reader. EtatK7 is 0 when stopped, counts 1 to 599 through the sync tone, then stays above
''' 600 while data bits are sent.
''' </summary>
Public Class K7

    Public MotorON As Boolean
    Private bK7(10) As Byte
    Private LengthK7 As Integer
    Public Nb_Bloc As Integer = 0
    Public Liste_Bloc As String = ""
    Private Attente As Integer = 0
    Private Taille_Bloc_Init As Integer = 0

    Private Code_TOL As Integer
    Private Adresse As Integer
    Private Longueur As Integer

    Private Pointeur_Octet As Integer
    Private Pointeur_Bit As Integer
    Public EtatK7 As Integer
    Public CK_signal As Integer

    Private Flip_Flop As Integer = &H80
    Private Forth As Boolean = False

    Public Sub Init_Cassette(ByVal Name_File As String)
        ' A missing file leaves EtatK7 at 0, so Lecture_Port only toggles bit 7.
        If Dir(Name_File) = "" Then
            Me.EtatK7 = 0
            MsgBox("Erreur: fichier K7 introuvable" & Name_File & ".", MsgBoxStyle.Critical, "Hector")
            Exit Sub
        End If
        LengthK7 = FileLen(Name_File)
        ReDim bK7(LengthK7)
        bK7 = My.Computer.FileSystem.ReadAllBytes(Name_File)
        Pointeur_Bit = 0
        Pointeur_Octet = 0
        EtatK7 = 1
        ' A name ending in FOR selects the Forth screen format.
        If Right(Name_File, 3).ToUpper = "FOR" Then Forth = True Else Forth = False
        Rembobine()
    End Sub

    ''' <summary>
    ''' Liste_Bloc is kept, so the log grows across rewinds. Restarting the sync at 1 also clears
    ''' the bit state once EtatK7 reaches 600.
    ''' </summary>
    Public Sub Rembobine()
        Pointeur_Bit = 0
        Pointeur_Octet = 0
        EtatK7 = 1
        Nb_Bloc = 0
        Code_TOL = 0
        Adresse = 0
        Longueur = 0
        Taille_Bloc_Init = 0
    End Sub

    Public Function Lecture_Port() As Integer
        ' Static locals keep the current byte and the frame count between port reads.
        Static Octet_Courant As Integer
        Static Bloc_En_Cours As Boolean = False
        Static impulse As Integer = 0

        'Calibrage et Synchro
        If EtatK7 < 600 And EtatK7 > 0 Then
            ' Each sync call adds 32, so the low 7 bits repeat every 4 calls.
            CK_signal += 32
            EtatK7 += 1
        End If

        'On récupère octet par octet les bits
        If EtatK7 > 600 Then
            'En format original
            If Bloc_En_Cours = False And Forth = False Then
                'Fin du fichier
                If Me.Pointeur_Octet + 5 >= bK7.Length Then
                    MsgBox("La cassette a été entirement lue ! " & vbCrLf & " Veuillez rembobiner.", MsgBoxStyle.OkOnly, "K7 au bout ! ")
                    Me.EtatK7 = 0
                    Return -1
                End If
                'Le nombre de bit par octet est de 8 +1 sauf si l'octet à 0 ou c'est 256 impulsions à 0
                If bK7(Pointeur_Octet) <> 0 Then impulse = bK7(Me.Pointeur_Octet) + 1 Else impulse = 257
                'La première trame d'un bloc debute par 5 et contient le code TOL, l'adresse et le nombre d'octet à transferer en mémoire
                If bK7(Pointeur_Octet) = 5 And Longueur = 0 Then
                    'Bien que les 2 derniers octets soit le code de controle, certains programmes sont erronés et doivent lire 5 octets.
                    If bK7.Length > Pointeur_Octet + 5 Then Code_TOL = bK7(Pointeur_Octet + 5) Else Code_TOL = 0
                    ' Header 05 00 C0 10 00 gives Adresse &HC000 and Longueur &H10, low byte
                    ' first.
                    Adresse = (bK7(Pointeur_Octet + 2) * 256) + bK7(Pointeur_Octet + 1)
                    Longueur = (bK7(Pointeur_Octet + 4) * 256) + bK7(Pointeur_Octet + 3)
                    Me.Liste_Bloc &= vbCrLf & "Code TOL :" & Hex(Code_TOL) & " Adresse =" & Hex(Adresse) & " Longueur =" & Hex(Longueur) & vbCrLf
                Else
                    Me.Liste_Bloc &= " Data L:" & Hex(bK7(Pointeur_Octet))
                    'Selon le code TOL la longueur n'est pas la même, certains octets sont un check somme des précédents (cf Megadisk erreur octet en trop)
                    Select Case Code_TOL
                        Case &HFB, &HFF
                            ' Longueur drops by each frame's size, with 0 meaning 256. At 0 the
                            ' next frame starting with 5 is read as a new header.
                            If bK7(Pointeur_Octet) > 0 Then Longueur -= bK7(Pointeur_Octet) Else Longueur -= 256
                        Case &HFD, &HFE
                            Longueur = 0
                        ' Any other code takes one data frame as the whole block.
                        Case Else
                            Longueur = 0
                    End Select
                End If
                ' The length byte counts itself: a 5 sends 6 bytes, a 0 sends 257.
                Taille_Bloc_Init = impulse
                Bloc_En_Cours = True
            End If

            'En format hector forth
            If Bloc_En_Cours = False And Forth = True Then
                'Image Screen Forth
                impulse = 822
                ' Screens are a fixed 822 bytes, counted from the first non-zero byte.
                Me.Liste_Bloc &= vbCrLf & "Ecran N°" & Nb_Bloc + 1 & " Longueur = 822 octets"

                Taille_Bloc_Init = impulse
                'Les octets de synchro doivent avoir tous leurs bits à 0
                While bK7(Me.Pointeur_Octet) = 0
                    Me.Pointeur_Octet += 1
                    If Me.Pointeur_Octet >= bK7.Length Then
                        MsgBox("La cassette a été entirement lue ! ", MsgBoxStyle.OkOnly, "K7 au bout ! ")
                        Me.EtatK7 = 0
                        Return -1
                    End If
                End While
                Bloc_En_Cours = True
            End If

            If Me.Pointeur_Bit = 0 Then Octet_Courant = bK7(Me.Pointeur_Octet)

            ' One bit per call, low bit first. A 1 adds 19 and a 0 adds 9.
            If (Octet_Courant And &H1) Then CK_signal += 19 Else CK_signal += 9
            Octet_Courant = Octet_Courant >> 1
            Me.Pointeur_Bit += 1

            'Fin de l'octet
            If Me.Pointeur_Bit >= 8 Then
                Me.Pointeur_Bit = 0
                Me.Pointeur_Octet += 1
                impulse -= 1

                'Fin du bloc
                If impulse <= 0 Then
                    Bloc_En_Cours = False
                    Me.Nb_Bloc += 1
                    ' From 596 there are four more sync calls before the next frame. FE gets 80,
                    ' and a Forth screen, from 10, gets 590.
                    If Me.Code_TOL <> &HFE Then Me.EtatK7 = 596 Else Me.EtatK7 = 520
                    If Taille_Bloc_Init = 822 Then Me.EtatK7 = 10

                End If
            End If

            'Rebobine
            If Me.Pointeur_Octet >= Me.LengthK7 Then
                Me.EtatK7 = 0
                ' A block that ended here is already counted; one cut short by the file end is not.
                Me.Liste_Bloc &= vbCrLf & vbCrLf & "Nombre de bloc de donnés lus :" & IIf(Bloc_En_Cours, Nb_Bloc + 1, Nb_Bloc)
            End If
        End If
        ' Sync ends here. The bit position and frame flag are reset so a rewind starts on a fresh
        ' frame.
        If EtatK7 = 600 Then EtatK7 += 1 : Pointeur_Bit = 0 : Bloc_En_Cours = False
        'Inversion du Flip-Flop et du bit 7 (Port tctrl)
        If Flip_Flop = 0 Then Flip_Flop = &H80 Else Flip_Flop = &H0
        ' Bit 7 belongs to the flip-flop, which flips on every read, so the counter keeps 7 bits.
        CK_signal = CK_signal And &H7F
        Lecture_Port = CK_signal + Flip_Flop
    End Function

End Class
