' Byte-level helpers behind the console and the commands, each a step machine resumed on every
' call that returns False while it waits on the exchange flags and True once its sequence is done.
' The single-byte sender and reader and the character writer share PAS_SP. The line writer and the
' address-value writer share PAS_SP_N1 and call down into the PAS_SP level, so the two levels nest
' but two helpers of one level must not be interleaved. Character, colour and key requests each
' put an order byte ahead of their data.
Partial Public Module Arduino
    ''' <summary>
    ''' Main step of OneCycle; values 0 to 9 and 100 are used.
    ''' </summary>
    Private PAS As Integer


    ''' <summary>
    ''' Key read at step 8 and echoed at step 9.
    ''' </summary>
    Private Carac As Byte
    Private Commande As String
    ''' <summary>
    ''' Byte index each command function sets before walking a file or entry list.
    ''' </summary>
    Private Pointeur As Integer

    Private Function Recup_Caractere(ByRef Octet As Byte, Optional ByRef Reset As Boolean = False) As Boolean
        ' Static, so the step persists between calls and only a call with Reset = True clears it
        ' outside the normal cycle.
        Static Pas As Integer = 0
        'Return automatique a faux
        If Reset = True Then
            Pas = 0
            Return (True)
        Else
            Recup_Caractere = False
        End If
        Select Case Pas
            Case 0
                ' Waits for the out-flag to drop, then sends request 5; step 2 waits for an
                ' incoming byte, hands it back and clears the in-flag so it is not read twice.
                If Disc2_data_w_ready Then Exit Function
                Pas += 1
            Case 1 ' Demande d'un caractere
                Disc2_data_write = 5
                Disc2_data_w_ready = True
                Pas += 1
            Case 2 ' Attente du caractere
                If Disc2_data_r_ready Then
                    Octet = Disc2_data_read
                    Disc2_data_r_ready = False
                    Recup_Caractere = True
                    Pas = 0
                End If
            Case Else

        End Select

    End Function

    Private Function Ecrit_Phrase(ByRef Phrase As String) As Boolean
        Static Pas As Integer = 0
        ' Lgr counts the characters still to send; the position is Length - Lgr + 1, so for 'ab'
        ' Lgr 2 picks 'a' and Lgr 1 picks 'b'.
        Static Lgr As Integer = 0

        Ecrit_Phrase = False
        Select Case Pas
            Case 0
                Lgr = Phrase.Length
                Pas += 1
            Case 1
                ' Phrase is read again on every call, so the caller must pass the same text until
                ' True comes back.
                If Ecrit_Caractere(Asc(Mid(Phrase, Phrase.Length - Lgr + 1, 1))) Then Pas += 1
            Case 2
                Lgr -= 1
                If Lgr > 0 Then
                    Pas = 1
                Else
                    Pas = 0
                    Ecrit_Phrase = True
                End If
        End Select

    End Function

    Private Function Ecrit_Octet(ByRef Adr As Integer, ByRef Value As Byte) As Boolean
        Static Adr_H As Byte
        Static Adr_L As Byte
        Ecrit_Octet = False
        Select Case PAS_SP_N1
            Case 0
                ' The address goes out high byte first after order 9 and before Value: &H4200
                ' gives Adr_H &H42 and Adr_L &H00.
                Adr_H = Adr >> 8
                Adr_L = Adr And 255
                PAS_SP_N1 += 1
            Case 1 ' ordre
                If Envoi_Octet(9) Then PAS_SP_N1 += 1
            Case 2 ' 
                If Envoi_Octet(Adr_H) Then PAS_SP_N1 += 1
            Case 3 '
                If Envoi_Octet(Adr_L) Then PAS_SP_N1 += 1
            Case 4 ' value
                If Envoi_Octet(Value) Then PAS_SP_N1 += 1
            Case 5
                PAS_SP_N1 = 0
                Ecrit_Octet = True
            Case Else
        End Select

    End Function

    '
    'Ecriture_Ligne
    '
    Private Function Ecrit_Ligne(ByRef Phrase As String) As Boolean
        Ecrit_Ligne = False
        Select Case PAS_SP_N1
            Case 0
                ' Uses the public Index as its countdown, so every line written overwrites Index.
                ' An empty line goes straight to CR LF.
                Index = Phrase.Length
                PAS_SP_N1 += 1
                If Index = 0 Then PAS_SP_N1 = 3
            Case 1
                ' Same position rule as Ecrit_Phrase: with Index 3, then 2, then 1, the first,
                ' second and third characters go out.
                If Ecrit_Caractere(Asc(Mid(Phrase, Phrase.Length - Index + 1, 1))) Then PAS_SP_N1 += 1
            Case 2
                Index -= 1
                If Index > 0 Then
                    PAS_SP_N1 = 1
                Else
                    PAS_SP_N1 += 1
                End If
            Case 3
                ' Each line ends with CR then LF, each sent as its own Ecrit_Caractere sequence.
                If Ecrit_Caractere(13) Then PAS_SP_N1 += 1
            Case 4
                If Ecrit_Caractere(10) Then
                    PAS_SP_N1 = 0
                    Ecrit_Ligne = True
                End If
            Case Else
        End Select
    End Function

    Private Function Ecrit_Caractere(ByVal Code_Ascii As Byte) As Boolean
        Ecrit_Caractere = False
        ' Two bytes, order 6 then the character, each written only once the flag shows the
        ' previous byte taken; True means the character is placed, not yet taken.
        Select Case PAS_SP
            Case 0
                If Disc2_data_w_ready Then Exit Function
                PAS_SP += 1
            Case 1 ' ordre
                Disc2_data_write = 6
                Disc2_data_w_ready = True
                PAS_SP += 1

            Case 2
                'Envoi du caractère

                If Disc2_data_w_ready Then Exit Function
                PAS_SP += 1
            Case 3
                Disc2_data_write = Code_Ascii
                Disc2_data_w_ready = True
                PAS_SP = 0
                Ecrit_Caractere = True
            Case Else
        End Select

    End Function

    Private Function Pen(ByVal Color As Byte) As Boolean
        ' Keeps its own Static step instead of PAS_SP, but follows the same two-byte pattern with
        ' order 11 and the colour.
        Static Pas As Integer = 0
        Pen = False
        Select Case Pas
            Case 0
                If Disc2_data_w_ready Then Exit Function
                Pas += 1
            Case 1 ' ordre Pen
                Disc2_data_write = 11
                Disc2_data_w_ready = True
                Pas += 1
            Case 2
                If Disc2_data_w_ready Then Exit Function
                Pas += 1
            Case 3
                Disc2_data_write = Color
                Disc2_data_w_ready = True
                Pas = 0
                Pen = True

        End Select

    End Function

    Private Function Envoi_Octet(ByVal Octet As Byte) As Boolean
        Envoi_Octet = False
        ' Takes at least two calls, one to see the flag clear and one to write; it does not wait
        ' for the byte to be taken, the next sender's first step does.
        Select Case PAS_SP
            Case 0
                If Disc2_data_w_ready Then Exit Function
                PAS_SP += 1

            Case 1
                'Envoi de l'octet
                Disc2_data_write = Octet
                Disc2_data_w_ready = True
                PAS_SP = 0
                Envoi_Octet = True
            Case Else
        End Select

    End Function

    Private Function Lit_Octet(ByRef Octet As Byte) As Boolean
        Lit_Octet = False

        Select Case PAS_SP
            Case 0
                ' Clearing the in-flag after the copy lets the next incoming byte be told apart
                ' from this one.
                If Disc2_data_r_ready = False Then Exit Function
                PAS_SP += 1
            Case 1
                Octet = Disc2_data_read
                Disc2_data_r_ready = False
                PAS_SP = 0
                Lit_Octet = True
            Case Else
        End Select

    End Function
End Module
