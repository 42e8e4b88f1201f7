''' <summary>
''' Runs a console session over a one-byte exchange, one step per call of OneCycle: it waits for the
''' sync byte &amp;HAA, sends the MemROM microcode, prints a banner, then loops on prompt, key
''' input, echo and command execution. Bytes go out through Disc2_data_write with Disc2_data_w_ready
''' raised and come in through Disc2_data_read with Disc2_data_r_ready, and no step moves on until
''' the matching flag changes. Analyse_Commande splits a typed line into Param_Fonction and picks
''' Fonction. Execute_Commande then calls the matching step function on each cycle until it reports
''' True. Reset puts the step counters and flags back to their start values.
''' </summary>
Public Module Arduino
    ''' <summary>
    ''' As a VB array this has indices 0 to 4096; steps 2 and 3 send its first
    ''' MainForm.Taille_Microcode bytes in order.
    ''' </summary>
    Public MemROM(4096) As Byte
    'Commande ardu
    Public Disc2_data_r_ready As Boolean
    ''' <summary>
    ''' Code here clears Disc2_data_r_ready once it has used this byte, so a True flag means a byte
    ''' not yet consumed.
    ''' </summary>
    Public Disc2_data_read As Byte
    ''' <summary>
    ''' Raised with each byte placed in Disc2_data_write; every sender here waits for it to read
    ''' False before writing again, so False means the previous byte was taken.
    ''' </summary>
    Public Disc2_data_w_ready As Boolean
    Public Disc2_data_write As Byte

    'Fonction Envoi arduino
    Private Index_Envoi As Integer = 0

    'Variable de travail
    Private PVideo As Boolean = False

    ''' <summary>
    ''' Set by Analyse_Commande: 98 marks a wrong argument count, 99 an unknown word or more than
    ''' three arguments; Reset sets 0, which Execute_Commande ends at once.
    ''' </summary>
    Public Fonction As Integer = 0
    ''' <summary>
    ''' Shared step of every command function; Analyse_Commande sets it to 0 before each command, so
    ''' a function that finishes without clearing it still starts fresh next time.
    ''' </summary>
    Private Pas_Fonction As Integer = 0

    ''' <summary>
    ''' Slot 0 gets the command word and slots 1 to 4 the arguments; slot 5 is cleared but never
    ''' filled, since the parser caps its index at 4.
    ''' </summary>
    Private Param_Fonction(5) As String

    Public Strg_ARD As String
    ''' <summary>
    ''' PAS_SP is the step of the single-byte helpers and PAS_SP_N1 that of Ecrit_Ligne and
    ''' Ecrit_Octet; a sequence at one level must finish before another helper of that level starts,
    ''' or it resumes from the other's step.
    ''' </summary>
    Private PAS_SP As Integer = 0
    Private PAS_SP_N1 As Integer = 0

    'Lecture fichiers
    Public Index As Integer = 0
    ''' <summary>
    ''' Always ends with '/'; CD appends a name only after Dans_SD accepts it, and CD.. cuts back to
    ''' the previous '/'.
    ''' </summary>
    Public Directory As String = "SD/"
    Public Rang_Groupe As Byte = 0

    '----------------------------------------------------
    '-               Scenario Carte                     -
    '----------------------------------------------------
    Public Sub OneCycle()

        ' Each call does at most one step and returns, so any wait, on a flag or on a helper
        ' returning False, repeats the same step on the next call.
        Select Case PAS
            Case 100 ' Execution de la commande
                If Execute_Commande() Then
                    PAS = 7
                End If
            Case 0
                If Disc2_data_r_ready Then PAS += 1
            ' A byte other than &HAA is left with its flag still set, so step 0 passes again at
            ' once and the same byte is tested until a new one replaces it.
            Case 1
                If Disc2_data_read = &HAA Then
                    Disc2_data_r_ready = False
                    PAS += 1
                    Strg_ARD &= "Synchro reçue" & vbCrLf
                    Index_Envoi = 0
                Else
                    PAS = 0
                End If
            Case 2
                ' Steps 2 and 3 loop once per byte, moving Index_Envoi on only after the flag
                ' drops. With Taille_Microcode 3, bytes 0, 1 and 2 go out, then step 4; byte 0
                ' goes out even for a size of 0, since the bound is tested after each byte.
                Disc2_data_write = MemROM(Index_Envoi)
                Disc2_data_w_ready = True
                PAS += 1
            Case 3
                If Disc2_data_w_ready = False Then
                    Index_Envoi += 1
                    If Index_Envoi < MainForm.Taille_Microcode Then
                        PAS -= 1
                    Else
                        PAS += 1
                        Strg_ARD &= "Microcode send!" & vbCrLf
                        Index_Envoi = 0
                    End If
                End If
            Case 4 ' Ecriture Ligne Haut affichage
                Dim phrase As String = "  "
                If Ecrit_Ligne(phrase) Then
                    PAS += 1
                End If
            Case 5 ' Ecriture 2eme ligne Haut affichage
                Dim phrase As String = "P. Durand - dev_user    " & "31/12/2015"
                If Ecrit_Ligne(phrase) Then
                    PAS += 1
                End If
            Case 6 ' Ecriture 3eme ligne Haut affichage
                Dim phrase As String = "Type 'HELP' for futher assistance"
                If Ecrit_Ligne(phrase) Then
                    PAS += 1
                End If
            Case 7 ' Ecriture 1er ligne Laissée apparente...
                ' Sent with Ecrit_Phrase, so no CR LF follows the '>' and typing stays on that
                ' line; the buffer is emptied only once the prompt is fully out.
                Dim phrase As String = " " & vbCrLf & ">"
                If Ecrit_Phrase(phrase) Then
                    PAS += 1
                    Commande = ""
                End If
            Case 8 ' Attente d'un caractère clavier
                ' Every key except CR is appended, backspace included; a backspace then removes
                ' itself and the character before it, so 'DIR' plus backspace is cut from four
                ' characters to 'DI'.
                If Recup_Caractere(Carac) Then
                    PAS += 1
                    If Carac <> 13 Then Commande &= Chr(Carac) ' Ajout au buffer
                    If Carac = 8 Then ' backspace reçu
                        ' With one character or none before the backspace the buffer is emptied; a
                        ' backspace alone (length 1) returns to step 8 without an echo.
                        If Commande.Length <= 2 Then
                            If Commande.Length < 2 Then
                                PAS = 8
                            End If
                            Commande = ""
                        Else
                            Commande = Microsoft.VisualBasic.Left(Commande, Commande.Length - 2)
                        End If
                    End If
                End If
            Case 9 ' Echo Caractere
                ' For CR the echo is sent, Carac becomes LF and step 9 runs again, so CR LF is
                ' echoed before the LF branch hands the line over.
                If Ecrit_Caractere(Carac) Then
                    If Carac = 8 Then 'Backspace
                        Carac = Carac
                    End If
                    If Carac = 10 Then ' RETURN
                        ' Analysis happens before the buffer is emptied; on the CR path the CR was
                        ' never appended, so the line holds only the typed text.
                        PAS = 100 ' Analyse de cette commande
                        Analyse_Commande(Commande)
                        Commande = ""
                    ElseIf Carac = 13 Then
                        Carac = 10
                        PAS = 9 ' Echo caractere pour montrer au clavier que l'on a recu la commande...(non evident sur carte a tester ..)
                    Else
                        PAS = 8
                    End If
                End If
            Case Else
        End Select

    End Sub

    '----------------------------------------------------
    '-               Execution du menu                  -
    '----------------------------------------------------

    Public Function Execute_Commande() As Boolean
        Dim retour As Boolean = False
        ' Returns the chosen function's flag, so OneCycle stays at step 100 until the function
        ' reports True; a Fonction with no case ends at once.
        Select Case Fonction
            Case 1

                retour = DIR()
            Case 2

                retour = LOAD()
            Case 3

                retour = GO()
            Case 4
                retour = CODE()
            Case 5
                retour = Poke()
            Case 6

                retour = CLS()
            Case 7

                retour = RESETCMD()
            Case 8

                retour = Peek()
            Case 9
                retour = SAVE()
            Case 10 'PLAY
                retour = Play()
            Case 11 'DEL
                retour = DEL()
            Case 20

                retour = VIDEO()
            Case 23

                retour = CD()
            Case 24

                retour = CD__()
            Case 30

                retour = Type_File()

            Case 97

                retour = HELP()
            Case 98

                retour = SYNTAXE()
            Case 99

                retour = REDO()

            Case Else

                retour = True
        End Select
        Return retour
    End Function

    Public Sub Analyse_Commande(ByRef Ligne As String)

        Dim i As Integer
        Dim StrWork As String
        Dim NbrParam As Integer = 0
        Dim OkParam As Boolean = False
        Dim FctFound As Boolean = False
        Strg_ARD &= "Commande : " & Ligne & vbCrLf

        ' Clears the shared step and every slot so nothing from the previous command carries over.
        Pas_Fonction = 0
        Param_Fonction(0) = ""
        Param_Fonction(1) = ""
        Param_Fonction(2) = ""
        Param_Fonction(3) = ""
        Param_Fonction(4) = ""
        Param_Fonction(5) = ""
        ' Runs of spaces count as one separator, since OkParam turns True only after a non-space.
        ' 'LOAD  B3X 4200' gives LOAD, B3X, 4200 and NbrParam 2; a trailing space still counts, so
        ' 'GO 4200 ' gives NbrParam 2.
        For i = 1 To Ligne.Length
            StrWork = Mid(Ligne, i, 1)
            If StrWork = " " And OkParam Then
                NbrParam += 1
                ' Beyond four separators, the rest of the line is joined into slot 4 with its
                ' spaces dropped.
                If NbrParam > 4 Then NbrParam = 4
                OkParam = False
            End If
            If StrWork <> " " Then
                Param_Fonction(NbrParam) &= StrWork
                OkParam = True
            End If
        Next

        ' Matching ignores case. Each word sets Fonction and, for the memory commands, PVideo; a
        ' wrong argument count then turns Fonction into 98.
        If UCase(Param_Fonction(0)) = "DIR" Then
            Fonction = 1
            FctFound = True
        End If
        If UCase(Param_Fonction(0)) = "LOAD" Then
            Fonction = 2
            PVideo = False
            FctFound = True
            If NbrParam <> 2 Then Fonction = 98
        End If
        If UCase(Param_Fonction(0)) = "VLOAD" Then
            Fonction = 2
            FctFound = True
            PVideo = True
            If NbrParam <> 2 Then Fonction = 98
        End If
        If UCase(Param_Fonction(0)) = "GO" Then
            Fonction = 3
            If NbrParam <> 1 Then Fonction = 98
            FctFound = True
        End If
        If UCase(Param_Fonction(0)) = "CODE" Then
            Fonction = 4
            FctFound = True
        End If
        If UCase(Param_Fonction(0)) = "POKE" Then
            Fonction = 5
            PVideo = False
            If NbrParam <> 2 Then Fonction = 98
            FctFound = True
        End If
        If UCase(Param_Fonction(0)) = "VPOKE" Then
            Fonction = 5
            PVideo = True
            If NbrParam <> 2 Then Fonction = 98
            FctFound = True
        End If
        If UCase(Param_Fonction(0)) = "CLS" Then
            Fonction = 6
            FctFound = True
        End If
        If UCase(Param_Fonction(0)) = "RESET" Then
            Fonction = 7
            FctFound = True
        End If
        If UCase(Param_Fonction(0)) = "PEEK" Then
            Fonction = 8
            PVideo = False
            If NbrParam <> 1 Then Fonction = 98
            FctFound = True
        End If
        If UCase(Param_Fonction(0)) = "VPEEK" Then
            Fonction = 8
            PVideo = True
            If NbrParam <> 1 Then Fonction = 98
            FctFound = True
        End If
        If UCase(Param_Fonction(0)) = "SAVE" Then
            Fonction = 9
            PVideo = False
            FctFound = True
            If NbrParam <> 3 Then Fonction = 98
        End If
        If UCase(Param_Fonction(0)) = "VSAVE" Then
            Fonction = 9
            PVideo = True
            FctFound = True
            If NbrParam <> 3 Then Fonction = 98
        End If
        If UCase(Param_Fonction(0)) = "PLAY" Then
            Fonction = 10
            FctFound = True
            If NbrParam <> 1 Then Fonction = 98
        End If
        If UCase(Param_Fonction(0)) = "DEL" Then
            Fonction = 11
            FctFound = True
            If NbrParam <> 1 Then Fonction = 98
        End If
        If UCase(Param_Fonction(0)) = "HELP" Then
            Fonction = 97
            FctFound = True
        End If
        If UCase(Param_Fonction(0)) = "VIDEO" Then
            Fonction = 20
            PVideo = False
            FctFound = True
            If NbrParam <> 1 Then Fonction = 98
        End If
        If UCase(Param_Fonction(0)) = "CD" Then
            Fonction = 23
            PVideo = False
            FctFound = True
            If NbrParam <> 1 Then Fonction = 98
        End If
        If UCase(Param_Fonction(0)) = "CD.." Then
            Fonction = 24
            PVideo = False
            FctFound = True
            If NbrParam <> 0 Then Fonction = 98
        End If
        If UCase(Param_Fonction(0)) = "TYPE" Then
            Fonction = 30
            PVideo = False
            FctFound = True
            If NbrParam <> 1 Then Fonction = 98
        End If

        ' This test runs last, so more than three arguments yield 99 even after a known word
        ' matched.
        If FctFound = False Or NbrParam > 3 Then
            Fonction = 99
        End If
    End Sub

    Public Sub Reset()

        ' Only these counters, Recup_Caractere's step and the exchange fields return to start;
        ' Directory and the Static steps of Ecrit_Phrase and Pen keep their values.
        PAS = 0
        PAS_SP = 0
        PAS_SP_N1 = 0
        Pas_Fonction = 0
        Fonction = 0
        Index = 0
        Dim Octet As Byte = 0
        ' Passing True only clears Recup_Caractere's own step and returns True; Octet is not
        ' written.
        Recup_Caractere(Octet, True)
        Pointeur = 0
        Disc2_data_w_ready = False
        Disc2_data_r_ready = False
        Disc2_data_write = 0
        Disc2_data_read = 0
    End Sub

End Module
