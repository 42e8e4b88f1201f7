' Disassembles Z80 prefixed instructions into listing text. Desa_ed turns the code after an ED
' prefix into a mnemonic. desa_id does the same for an index-register prefix, taking the register
' name as RegID. Both take opcode and operand values from nxtpcb and nxtpcw, so the order in which
' a method calls them, and the order of the parts in each concatenation, decides which value is
' shown as which operand. desa_dpl renders signed displacements for the indexed forms, desa_id
' passes CB-prefixed index forms on to Desa_id_cb, and Fin_Desa maps the low three bits of a code
' to a register suffix.
Partial Public Class Z80

#Region " Instructions ED "
    ''' <summary>
    ''' Classifies the opcode by testing bits from the top down with GoTo jumps rather than one
    ''' large Select. Bit 7 sends 80–FF to fin_ed, and bit 6 clear gives NOP for 00–3F. Bits 5, 4,
    ''' 3, 2 and 1 then narrow 40–7F down to pairs that a last equality test separates. Example 4B:
    ''' bits 5 and 4 are clear and bit 3 is set, so it jumps to ED_08; there bit 2 is clear, bit 1
    ''' is set and the value is not 4A, so the result is LD BC,( ) around Caractere_hex4 of nxtpcw's
    ''' value. Each branch ends in Exit Function, so no label falls into the next.
    ''' </summary>
    Private Function Desa_ed() As String
        Dim Valeur As Integer
        Dim ValStr As String
        Valeur = nxtpcb()

        ' Default result; it is what the caller gets when a Select below only shows a message box,
        ' as for opcode 77 and for BC–BF.
        Desa_ed = " code ED non trouvé"

        If (Valeur And &H80) Then GoTo fin_ed
        If (Valeur And &H40) = 0 Then
            Desa_ed = " NOP   "
            Exit Function
        End If
        If (Valeur And &H20) Then GoTo ED_20
        If (Valeur And &H10) Then GoTo ED_10
        If (Valeur And 8) Then GoTo ED_08
        If (Valeur And 4) Then GoTo ED_04
        ' Falling past these tests means bit 6 is set and bits 1 to 5 are clear, so for byte
        ' values only 40 and 41 remain; the low bit picks OUT over IN.
        If (Valeur And 2) Then GoTo ED_02

        '*********************************************************************
        If Valeur = &H40 Then
            Desa_ed = " IN    B,(c)"
            Exit Function
        End If
        Desa_ed = " OUT   (c),B"
        Exit Function
ED_02:
        If Valeur = &H42 Then
            Desa_ed = " SBC   HL,BC"
            Exit Function
        End If
        ' Only the LD member of each pair calls nxtpcw, so the other member returns without taking
        ' a word operand.
        ValStr = Caractere_hex4(nxtpcw)
        Desa_ed = " LD    (" & ValStr & "),BC"
        Exit Function
ED_04:
        ' Bit 2 is set here: bit 1 clear leaves 44/45 and bit 1 set leaves 46/47.
        If (Valeur And 2) = 0 Then
            If Valeur = &H44 Then
                Desa_ed = " NEG   A"
                Exit Function
            End If
            Desa_ed = " RETn   "
            Exit Function
        End If
        If Valeur = &H46 Then
            Desa_ed = " IM    0"
            Exit Function
        End If
        Desa_ed = " LD    I,A"
        Exit Function
ED_08:
        '*********************************************************************
        If (Valeur And 4) Then GoTo ED_0C
        ' Bit 3 is set and 4C–4F have already gone to ED_0C, so 48–4B remain; they follow the
        ' layout of 40–43 with C in place of B.
        If (Valeur And 2) = 0 Then
            If Valeur = &H48 Then
                Desa_ed = " IN    C,(c)"
                Exit Function
            End If
            Desa_ed = " OUT   (c),C"
            Exit Function
        End If
        If Valeur = &H4A Then
            Desa_ed = " ADC   HL,BC"
            Exit Function
        End If
        ValStr = Caractere_hex4(nxtpcw)
        Desa_ed = " LD    BC,(" & ValStr & ")"
        Exit Function
