' Turns the opcode byte of a Z80 CB-prefixed instruction into assembler text, in two ways. Desa_cb
' fetches the value itself through nxtpcb and walks a tree of bit tests, from bit 7 downward, to a
' fixed string holding both mnemonic and operand. Desa_id_cb instead receives the opcode value and
' an operand text from its caller, picks the mnemonic by the block of eight that the value lies
' in, and appends whatever Fin_Desa returns. Both results begin with a space and pad the mnemonic
' so that operands start in the same column.
Partial Public Class Z80
    ''' <summary>
    ''' These are the bit masks of the S, 5, Z and H flags in the flag register.
    ''' </summary>
    Public Const F_H As Integer = &H10
    ''' <summary>
    ''' Each mask is a single bit of the flag byte: F_H is bit 4, F_5 bit 5, F_Z bit 6 and F_S bit
    ''' 7. They can be combined with Or and tested with And; for example F_S Or F_Z is &amp;HC0, and
    ''' (f And F_Z) &lt;&gt; 0 is True exactly when Z is set in f.
    ''' </summary>
    Public Const F_5 As Integer = &H20
    Public Const F_Z As Integer = &H40
    Public Const F_S As Integer = &H80

    ''' <summary>
    ''' Chooses the mnemonic only from which aligned block of eight holds op, puts the caller's text
    ''' Z right after it (after the bit number and comma for BIT, RES and SET), and lets
    ''' Fin_Desa(op) supply the rest. Example: op = &amp;H46 = 70 lies in 64 To 71, so the result is
    ''' " BIT    0," followed by Z and Fin_Desa(70).
    ''' </summary>
    Private Function Desa_id_cb(ByVal op As Integer, ByVal Z As String) As String

        ' The arms are contiguous, do not overlap and cover 0 through 255 once each, so every byte
        ' value selects exactly one arm; the low three bits of op never change the arm, they only
        ' reach Fin_Desa.
        Select Case op
            ' In the first 64 values op \ 8 picks the operation: 0 RLC, 1 RRC, 2 RL, 3 RR, 4 SLA,
            ' 5 SRA, 6 SLL, 7 SRL. For example op = 27 gives 27 \ 8 = 3, which is the RR arm.
            Case 0 To 7 : Desa_id_cb = " RLC    " + Z + Fin_Desa(op)
            Case 8 To 15 : Desa_id_cb = " RRC    " + Z + Fin_Desa(op)
            Case 16 To 23 : Desa_id_cb = " RL     " + Z + Fin_Desa(op)
            Case 24 To 31 : Desa_id_cb = " RR     " + Z + Fin_Desa(op)
            Case 32 To 39 : Desa_id_cb = " SLA    " + Z + Fin_Desa(op)
            Case 40 To 47 : Desa_id_cb = " SRA    " + Z + Fin_Desa(op)
            Case 48 To 55 : Desa_id_cb = " SLL    " + Z + Fin_Desa(op)
            Case 56 To 63 : Desa_id_cb = " SRL    " + Z + Fin_Desa(op)
            ' From 64 upward op \ 64 picks the instruction (1 BIT, 2 RES, 3 SET) and (op \ 8) Mod
            ' 8 picks the bit number written before the comma. For example op = 173 gives 173 \ 64
            ' = 2, so RES, and 21 Mod 8 = 5, matching the 168 To 175 arm.
            Case 64 To 71 : Desa_id_cb = " BIT    0," + Z + Fin_Desa(op)
            Case 72 To 79 : Desa_id_cb = " BIT    1," + Z + Fin_Desa(op)
            Case 80 To 87 : Desa_id_cb = " BIT    2," + Z + Fin_Desa(op)
            Case 88 To 95 : Desa_id_cb = " BIT    3," + Z + Fin_Desa(op)
            Case 96 To 103 : Desa_id_cb = " BIT    4," + Z + Fin_Desa(op)
            Case 104 To 111 : Desa_id_cb = " BIT    5," + Z + Fin_Desa(op)
            Case 112 To 119 : Desa_id_cb = " BIT    6," + Z + Fin_Desa(op)
            Case 120 To 127 : Desa_id_cb = " BIT    7," + Z + Fin_Desa(op)
            ' The RES arms repeat the BIT arms exactly 64 higher; RES n starts at 128 + 8n, so RES
            ' 3 begins at 128 + 24 = 152.
            Case 128 To 135 : Desa_id_cb = " RES    0," + Z + Fin_Desa(op)
            Case 136 To 143 : Desa_id_cb = " RES    1," + Z + Fin_Desa(op)
            Case 144 To 151 : Desa_id_cb = " RES    2," + Z + Fin_Desa(op)
            Case 152 To 159 : Desa_id_cb = " RES    3," + Z + Fin_Desa(op)
            Case 160 To 167 : Desa_id_cb = " RES    4," + Z + Fin_Desa(op)
            Case 168 To 175 : Desa_id_cb = " RES    5," + Z + Fin_Desa(op)
            Case 176 To 183 : Desa_id_cb = " RES    6," + Z + Fin_Desa(op)
            Case 184 To 191 : Desa_id_cb = " RES    7," + Z + Fin_Desa(op)
            ' The SET arms start at 192 + 8n; SET 7 begins at 192 + 56 = 248 and its block ends at
            ' 255, the last byte value.
            Case 192 To 199 : Desa_id_cb = " SET    0," + Z + Fin_Desa(op)
            Case 200 To 207 : Desa_id_cb = " SET    1," + Z + Fin_Desa(op)
            Case 208 To 215 : Desa_id_cb = " SET    2," + Z + Fin_Desa(op)
            Case 216 To 223 : Desa_id_cb = " SET    3," + Z + Fin_Desa(op)
            Case 224 To 231 : Desa_id_cb = " SET    4," + Z + Fin_Desa(op)
            Case 232 To 239 : Desa_id_cb = " SET    5," + Z + Fin_Desa(op)
            Case 240 To 247 : Desa_id_cb = " SET    6," + Z + Fin_Desa(op)
            Case 248 To 255 : Desa_id_cb = " SET    7," + Z + Fin_Desa(op)
            ' Because every value from 0 to 255 is matched above, only a negative value or one
            ' above 255 lands here; this text carries no operand and Fin_Desa is not called.
            Case Else
                Desa_id_cb = " Aie code invalide"
        End Select
    End Function

    ''' <summary>
    ''' Decodes one opcode value by testing single bits from the top down, each If halving the
    ''' remaining range, until a Select Case or an equality test names one opcode. Inside every
    ''' block of eight the low three bits fix the operand in the order B, C, D, E, H, L, (HL), A for
    ''' codes 0 to 7. The operand is written into each literal, so no call to Fin_Desa is needed and
    ''' the returned text is complete.
    ''' </summary>
    Private Function Desa_cb() As String
        Dim op As Integer
        ' The value comes from a single nxtpcb call; all later tests work on this local Integer,
        ' so the tree never asks nxtpcb for a second value.
        op = nxtpcb()
        ' If on an Integer And mask counts any nonzero result as True, so each test asks only
        ' whether that one bit is set. Bit 7 splits RES and SET (&H80 to &HFF) from the rotates,
        ' shifts and BIT (&H00 to &H7F).
        If (op And &H80) Then                                    ' 1,X,X,X,X,X,X,X
            ' Bits 7 and 6 both set is &HC0 to &HFF, the SET group; with bit 6 clear this half is
            ' the RES group at &H80 to &HBF.
            If (op And &H40) Then                               ' 1,1,X,X,X,X,X,X
                ' Within SET the bit number is bits 5 to 3 of op; bit 5 set means SET 4 to SET 7
                ' (&HE0 to &HFF), clear means SET 0 to SET 3.
                If (op And &H20) Then                          ' 1,1,1,X,X,X,X,X
                    ' Bit 4 set narrows to &HF0 to &HFF, which holds only SET 6 and SET 7.
                    If (op And &H10) Then                     ' 1,1,1,1,X,X,X,X
                        ' Bit 3 set leaves only SET 7, &HF8 to &HFF, so the remaining tests look
                        ' at the operand code alone.
                        If (op And &H8) Then                 ' 1,1,1,1,1,X,X,X
                            ' Bit 2 set means operand codes 4 to 7, that is H, L, (HL) or A.
                            If (op And &H4) Then            ' 1,1,1,1,1,1,X,X
                                ' Only &HFE and &HFF remain, differing in bit 0 alone, so one
                                ' equality test separates (HL), code 6, from A, code 7.
                                If (op And &H2) Then       ' 1,1,1,1,1,1,1,X
                                    If (op = &HFE) Then
                                        Desa_cb = " SET    7,(HL)"
                                    Else
                                        Desa_cb = " SET    7,A"
                                    End If
                                Else                          ' 1,1,1,1,1,1,0,X
                                    ' Only &HFC (H) and &HFD (L) remain here; the Else takes &HFD
                                    ' without testing for it.
                                    If (op = &HFC) Then
                                        Desa_cb = " SET    7,H"
                                    Else
                                        Desa_cb = " SET    7,L"
                                    End If
                                End If
                            Else                              ' 1,1,1,1,1,0,X,X
                                ' Four values remain, &HF8 to &HFB, one for each of B, C, D and E;
                                ' a Select here gives the same result that two more bit tests
                                ' would.
                                Select Case op
                                    Case &HF8 : Desa_cb = " SET    7,B"
                                    Case &HF9 : Desa_cb = " SET    7,C"
                                    Case &HFA : Desa_cb = " SET    7,D"
                                    Case &HFB : Desa_cb = " SET    7,E"
                                    Case Else : Desa_cb = " Aie"
                                End Select
                            End If
                        Else                                  ' 1,1,1,1,0,X,X,X
                            ' Bits 7 to 3 fix SET 6, &HF0 to &HF7, and the cases follow the
                            ' operand code order 0 to 7.
                            Select Case op
                                Case &HF0 : Desa_cb = " SET    6,B"
                                Case &HF1 : Desa_cb = " SET    6,C"
                                Case &HF2 : Desa_cb = " SET    6,D"
                                Case &HF3 : Desa_cb = " SET    6,E"
                                Case &HF4 : Desa_cb = " SET    6,H"
                                Case &HF5 : Desa_cb = " SET    6,L"
                                Case &HF6 : Desa_cb = " SET    6,(HL)"
                                Case &HF7 : Desa_cb = " SET    6,A"
                                Case Else : Desa_cb = " Aie..."
                            End Select
                        End If
                    Else                                      ' 1,1,1,0,X,X,X,X
                        ' With bit 4 clear this block holds sixteen codes, &HE0 to &HEF, and bit 3
                        ' decides between SET 4 and SET 5 inside one case list. Example: &HEE =
                        ' 1110 1110 has bits 5 to 3 equal to 101, so SET 5, and low bits 110, so
                        ' (HL).
                        Select Case op
                            Case &HE0 : Desa_cb = " SET    4,B"
                            Case &HE1 : Desa_cb = " SET    4,C"
                            Case &HE2 : Desa_cb = " SET    4,D"
                            Case &HE3 : Desa_cb = " SET    4,E"
                            Case &HE4 : Desa_cb = " SET    4,H"
                            Case &HE5 : Desa_cb = " SET    4,L"
                            Case &HE6 : Desa_cb = " SET    4,(HL)"
                            Case &HE7 : Desa_cb = " SET    4,A"
                            Case &HE8 : Desa_cb = " SET    5,B"
                            Case &HE9 : Desa_cb = " SET    5,C"
                            Case &HEA : Desa_cb = " SET    5,D"
                            Case &HEB : Desa_cb = " SET    5,E"
                            Case &HEC : Desa_cb = " SET    5,H"
                            Case &HED : Desa_cb = " SET    5,L"
                            Case &HEE : Desa_cb = " SET    5,(HL)"
                            Case &HEF : Desa_cb = " SET    5,A"
                            Case Else : Desa_cb = " Aie..."
                        End Select
                    End If
                Else                                         ' 1,1,0,X,X,X,X,X
                    ' Bit 5 clear within SET means bit numbers 0 to 3; bit 4 set here gives SET 2
                    ' and SET 3, &HD0 to &HDF, handled by one Select.
                    If (op And &H10) Then                   ' 1,1,0,1,X,X,X,X
                        Select Case op
                            Case &HD0 : Desa_cb = " SET    2,B"
                            Case &HD1 : Desa_cb = " SET    2,C"
                            Case &HD2 : Desa_cb = " SET    2,D"
                            Case &HD3 : Desa_cb = " SET    2,E"
                            Case &HD4 : Desa_cb = " SET    2,H"
                            Case &HD5 : Desa_cb = " SET    2,L"
                            Case &HD6 : Desa_cb = " SET    2,(HL)"
                            Case &HD7 : Desa_cb = " SET    2,A"
                            Case &HD8 : Desa_cb = " SET    3,B"
                            Case &HD9 : Desa_cb = " SET    3,C"
                            Case &HDA : Desa_cb = " SET    3,D"
                            Case &HDB : Desa_cb = " SET    3,E"
                            Case &HDC : Desa_cb = " SET    3,H"
                            Case &HDD : Desa_cb = " SET    3,L"
                            Case &HDE : Desa_cb = " SET    3,(HL)"
                            Case &HDF : Desa_cb = " SET    3,A"
                            Case Else : Desa_cb = " Aie..."
                        End Select
                    Else                                      ' 1,1,0,0,X,X,X,X
                        ' Bit 4 clear leaves SET 0 and SET 1; bit 3 set selects SET 1 at &HC8 to
                        ' &HCF, clear selects SET 0 at &HC0 to &HC7.
                        If (op And &H8) Then             ' 1,1,0,0,1,X,X,X
                            Select Case op
                                Case &HC8 : Desa_cb = " SET    1,B"
                                Case &HC9 : Desa_cb = " SET    1,C"
                                Case &HCA : Desa_cb = " SET    1,D"
                                Case &HCB : Desa_cb = " SET    1,E"
                                Case &HCC : Desa_cb = " SET    1,H"
                                Case &HCD : Desa_cb = " SET    1,L"
                                Case &HCE : Desa_cb = " SET    1,(HL)"
                                Case &HCF : Desa_cb = " SET    1,A"
                                Case Else : Desa_cb = " Aie..."
                            End Select
                        Else                              ' 1,1,0,0,0,X,X,X
                            Select Case op
                                Case &HC0 : Desa_cb = " SET    0,B"
                                Case &HC1 : Desa_cb = " SET    0,C"
                                Case &HC2 : Desa_cb = " SET    0,D"
                                Case &HC3 : Desa_cb = " SET    0,E"
                                Case &HC4 : Desa_cb = " SET    0,H"
                                Case &HC5 : Desa_cb = " SET    0,L"
                                Case &HC6 : Desa_cb = " SET    0,(HL)"
                                Case &HC7 : Desa_cb = " SET    0,A"
                                Case Else : Desa_cb = " Aie..."
                            End Select
                        End If
                    End If
                End If
            Else                        ' 1,0,X,X,X,X,X,X
                ' RES group, &H80 to &HBF: bit 5 set gives bit numbers 4 to 7 and clear gives 0 to
                ' 3, the same split as used for SET.
                If (op And &H20) Then                          ' 1,0,1,X,X,X,X,X
                    If (op And &H10) Then                     ' 1,0,1,1,X,X,X,X
                        ' Sixteen codes &HB0 to &HBF cover RES 6 and RES 7. Example: &HB9 = 1011
                        ' 1001 has bits 5 to 3 equal to 111, so bit 7, and low bits 001, so C.
                        Select Case op
                            Case &HB0 : Desa_cb = " RES    6,B"
                            Case &HB1 : Desa_cb = " RES    6,C"
                            Case &HB2 : Desa_cb = " RES    6,D"
                            Case &HB3 : Desa_cb = " RES    6,E"
                            Case &HB4 : Desa_cb = " RES    6,H"
                            Case &HB5 : Desa_cb = " RES    6,L"
                            Case &HB6 : Desa_cb = " RES    6,(HL)"
                            Case &HB7 : Desa_cb = " RES    6,A"
                            Case &HB8 : Desa_cb = " RES    7,B"
                            Case &HB9 : Desa_cb = " RES    7,C"
                            Case &HBA : Desa_cb = " RES    7,D"
                            Case &HBB : Desa_cb = " RES    7,E"
                            Case &HBC : Desa_cb = " RES    7,H"
                            Case &HBD : Desa_cb = " RES    7,L"
                            Case &HBE : Desa_cb = " RES    7,(HL)"
                            Case &HBF : Desa_cb = " RES    7,A"
                            Case Else : Desa_cb = " Aie"
                        End Select
                    Else   ' 1,0,1,0,X,X,X,X
                        ' RES 4 and RES 5 share &HA0 to &HAF; only the RES 5 half, bit 3 set, is
                        ' split further by bits 2 and 1 before the register is named.
                        If (op And &H8) Then                 ' 1,0,1,0,1,X,X,X
                            ' Bit 2 set within RES 5 means &HAC to &HAF, operands H, L, (HL) and
                            ' A.
                            If (op And &H4) Then            ' 1,0,1,0,1,1,X,X
                                Select Case op
                                    Case &HAC : Desa_cb = " RES    5,H"
                                    Case &HAD : Desa_cb = " RES    5,L"
                                    Case &HAE : Desa_cb = " RES    5,(HL)"
                                    Case &HAF : Desa_cb = " RES    5,A"
                                    Case Else : Desa_cb = " Aie..."
                                End Select
                            Else                              ' 1,0,1,0,1,0,X,X
                                ' Bit 2 clear leaves &HA8 to &HAB; bit 1 separates the D and E
                                ' pair (&HAA, &HAB) from the B and C pair (&HA8, &HA9), and an
                                ' equality test settles bit 0.
                                If (op And &H2) Then         ' 1,0,1,0,1,0,1,X
                                    If (op = &HAA) Then
                                        Desa_cb = " RES    5,D"
                                    Else
                                        Desa_cb = " RES    5,E"
                                    End If
                                Else                       ' 1,0,1,0,1,0,0,X
                                    If (op = &HA8) Then
                                        Desa_cb = " RES    5,B"
                                    Else
                                        Desa_cb = " RES    5,C"
                                    End If
                                End If
                            End If
                        Else                                  ' 1,0,1,0,0,X,X,X
                            ' RES 4, &HA0 to &HA7, is named by one Select over the eight operand
                            ' codes.
                            Select Case op
                                Case &HA0 : Desa_cb = " RES    4,B"
                                Case &HA1 : Desa_cb = " RES    4,C"
                                Case &HA2 : Desa_cb = " RES    4,D"
                                Case &HA3 : Desa_cb = " RES    4,E"
                                Case &HA4 : Desa_cb = " RES    4,H"
                                Case &HA5 : Desa_cb = " RES    4,L"
                                Case &HA6 : Desa_cb = " RES    4,(HL)"
                                Case &HA7 : Desa_cb = " RES    4,A"
                                Case Else : Desa_cb = " Aie..."
                            End Select
                        End If
                    End If
                Else                                         ' 1,0,0,X,X,X,X,X
                    ' RES 0 to RES 3 lie at &H80 to &H9F; bit 4 set selects RES 2 and RES 3, clear
                    ' selects RES 0 and RES 1.
                    If (op And &H10) Then                     ' 1,0,0,1,X,X,X,X
                        Select Case op
                            Case &H90 : Desa_cb = " RES    2,B"
                            Case &H91 : Desa_cb = " RES    2,C"
                            Case &H92 : Desa_cb = " RES    2,D"
                            Case &H93 : Desa_cb = " RES    2,E"
                            Case &H94 : Desa_cb = " RES    2,H"
                            Case &H95 : Desa_cb = " RES    2,L"
                            Case &H96 : Desa_cb = " RES    2,(HL)"
                            Case &H97 : Desa_cb = " RES    2,A"
                            Case &H98 : Desa_cb = " RES    3,B"
                            Case &H99 : Desa_cb = " RES    3,C"
                            Case &H9A : Desa_cb = " RES    3,D"
                            Case &H9B : Desa_cb = " RES    3,E"
                            Case &H9C : Desa_cb = " RES    3,H"
                            Case &H9D : Desa_cb = " RES    3,L"
                            Case &H9E : Desa_cb = " RES    3,(HL)"
                            Case &H9F : Desa_cb = " RES    3,A"
                            Case Else : Desa_cb = " Aie..."
                        End Select
                    Else                            ' 1,0,0,0,X,X,X,X
                        ' Bit 3 is not tested first here; the sixteen cases &H80 to &H8F cover
                        ' both RES 0 and RES 1. Example: &H8E = 1000 1110 has bits 5 to 3 equal to
                        ' 001 and low bits 110, giving RES 1,(HL).
                        Select Case op
                            Case &H80 : Desa_cb = " RES    0,B"
                            Case &H81 : Desa_cb = " RES    0,C"
                            Case &H82 : Desa_cb = " RES    0,D"
                            Case &H83 : Desa_cb = " RES    0,E"
                            Case &H84 : Desa_cb = " RES    0,H"
                            Case &H85 : Desa_cb = " RES    0,L"
                            Case &H86 : Desa_cb = " RES    0,(HL)"
                            Case &H87 : Desa_cb = " RES    0,A"
                            Case &H88 : Desa_cb = " RES    1,B"
                            Case &H89 : Desa_cb = " RES    1,C"
                            Case &H8A : Desa_cb = " RES    1,D"
                            Case &H8B : Desa_cb = " RES    1,E"
                            Case &H8C : Desa_cb = " RES    1,H"
                            Case &H8D : Desa_cb = " RES    1,L"
                            Case &H8E : Desa_cb = " RES    1,(HL)"
                            Case &H8F : Desa_cb = " RES    1,A"
                            Case Else : Desa_cb = " Aie..."
                        End Select
                    End If
                End If
            End If
        Else                            ' 0,X,X,X,X,X,X,X
            ' Top bit clear: bit 6 set means &H40 to &H7F, the BIT group; bit 6 clear means &H00
            ' to &H3F, the rotates and shifts.
            If (op And &H40) Then                               ' 0,1,X,X,X,X,X,X
                ' BIT 4 to BIT 7 lie at &H60 to &H7F and BIT 0 to BIT 3 at &H40 to &H5F, again
                ' split by bit 5.
                If (op And &H20) Then                          ' 0,1,1,X,X,X,X,X
                    ' BIT 6 and BIT 7, &H70 to &H7F, are decoded entirely by bit tests and
                    ' equality tests rather than by a Select.
                    If (op And &H10) Then                     ' 0,1,1,1,X,X,X,X
                        If (op And &H8) Then                  ' 0,1,1,1,1,X,X,X
                            If (op And &H4) Then                    '0,1,1,1,1,1,X,X
                                If (op And &H2) Then               '0,1,1,1,1,1,1,X
                                    ' &H7E and &H7F differ only in bit 0, so comparing with &H7E
                                    ' is the same as asking whether bit 0 is clear.
                                    If (op = &H7E) Then
                                        Desa_cb = " BIT    7,(HL)"
                                    Else
                                        Desa_cb = " BIT    7,A"
                                    End If
                                Else                             '0,1,1,1,1,1,0,X
                                    If (op = &H7C) Then
                                        Desa_cb = " BIT    7,H"
                                    Else
                                        Desa_cb = " BIT    7,L"
                                    End If
                                End If
                            Else                              ' 0,1,1,1,1,0,X,X
                                ' Bit 2 clear within BIT 7 leaves operand codes 0 to 3, that is B,
                                ' C, D and E at &H78 to &H7B.
                                If (op And &H2) Then         ' 0,1,1,1,1,0,1,X
                                    If (op = &H7A) Then
                                        Desa_cb = " BIT    7,D"
                                    Else
                                        Desa_cb = " BIT    7,E"
                                    End If
                                Else                       ' 0,1,1,1,1,0,0,X
                                    If (op = &H78) Then
                                        Desa_cb = " BIT    7,B"
                                    Else
                                        Desa_cb = " BIT    7,C"
                                    End If
                                End If
                            End If
                        Else                                         '0,1,1,1,0,X,X,X
                            ' BIT 6 follows the same tree as BIT 7 with every code 8 lower, for
                            ' example &H76 for (HL) where BIT 7 uses &H7E.
                            If (op And &H4) Then                    '0,1,1,1,0,1,X,X
                                If (op And &H2) Then               '0,1,1,1,0,1,1,X
                                    If (op = &H76) Then
                                        Desa_cb = " BIT    6,(HL)"
                                    Else
                                        Desa_cb = " BIT    6,A"
                                    End If
                                Else                             '0,1,1,1,0,1,0,X
                                    If (op = &H74) Then
                                        Desa_cb = " BIT    6,H"
                                    Else
                                        Desa_cb = " BIT    6,L"
                                    End If
                                End If
                            Else                              ' 0,1,1,1,0,0,X,X
                                If (op And &H2) Then         ' 0,1,1,1,0,0,1,X
                                    If (op = &H72) Then
                                        Desa_cb = " BIT    6,D"
                                    Else
                                        Desa_cb = " BIT    6,E"
                                    End If
                                Else                       ' 0,1,1,1,0,0,0,X
                                    If (op = &H70) Then
                                        Desa_cb = " BIT    6,B"
                                    Else
                                        Desa_cb = " BIT    6,C"
                                    End If
                                End If
                            End If
                        End If
                    Else                                     ' 0,1,1,0,X,X,X,X
                        ' BIT 4 and BIT 5: bit 3 picks the bit number, then one Select names the
                        ' operand. Example: &H6B = 0110 1011 has bits 5 to 3 equal to 101 and low
                        ' bits 011, giving BIT 5,E.
                        If (op And &H8) Then                  ' 0,1,1,0,1,X,X,X
                            Select Case op
                                Case &H68 : Desa_cb = " BIT    5,B"
                                Case &H69 : Desa_cb = " BIT    5,C"
                                Case &H6A : Desa_cb = " BIT    5,D"
                                Case &H6B : Desa_cb = " BIT    5,E"
                                Case &H6C : Desa_cb = " BIT    5,H"
                                Case &H6D : Desa_cb = " BIT    5,L"
                                Case &H6E : Desa_cb = " BIT    5,(HL)"
                                Case &H6F : Desa_cb = " BIT    5,A"
                                Case Else : Desa_cb = " Aie..."
                            End Select
                        Else                                  ' 0,1,1,0,0,X,X,X
                            Select Case op
                                Case &H60 : Desa_cb = " BIT    4,B"
                                Case &H61 : Desa_cb = " BIT    4,C"
                                Case &H62 : Desa_cb = " BIT    4,D"
                                Case &H63 : Desa_cb = " BIT    4,E"
                                Case &H64 : Desa_cb = " BIT    4,H"
                                Case &H65 : Desa_cb = " BIT    4,L"
                                Case &H66 : Desa_cb = " BIT    4,(HL)"
                                Case &H67 : Desa_cb = " BIT    4,A"
                                Case Else : Desa_cb = " Aie..."
                            End Select
                        End If
                    End If
                Else                                              '0,1,0,X,X,X,X,X
                    ' BIT 2 and BIT 3 share one Select over &H50 to &H5F, the same layout used for
                    ' SET 2 and SET 3 at &HD0 to &HDF.
                    If (op And &H10) Then                         '0,1,0,1,X,X,X,X
                        Select Case op
                            Case &H50 : Desa_cb = " BIT    2,B"
                            Case &H51 : Desa_cb = " BIT    2,C"
                            Case &H52 : Desa_cb = " BIT    2,D"
                            Case &H53 : Desa_cb = " BIT    2,E"
                            Case &H54 : Desa_cb = " BIT    2,H"
                            Case &H55 : Desa_cb = " BIT    2,L"
                            Case &H56 : Desa_cb = " BIT    2,(HL)"
                            Case &H57 : Desa_cb = " BIT    2,A"
                            Case &H58 : Desa_cb = " BIT    3,B"
                            Case &H59 : Desa_cb = " BIT    3,C"
                            Case &H5A : Desa_cb = " BIT    3,D"
                            Case &H5B : Desa_cb = " BIT    3,E"
                            Case &H5C : Desa_cb = " BIT    3,H"
                            Case &H5D : Desa_cb = " BIT    3,L"
                            Case &H5E : Desa_cb = " BIT    3,(HL)"
                            Case &H5F : Desa_cb = " BIT    3,A"
                            Case Else : Desa_cb = " Aie..."
                        End Select
                    Else                                            '0,1,0,0,X,X,X,X
                        ' BIT 1 at &H48 to &H4F is named by a Select while BIT 0 below uses bit
                        ' tests; both keep the same operand order.
                        If (op And &H8) Then                    '0,1,0,0,1,X,X,X
                            Select Case op
                                Case &H48 : Desa_cb = " BIT    1,B"
                                Case &H49 : Desa_cb = " BIT    1,C"
                                Case &H4A : Desa_cb = " BIT    1,D"
                                Case &H4B : Desa_cb = " BIT    1,E"
                                Case &H4C : Desa_cb = " BIT    1,H"
                                Case &H4D : Desa_cb = " BIT    1,L"
                                Case &H4E : Desa_cb = " BIT    1,(HL)"
                                Case &H4F : Desa_cb = " BIT    1,A"
                                Case Else : Desa_cb = " Aie..."
                            End Select
                        Else                                        '0,1,0,0,0,X,X,X
                            ' BIT 0, &H40 to &H47: bits 2 and 1 choose a pair of operands and an
                            ' equality test settles bit 0.
                            If (op And &H4) Then                    '0,1,0,0,0,1,X,X
                                If (op And &H2) Then               '0,1,0,0,0,1,1,X
                                    If (op = &H46) Then
                                        Desa_cb = " BIT    0,(HL)"
                                    Else
                                        Desa_cb = " BIT    0,A"
                                    End If
                                Else                             '0,1,0,0,0,1,0,X
                                    If (op = &H44) Then
                                        Desa_cb = " BIT    0,H"
                                    Else
                                        Desa_cb = " BIT    0,L"
                                    End If
                                End If
                            Else                                      ' 0,1,0,0,0,0,X,X
                                If (op And &H2) Then             ' 0,1,0,0,0,0,1,X
                                    If (op = &H42) Then
                                        Desa_cb = " BIT    0,D"
                                    Else
                                        Desa_cb = " BIT    0,E"
                                    End If
                                Else                           ' 0,1,0,0,0,0,0,X
                                    If (op = &H40) Then
                                        Desa_cb = " BIT    0,B"
                                    Else
                                        Desa_cb = " BIT    0,C"
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            Else                                    '0,0,X,X,X,X,X,X
                ' Rotate and shift group: bit 5 set gives the shifts at &H20 to &H3F, where bits 4
                ' and 3 choose the mnemonic in the order written below, eight codes each.
                If (op And &H20) Then                          ' 0,0,1,X,X,X,X,X
                    ' One Select covers all 32 shift codes. Example: &H2F = 0010 1111 has bits 4
                    ' and 3 equal to 01, so SRA, and low bits 111, so A.
                    Select Case op
                        Case &H20 : Desa_cb = " SLA    B"
                        Case &H21 : Desa_cb = " SLA    C"
                        Case &H22 : Desa_cb = " SLA    D"
                        Case &H23 : Desa_cb = " SLA    E"
                        Case &H24 : Desa_cb = " SLA    H"
                        Case &H25 : Desa_cb = " SLA    L"
                        Case &H26 : Desa_cb = " SLA    (HL)"
                        Case &H27 : Desa_cb = " SLA    A"
                        Case &H28 : Desa_cb = " SRA    B"
                        Case &H29 : Desa_cb = " SRA    C"
                        Case &H2A : Desa_cb = " SRA    D"
                        Case &H2B : Desa_cb = " SRA    E"
                        Case &H2C : Desa_cb = " SRA    H"
                        Case &H2D : Desa_cb = " SRA    L"
                        Case &H2E : Desa_cb = " SRA    (HL)"
                        Case &H2F : Desa_cb = " SRA    A"
                        Case &H30 : Desa_cb = " SLS    B"
                        Case &H31 : Desa_cb = " SLS    C"
                        Case &H32 : Desa_cb = " SLS    D"
                        Case &H33 : Desa_cb = " SLS    E"
                        Case &H34 : Desa_cb = " SLS    H"
                        Case &H35 : Desa_cb = " SLS    L"
                        Case &H36 : Desa_cb = " SLS    (HL)"
                        Case &H37 : Desa_cb = " SLS    A"
                        Case &H38 : Desa_cb = " SRL    B"
                        Case &H39 : Desa_cb = " SRL    C"
                        Case &H3A : Desa_cb = " SRL    D"
                        Case &H3B : Desa_cb = " SRL    E"
                        Case &H3C : Desa_cb = " SRL    H"
                        Case &H3D : Desa_cb = " SRL    L"
                        Case &H3E : Desa_cb = " SRL    (HL)"
                        Case &H3F : Desa_cb = " SRL    A"
                        Case Else : Desa_cb = " Aie..."
                    End Select
                Else                                            ' 0,0,0,X,X,X,X,X
                    ' Bit 5 clear gives the rotates, &H00 to &H1F: bit 4 set means RL or RR, clear
                    ' means RLC or RRC, and bit 3 then picks the right-rotating form.
                    If (op And &H10) Then                           ' 0,0,0,1,X,X,X,X
                        ' RR occupies &H18 to &H1F; the tree below has the same shape as the one
                        ' for BIT 7, with only the mnemonic changed.
                        If (op And &H8) Then                    ' 0,0,0,1,1,X,X,X
                            If (op And &H4) Then                   '0,0,0,1,1,1,X,X
                                If (op And &H2) Then              '0,0,0,1,1,1,1,X
                                    If (op = &H1E) Then
                                        Desa_cb = " RR     (HL)"
                                    Else
                                        Desa_cb = " RR     A"
                                    End If
                                Else                            '0,0,0,1,1,1,0,X
                                    If (op = &H1C) Then
                                        Desa_cb = " RR     H"
                                    Else
                                        Desa_cb = " RR     L"
                                    End If
                                End If
                            Else                                     '0,0,0,1,1,0,X,X
                                If (op And &H2) Then             '0,0,0,1,1,0,1,X
                                    If (op = &H1A) Then
                                        Desa_cb = " RR     D"
                                    Else
                                        Desa_cb = " RR     E"
                                    End If
                                Else                              '0,0,0,1,1,0,0,X
                                    If (op = &H18) Then
                                        Desa_cb = " RR     B"
                                    Else
                                        Desa_cb = " RR     C"
                                    End If
                                End If
                            End If
                        Else                             ' 0,0,0,1,0,X,X,X
                            ' RL occupies &H10 to &H17, decoded by the same bit 2, bit 1, equality
                            ' sequence.
                            If (op And &H4) Then                   '0,0,0,1,0,1,X,X
                                If (op And &H2) Then              '0,0,0,1,0,1,1,X
                                    If (op = &H16) Then
                                        Desa_cb = " RL     (HL)"
                                    Else
                                        Desa_cb = " RL     A"
                                    End If
                                Else                            '0,0,0,1,0,1,0,X
                                    If (op = &H14) Then
                                        Desa_cb = " RL     H"
                                    Else
                                        Desa_cb = " RL     L"
                                    End If
                                End If
                            Else                                     '0,0,0,1,0,0,X,X
                                If (op And &H2) Then             '0,0,0,1,0,0,1,X
                                    If (op = &H12) Then
                                        Desa_cb = " RL     D"
                                    Else
                                        Desa_cb = " RL     E"
                                    End If
                                Else                              '0,0,0,1,0,0,0,X
                                    If (op = &H10) Then
                                        Desa_cb = " RL     B"
                                    Else
                                        Desa_cb = " RL     C"
                                    End If
                                End If
                            End If
                        End If
                    Else                         ' 0,0,0,0,X,X,X,X
                        ' RRC occupies &H08 to &H0F; bit 3 is what separates it from RLC.
                        If (op And &H8) Then   ' 0,0,0,0,1,X,X,X
                            If (op And &H4) Then                   '0,0,0,0,1,1,X,X
                                If (op And &H2) Then              '0,0,0,0,1,1,1,X
                                    If (op = &HE) Then
                                        Desa_cb = " RRC    (HL)"
                                    Else
                                        Desa_cb = " RRC    A"
                                    End If
                                Else                            '0,0,0,0,1,1,0,X
                                    If (op = &HC) Then
                                        Desa_cb = " RRC    H"
                                    Else
                                        Desa_cb = " RRC    L"
                                    End If
                                End If
                            Else                                     '0,0,0,0,1,0,X,X
                                If (op And &H2) Then             '0,0,0,0,1,0,1,X
                                    If (op = &HA) Then
                                        Desa_cb = " RRC    D"
                                    Else
                                        Desa_cb = " RRC    E"
                                    End If
                                Else                              '0,0,0,0,1,0,0,X
                                    If (op = &H8) Then
                                        Desa_cb = " RRC    B"
                                    Else
                                        Desa_cb = " RRC    C"
                                    End If
                                End If
                            End If
                        Else                                        ' 0,0,0,0,0,X,X,X
                            ' RLC occupies &H00 to &H07; op = 0 arrives here after every bit test
                            ' fails and leaves as RLC B through the equality test against &H0.
                            If (op And &H4) Then                   '0,0,0,0,0,1,X,X
                                If (op And &H2) Then              '0,0,0,0,0,1,1,X
                                    If (op = &H6) Then
                                        Desa_cb = " RLC    (HL)"
                                    Else
                                        Desa_cb = " RLC    A"
                                    End If
                                Else                            '0,0,0,0,0,1,0,X
                                    If (op = &H4) Then
                                        Desa_cb = " RLC    H"
                                    Else
                                        Desa_cb = " RLC    L"
                                    End If
                                End If
                            Else                                     '0,0,0,0,0,0,X,X
                                If (op And &H2) Then             '0,0,0,0,0,0,1,X
                                    If (op = &H2) Then
                                        Desa_cb = " RLC    D"
                                    Else
                                        Desa_cb = " RLC    E"
                                    End If
                                Else                              '0,0,0,0,0,0,0,X
                                    If (op = &H0) Then
                                        Desa_cb = " RLC    B"
                                    Else
                                        Desa_cb = " RLC    C"
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Function

End Class