ED_0C:
        If (Valeur And 2) = 0 Then
            If Valeur = &H4C Then
                Desa_ed = " NEG   A"
                Exit Function
            End If
            Desa_ed = " RETI"
            Exit Function
        End If
        If Valeur = &H4E Then
            Desa_ed = " IM    0"
            Exit Function
        End If
        Desa_ed = " LD    R,A"
        Exit Function
' With bit 4 set, 58–5F go to ED_18 and 54–57 go to ED_14. That leaves 50–53, the D-register
' counterparts of 40–43.
ED_10:
        '*********************************************************************
        If (Valeur And 8) Then GoTo ED_18
        If (Valeur And 4) Then GoTo ED_14
        If (Valeur And 2) = 0 Then
            If Valeur = &H50 Then
                Desa_ed = " IN    D,(c)"
                Exit Function
            End If
            Desa_ed = " OUT   (c),D"
            Exit Function
        End If
        If Valeur = &H52 Then
            Desa_ed = " SBC   HL,DE"
            Exit Function
        End If
        ValStr = Caractere_hex4(nxtpcw)
        Desa_ed = " LD    (" & ValStr & "),DE"
        Exit Function
ED_14:
        If (Valeur And 2) = 0 Then
            If Valeur = &H54 Then
                Desa_ed = " NEG   A"
                Exit Function
            End If
            Desa_ed = " RETn"
            Exit Function
        End If
        If Valeur = &H56 Then
            Desa_ed = " IM    1"
            Exit Function
        End If
        Desa_ed = " LD    A,I"
        Exit Function
ED_18:
        '*********************************************************************
        If (Valeur And 4) Then GoTo ED_1C
        ' Reached for 58–5F with 5C–5F already sent to ED_1C, so this handles 58–5B with E as the
        ' register.
        If (Valeur And 2) = 0 Then
            If Valeur = &H58 Then
                Desa_ed = " IN    E,(c)"
                Exit Function
            End If
            Desa_ed = " OUT    (c),E"
            Exit Function
        End If
        If Valeur = &H5A Then
            Desa_ed = " ADC   HL,DE"
            Exit Function
        End If
        ValStr = Caractere_hex4(nxtpcw)
        Desa_ed = " LD    DE,(" & ValStr & ")"
        Exit Function
ED_1C:
        If (Valeur And 2) = 0 Then
            If Valeur = &H5C Then
                Desa_ed = " NEG   A"
                Exit Function
            End If
            Desa_ed = " RETI"
            Exit Function
        End If
        If Valeur = &H5E Then
            Desa_ed = " IM    2"
            Exit Function
        End If
        Desa_ed = " LD    A,R"
        Exit Function
ED_20:
        '*********************************************************************
        If (Valeur And &H10) Then GoTo ED_30
        ' With bit 5 set, bit 4 sends 70–7F to ED_30 and bit 3 sends 68–6F to ED_28. What is left,
        ' 60–67, is listed case by case because RRD at 67 breaks the pattern of the lower rows.
        If (Valeur And 8) Then GoTo ED_28
        Select Case Valeur
            Case &H60
                Desa_ed = " IN    H,(c)"
            Case &H61
                Desa_ed = " OUT   (c),H"
            Case &H62
                Desa_ed = " SBC   HL,HL"
            Case &H63
                ValStr = Caractere_hex4(nxtpcw)
                Desa_ed = " LD    (" & ValStr & "),HL"
            Case &H64
                Desa_ed = " NEG   A"
            Case &H65
                Desa_ed = " RETn"
            Case &H66
                Desa_ed = " IM    0"
            Case &H67
                Desa_ed = " RRD"
            Case Else
                Desa_ed = " ie..."
        End Select
        Exit Function
ED_28:
        ' No Case Else is needed here: every value in the 68–6F range that reaches this point has
        ' an entry.
        Select Case Valeur
            Case &H68
                Desa_ed = " IN    L,(c)"
            Case &H69
                Desa_ed = " OUT   (c),L"
            Case &H6A
                Desa_ed = " ADC   HL,HL"
            Case &H6B
                ValStr = Caractere_hex4(nxtpcw)
                Desa_ed = " LD    HL,(" & ValStr & ")"
            Case &H6C
                Desa_ed = " NEG   A"
            Case &H6D
                Desa_ed = " RETI"
            Case &H6E
                Desa_ed = " IM    0"
            Case &H6F
                Desa_ed = " RLD"
        End Select
        Exit Function
ED_30:
        '*********************************************************************
        If (Valeur And 8) Then GoTo ED_38
        ' Reached only for 70–77, since 78–7F jumped to ED_38.
        Select Case Valeur
            Case &H70
                Desa_ed = " IN    (C)"
            Case &H71
                Desa_ed = " OUT   (c),0"
            Case &H72
                Desa_ed = " SBC   HL,SP"
            Case &H73
                ValStr = Caractere_hex4(nxtpcw)
                Desa_ed = " LD    (" & ValStr & "),SP"
            Case &H74
                Desa_ed = " NEG    A"
            Case &H75
                Desa_ed = " RETn"
            Case &H76
                Desa_ed = " IM     1"
            Case &H77
                ' The message box is the only output for 77; the function then returns the default
                ' text set at the top.
                MsgBox("Unknown opcode 0xED 119")
        End Select
        Exit Function
ED_38:
        Select Case Valeur
            Case &H78
                Desa_ed = " IN    A,(c)"
            Case &H79
                Desa_ed = " OUT   (c),A"
            Case &H7A
                Desa_ed = " ADC   HL,SP"
            Case &H7B
                ValStr = Caractere_hex4(nxtpcw)
                Desa_ed = " LD    SP,(" & ValStr & ")"
            Case &H7C
                Desa_ed = " NEG   A"
            Case &H7D
                Desa_ed = " RETI"
            Case &H7E
                Desa_ed = " IM    2"
            Case &H7F
                Desa_ed = " NOP"
        End Select
        Exit Function
fin_ed:
        '*********************************************************************
        If (Valeur And &H40) Then GoTo ED_C0
        ' Reached for 80–FF. Bit 6 sends C0–FF to ED_C0, and bit 5 clear here means 80–9F, all
        ' listed as NOP.
        If (Valeur And &H20) = 0 Then
            Desa_ed = " NOP"
            Exit Function
        End If
        ' For A0–BF, the block rows A0–A3, A8–AB, B0–B3 and B8–BB get names, while A4–A7, AC–AF
        ' and B4–B7 fall to Case Else as NOP.
        Select Case Valeur
            Case &HA0
                Desa_ed = " LDI"
            Case &HA1
                Desa_ed = " CPI"
            Case &HA2
                Desa_ed = " INI"
            Case &HA3
                Desa_ed = " OUTI"
            Case &HA8
                Desa_ed = " LDD"
            Case &HA9
                Desa_ed = " CPD"
            Case &HAA
                Desa_ed = " IND"
            Case &HAB
                Desa_ed = " OUTD"
            Case &HB0
                Desa_ed = " LDIR"
            Case &HB1
                Desa_ed = " CPIR"
            Case &HB2
                Desa_ed = " INIR"
            Case &HB3
                Desa_ed = " OTIR"
            Case &HB8
                Desa_ed = " LDDR"
            Case &HB9
                Desa_ed = " CPDR"
            Case &HBA
                Desa_ed = " INDR"
            Case &HBB
                Desa_ed = " OTDR"
            Case &HBC To &HBF
                ' Concatenating an Integer with & uses its decimal form, so opcode BC appears as
                ' 188 in the message. The returned text stays the default.
                MsgBox("Unknown ED instruction " & Valeur & " at " & regPC)
            Case Else
                Desa_ed = " NOP"
        End Select
        Exit Function
ED_C0:
        ' For C0–FF the returned line itself carries the decimal opcode and regPC, and no message
        ' box is raised.
        Desa_ed = "Unknown ED instruction " & Valeur & " at " & regPC
    End Function
#End Region

#Region " Instructions IX/IY "

    ''' <summary>
    ''' Formats the displacement byte in signed decimal: 128 to 255 are -128 to -1. Callers
    ''' always write " +" in front of it, so IX-2 lists as "IX +-2".
    ''' </summary>
    Private Function desa_dpl() As String
        ' Example: byte FE gives FE Xor 80 = 7E = 126, and minus 128 gives -2; byte 05 gives 85 =
        ' 133, and minus 128 gives 5.
        Return ((nxtpcb() Xor &H80) - &H80).ToString
    End Function

    ''' <summary>
    ''' Decodes the opcode after an index prefix, inserting RegID for the register and RegID with H
    ''' or L appended for its halves. The value runs through Select blocks over 00–1F, 20–3F, 40–7F,
    ''' 80–9F, A0–BF and C0–FF. A matching Case returns at once; an unmatched value drops into the
    ''' next block and finally reaches "Inconnu". Codes with no indexed meaning return the " DEC  PC
    ''' ?? (desa_id)" placeholder without reading anything more.
    ''' </summary>
    Private Function desa_id(RegID As String) As String
        Dim ValStr As String
        Dim Valeur As Integer
        Dim ValInt As Integer

        desa_id = "Inconnu"

        Valeur = nxtpcb()

        ' In 00–1F only 09 and 19, ADD with BC and DE, have a real entry.
        Select Case Valeur
            Case 0 To 8
                Return " DEC  PC ?? (desa_id)"
            Case &H9
                Return " ADD    " & RegID & ",BC"
            Case &HA To &H18
                Return " DEC  PC ?? (desa_id)"
            Case &H19
                Return " ADD    " & RegID & ",DE"
            Case &H1A To &H1F
                Return " DEC  PC ?? (desa_id)"
        End Select
        Select Case Valeur
            Case &H20
                Return " DEC  PC ?? (desa_id)"
            Case &H21
                ValStr = Caractere_hex4(nxtpcw)
                Return " LD    " & RegID & "," & ValStr
            Case &H22
                Return " LD    (" & Caractere_hex4(nxtpcw) & ")," & RegID & ""
            Case &H23
                Return " INC   " & RegID & ""
            Case &H24
                Return " INC   " & RegID & "H"
            Case &H25
                Return " DEC   " & RegID & "H"
            Case &H26
                ' Caractere_hex of nxtpcb formats a single-byte immediate, unlike the word
                ' operands passed through Caractere_hex4.
                Return " LD    " & RegID & "H," & Caractere_hex(nxtpcb)
            Case &H27 To &H28
                Return " DEC  PC ?? (desa_id)"
            Case &H29
                Return " ADD   " & RegID & "," & RegID & ""
            Case &H2A
                Return " LD    " & RegID & ",(" & Caractere_hex4(nxtpcw) & ")"
            Case &H2B
                Return " DEC   " & RegID & ""
            Case &H2C
                Return " INC   " & RegID & "L"
            Case &H2D
                Return " DEC   " & RegID & "L"
            Case &H2E
                Return " LD    " & RegID & "L," & Caractere_hex(nxtpcb)
            Case &H2F To &H33
                Return " DEC  PC ?? (desa_id)"
            Case &H34
                Return " INC   (" & RegID & " +" & desa_dpl() & ")"
            Case &H35
                Return " DEC   (" & RegID & " +" & desa_dpl() & ")"
            Case &H36
                ' VB evaluates the concatenation left to right, so desa_dpl's nxtpcb call runs
                ' before the one for the immediate value. Swapping the two parts would swap which
                ' value is shown as displacement and which as data.
                Return " LD    (" & RegID & " +" & desa_dpl() & ")," & Caractere_hex(nxtpcb)
            Case &H37 To &H38
                ' These codes take no displacement: like the other placeholders, they read
                ' nothing more.
                Return " DEC  PC ?? (desa_id)"
            Case &H39
                Return " ADD   " & RegID & ",SP"
            Case &H3A To &H3F
                Return " DEC  PC ?? (desa_id)"
        End Select


        ' In 40–7F the plain H and L operands become RegID halves. The exceptions are 66 and 6E,
        ' which load the real H and L from the indexed address, and 74 and 75, which store the
        ' real H and L there.
        Select Case Valeur
            Case &H40 To &H43
                Return " DEC  PC ?? (desa_id)"
            Case &H44
                Return " LD    B," & RegID & "H"
            Case &H45
                Return " LD    B," & RegID & "L"
            Case &H46
                Return " LD    B,(" & RegID & " +" & desa_dpl() & ")"
            Case &H47 To &H4B
                Return " DEC  PC ?? (desa_id)"
            Case &H4C
                Return " LD    C," & RegID & "H"
            Case &H4D
                Return " LD    C," & RegID & "L"
            Case &H4E
                Return " LD    C,(" & RegID & " +" & desa_dpl() & ")"
            Case &H4F To &H53
                Return " DEC  PC ?? (desa_id)"
            Case &H54
                Return " LD    D," & RegID & "H"
            Case &H55
                Return " LD    D," & RegID & "L"
            Case &H56
                Return " LD    D,(" & RegID & " +" & desa_dpl() & ")"
            Case &H57 To &H5B
                Return " DEC  PC ?? (desa_id)"
            Case &H5C
                Return " LD    E," & RegID & "H"
            Case &H5D
                Return " LD    E," & RegID & "L"
            Case &H5E
                Return " LD    E,(" & RegID & " +" & desa_dpl() & ")"
            Case &H5F
                Return " DEC  PC ?? (desa_id)"
            Case &H60
                Return " LD    " & RegID & "H,B"
            Case &H61
                Return " LD    " & RegID & "H,C"
            Case &H62
                Return " LD    " & RegID & "H,D"
            Case &H63
                Return " LD    " & RegID & "H,E"
            Case &H64
                Return " LD    " & RegID & "H," & RegID & "H"
            Case &H65
                Return " LD    " & RegID & "H," & RegID & "L"
            Case &H66
                Return " LD    H,(" & RegID & " +" & desa_dpl() & ")"
            Case &H67
                Return " LD    " & RegID & "H,A"
            Case &H68
                Return " LD    " & RegID & "L,B"
            Case &H69
                Return " LD    " & RegID & "L,C"
            Case &H6A
                Return " LD    " & RegID & "L,D"
            Case &H6B
                Return " LD    " & RegID & "L,E"
            Case &H6C
                Return " LD    " & RegID & "L," & RegID & "H"
            Case &H6D
                Return " LD    " & RegID & "L," & RegID & "L"
            Case &H6E
                Return " LD    L,(" & RegID & " +" & desa_dpl() & ")"
            Case &H6F
                Return " LD    " & RegID & "L,A"
            Case &H70
                Return " LD    (" & RegID & " +" & desa_dpl() & "),B"
            Case &H71
                Return " LD    (" & RegID & " +" & desa_dpl() & "),C"
            Case &H72
                Return " LD    (" & RegID & " +" & desa_dpl() & "),D"
            Case &H73
                Return " LD    (" & RegID & " +" & desa_dpl() & "),E"
            Case &H74
                Return " LD    (" & RegID & " +" & desa_dpl() & "),H"
            Case &H75
                Return " LD    (" & RegID & " +" & desa_dpl() & "),L"
            Case &H76
                ' After the message box, execution continues into the later Select blocks. None of
                ' them lists 76, so the result is the final "Inconnu".
                MsgBox("Unknown ID instruction " & Valeur & " at " & regPC)
            Case &H77
                Return " LD    (" & RegID & " +" & desa_dpl() & "),A"
            Case &H78 To &H7B
                Return " DEC  PC ?? (desa_id)"
            Case &H7C
                Return " LD    A," & RegID & "H"
            Case &H7D
                Return " LD    A," & RegID & "L"
            Case &H7E
                Return " LD    A,(" & RegID & " +" & desa_dpl() & ")"
            Case &H7F
                Return " DEC  PC ?? (desa_id)"
        End Select

        ' 80–9F: arithmetic on A with a half register or an indexed memory operand; the other
        ' codes here get the placeholder.
        Select Case Valeur
            Case &H80 To &H83
                Return " DEC  PC ?? (desa_id)"
            Case &H84
                Return " ADD   A," & RegID & "H"
            Case &H85
                Return " ADD   A," & RegID & "L"
            Case &H86
                Return " ADD   A,(" & RegID & " +" & desa_dpl() & ")"
            Case &H87 To &H8B
                Return " DEC  PC ?? (desa_id)"
            Case &H8C
                Return " ADC   A," & RegID & "H"
            Case &H8D
                Return " ADC   A," & RegID & "L"
            Case &H8E
                Return " ADc   A,(" & RegID & " +" & desa_dpl() & ")"
            Case &H8F To &H93
                Return " DEC  PC ?? (desa_id)"
            Case &H94
                Return " SUB   " & RegID & "H"
            Case &H95
                Return " SUB   " & RegID & "L"
            Case &H96
                Return " SUB   (" & RegID & " +" & desa_dpl() & ")"
            Case &H97 To &H9B
                Return " DEC  PC ?? (desa_id)"
            Case &H9C
                Return " SBC   A," & RegID & "H"
            Case &H9D
                Return " SBC   A," & RegID & "L"
            Case &H9E
                Return " SBC   A,(" & RegID & " +" & desa_dpl() & ")"
            Case &H9F
                Return " DEC  PC ?? (desa_id)"
        End Select

        Select Case Valeur
            Case &HA0 To &HA3
                Return " DEC  PC ?? (desa_id)"
            Case &HA4
                Return " AND   " & RegID & "H"
            Case &HA5
                Return " AND   " & RegID & "L"
            Case &HA6
                Return " AND   (" & RegID & " +" & desa_dpl() & ")"
            Case &HA7 To &HAB
                Return " DEC  PC ?? (desa_id)"
            Case &HAC
                Return " XOR   " & RegID & "H"
            Case &HAD
                Return " XOR   " & RegID & "L"
            Case &HAE
                Return " XOR   (" & RegID & " +" & desa_dpl() & ")"
            Case &HAF To &HB3
                Return " DEC  PC ?? (desa_id)"
            Case &HB4
                Return " OR    " & RegID & "H"
            Case &HB5
                Return " OR    " & RegID & "L"
            Case &HB6
                Return " OR    (" & RegID & " +" & desa_dpl() & ")"
            Case &HB7 To &HBB
                Return " DEC  PC ?? (desa_id)"
            Case &HBC
                Return " CP    " & RegID & "H"
            Case &HBD
                Return " CP    " & RegID & "L"
            Case &HBE
                Return " CP    (" & RegID & " +" & desa_dpl() & ")"
            Case &HBF
                Return " DEC  PC ?? (desa_id)"
        End Select


        ' C0–FF: FA–FF have no case and reach the final Return.
        Select Case Valeur
            Case &HC0 To &HCA
                Return " DEC  PC ?? (desa_id)"
            Case &HCB
                ' Z80 DD/FD CB instructions place the displacement byte before the final opcode
                ' byte, and here desa_id_d runs before nxtpcb supplies ValInt, matching that
                ' order. Desa_id_cb receives both the opcode and the bracketed text.
                Dim CMD_ID_CB As String
                CMD_ID_CB = "(" & desa_id_d() & ")"

                ValInt = nxtpcb()

                Return Desa_id_cb(ValInt, CMD_ID_CB)

            Case &HCC To &HE0
                Return " DEC  PC ?? (desa_id)"
            Case &HE1
                Return " POP    " & RegID & ""
            Case &HE2
                Return " DEC  PC ?? (desa_id)"
            Case &HE3
                Return " EX    (SP)," & RegID & ""
            Case &HE4
                Return " DEC  PC ?? (desa_id)"
            Case &HE5
                Return " PUSH  " & RegID & ""
            Case &HE6 To &HE8
                Return " DEC  PC ?? (desa_id)"
            Case &HE9
                Return " JP    " & RegID & ""
            Case &HEA To &HF8
                Return " DEC  PC ?? (desa_id)"
            Case &HF9
                Return " LD    SP," & RegID & ""
        End Select
        ' Reached for FA–FF, for 76 after its message box, and for any value outside 00–FF.
        Return "Inconnu"

    End Function

    ''' <summary>
    ''' Returns the register suffix selected by the low three bits of Code, in the Z80
    ''' register-field order B, C, D, E, H, L, memory, A. The memory slot, 6, yields an empty
    ''' string. Example: Code &amp;H75 masks to 5 and gives ",L"; Code &amp;H46 masks to 6 and gives
    ''' "".
    ''' </summary>
    Private Function Fin_Desa(Code As Integer) As String
        Dim Res As String
        ' The mask keeps the value in 0–7 even for a negative Code, because And works on the
        ' two's-complement bits: -1 gives 7 and so ",A". Code is passed ByVal, so the caller's
        ' variable is not changed.
        Code = (Code And &H7)
        Res = ""
        Select Case Code
            Case 0
                Res = ",B"
            Case 1
                Res = ",C"
            Case 2
                Res = ",D"
            Case 3
                Res = ",E"
            Case 4
                Res = ",H"
            Case 5
                Res = ",L"
            Case 6
                Res = ""
            Case 7
                Res = ",A"
            Case Else
                Res = ""
        End Select
        Fin_Desa = Res
    End Function


#End Region

End Class
