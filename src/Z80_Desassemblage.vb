' Decodes one Z80 instruction at the current read position into a line of assembly text. desa_Z80
' reads the opcode byte with nxtpcb() and narrows it by its high nibble, then by its exact value,
' to build the mnemonic string. Any immediate bytes or words are then read with nxtpcb() or
' nxtpcw(), in the order they appear in the text, and formatted with Caractere_hex or
' Caractere_hex4. The prefix bytes &HCB, &HED, &HDD and &HFD hand the rest of the decoding to
' Desa_cb, Desa_ed and desa_id. Before calling desa_id, the code sets the shared fields regID_Name
' and, for &HFD, regID.
Option Explicit On

Partial Public Class Z80

    ''' <summary>
    ''' Returns the text for one instruction: a leading space, the mnemonic, padding of varying
    ''' width, then the operands. The result depends on where nxtpcb() and nxtpcw() read from,
    ''' because every byte this method uses, opcode and operands alike, comes through them.
    ''' </summary>
    Public Function desa_Z80() As String 'si code = &HCB c'est le sous ensemble CB de la 1ere couche
        Dim desa As String
        ' The opcode is read first. Every later nxtpcb() or nxtpcw() call in the arms below
        ' fetches the bytes that follow it, so an arm may read only the operands its own text
        ' shows.
        Dim code As Integer = nxtpcb()
        ' Holds the signed 8-bit offset of the JR forms. Arms that don't decode a relative jump
        ' never touch it.
        Dim deplacement As Integer

            ' The outer ranges split the opcode by its high nibble, sixteen values per block, and
            ' together they span 0 through 255. The blocks don't overlap, so their order in this
            ' Select doesn't change the result. A value outside 0-255 would match no block and
            ' leave desa unassigned.
            Select Case code
                ' This row holds the returns, jumps and calls on the sign flag (P/M), PUSH/POP AF,
                ' DI/EI, immediate OR and CP, the SP load from HL, and the IY prefix &HFD.
                Case &HF0 To &HFF ' 1111 00 00 
                    Select Case code
                        Case &HF0 : desa = " RET    P"
                        Case &HF1 : desa = " POP    AF"
                        ' An absolute jump reads the two bytes after the opcode as one word with
                        ' nxtpcw() and shows it through Caractere_hex4. The same pattern covers
                        ' every JP nn and CALL nn arm below.
                        Case &HF2 : desa = " JP    P,"
                            desa = desa & Caractere_hex4(nxtpcw())
                        Case &HF3 : desa = " DI    "
                        Case &HF4 : desa = " CALL  P,"
                            desa = desa & Caractere_hex4(nxtpcw())
                        Case &HF5 : desa = " PUSH  AF"
                        ' An immediate ALU operand is the single byte after the opcode, fetched by
                        ' nxtpcb() and appended through Caractere_hex.
                        Case &HF6 : desa = " OR    "
                            desa = desa & Caractere_hex(nxtpcb())
                        ' RST targets are written as decimal numbers. For example, &HF7 is the
                        ' restart at &H30, which is 48 in decimal, and &HFF is &H38, which is 56.
                        Case &HF7 : desa = " RST    48"
                        Case &HF8 : desa = " RET    M"
                        Case &HF9 : desa = " LD     SP,HL"
                        Case &HFA : desa = " JP    M,"
                            desa = desa & Caractere_hex4(nxtpcw())
                        Case &HFB : desa = " EI"
                        Case &HFC : desa = " CALL  M,"
                            desa = desa & Caractere_hex4(nxtpcw())
                        ' For the &HFD prefix, regID takes regIY and regID_Name takes IY before
                        ' desa_id is called. If desa_id reads these fields, the assignments must
                        ' stay ahead of the call. The bytes after the prefix are left for desa_id
                        ' to read.
                        Case &HFD
                            regID = regIY
                            regID_Name = "IY"
                            desa = desa_id("IY")
                        Case &HFE : desa = " CP    "
                            desa = desa & Caractere_hex(nxtpcb())
                        Case &HFF : desa = " RST    56"
                    End Select
                ' This row holds the parity-flag conditions (PO/PE), the HL stack and exchange
                ' forms, immediate AND and XOR, and the extended prefix &HED.
                Case &HE0 To &HEF ' 1110 00 00
                    Select Case code
                        Case &HE0 : desa = " RET    PO"
                        Case &HE1 : desa = " POP    HL"
                        Case &HE2 : desa = " JP    PO,"
                            desa = desa & Caractere_hex4(nxtpcw())
                        ' EX (SP),HL swaps HL with the word at the top of the stack and takes no
                        ' operand bytes.
                        Case &HE3 : desa = " EX    (SP),HL"
                        Case &HE4 : desa = " CALL  PO,"
                            desa = desa & Caractere_hex4(nxtpcw())
                        Case &HE5 : desa = " PUSH  HL"
                        Case &HE6 : desa = " AND    "
                            desa = desa & Caractere_hex(nxtpcb())
                        Case &HE7 : desa = " RST   32"
                        Case &HE8 : desa = " RET    PE"
                        ' JP HL jumps to the address held in HL, so no address follows the opcode
                        ' and nothing more is read.
                        Case &HE9 : desa = " JP     HL"
                        Case &HEA : desa = " JP    PE,"
                            desa = desa & Caractere_hex4(nxtpcw())
                        Case &HEB : desa = " EX    DE,HL"
                        Case &HEC : desa = " CALL  PE,"
                            desa = desa & Caractere_hex4(nxtpcw())
                        ' For the &HED prefix, the whole text comes from Desa_ed(), and no
                        ' mnemonic is built here. Any bytes after the prefix are left for
                        ' Desa_ed() to read.
                        Case &HED : desa = Desa_ed() ' function  desa_ed()
                        Case &HEE : desa = " XOR    "
                            desa = desa & Caractere_hex(nxtpcb())
                        Case &HEF : desa = " RST    40"
                    End Select
                ' This row holds the carry-flag conditions (NC/C), port I/O with an 8-bit port
                ' number, EXX, and the IX prefix &HDD.
                Case &HD0 To &HDF ' 1101 00 00
                    Select Case code
                        Case &HD0 : desa = " RET   NC"
                        Case &HD1 : desa = " POP   DE"
                        Case &HD2 : desa = " JP    NC,"
                            desa = desa & Caractere_hex4(nxtpcw())
                        ' OUT (n),A reads one operand byte, the port number, and shows it inside
                        ' parentheses. IN A,(n) at &HDB uses the same shape with the register
                        ' first.
                        Case &HD3 : desa = " OUT   ("
                            desa = desa & Caractere_hex(nxtpcb()) & "),A"
                        Case &HD4 : desa = " CALL  NC,"
                            desa = desa & Caractere_hex4(nxtpcw())
                        Case &HD5 : desa = " PUSH  DE"
                        Case &HD6 : desa = " SUB   "
                            desa = desa & Caractere_hex(nxtpcb())
                        Case &HD7 : desa = " RST    16"                           '1101 0 111
                        Case &HD8 : desa = " RET    C"
                        ' EXX swaps BC, DE and HL with their shadow copies. It has no operand
                        ' bytes.
                        Case &HD9 : desa = " EXX    "
                        Case &HDA : desa = " JP    C,"
                            desa = desa & Caractere_hex4(nxtpcw())
                        Case &HDB : desa = " IN    A,("
                            desa = desa & Caractere_hex(nxtpcb()) & ")"
                        Case &HDC : desa = " CALL  C,"
                            desa = desa & Caractere_hex4(nxtpcw())
                        ' IX-indexed forms are decoded by desa_id from the bytes after this
                        ' prefix, with IX passed as the register name.
                        Case &HDD
                            regID_Name = "IX"
                            desa = desa_id("IX")
                        Case &HDE : desa = " SBC   "
                            desa = desa & Caractere_hex(nxtpcb())
                        Case &HDF : desa = " RST    24"                           '1101 1 111
                    End Select
                ' This row holds the zero-flag conditions (NZ/Z), unconditional JP, CALL and RET,
                ' immediate ADD and ADC on A, and the bit-operation prefix &HCB.
                Case &HC0 To &HCF ' 1100 00 00
                    Select Case code
                        Case &HC0 : desa = " RET   NZ"
                        Case &HC1 : desa = " POP   BC"
                        Case &HC2 : desa = " JP    NZ,"
                            desa = desa & Caractere_hex4(nxtpcw())
                        Case &HC3 : desa = " JP    "
                            desa = desa & Caractere_hex4(nxtpcw())
                        Case &HC4 : desa = " CALL  NZ,"
                            desa = desa & Caractere_hex4(nxtpcw())
                        Case &HC5 : desa = " PUSH  BC"
                        Case &HC6 : desa = " ADD   A,"
                            desa = desa & Caractere_hex(nxtpcb())
                        Case &HC7 : desa = " RST  0 "                            '1100 0 111
                        Case &HC8 : desa = " RET    Z"
                        Case &HC9 : desa = " RET   "
                        Case &HCA : desa = " JP    Z,"
                            desa = desa & Caractere_hex4(nxtpcw())
                        ' For the &HCB prefix, Desa_cb() produces the whole text and reads the
                        ' bytes after the prefix itself.
                        Case &HCB : desa = Desa_cb()
                        Case &HCC : desa = " CALL  Z,"
                            desa = desa & Caractere_hex4(nxtpcw())
                        Case &HCD : desa = " CALL  "
                            desa = desa & Caractere_hex4(nxtpcw())
                        Case &HCE : desa = " ADC    A,"
                            desa = desa & Caractere_hex(nxtpcb())
                        Case &HCF : desa = " RST   8"                             '1100 1 111
                        Case Else : desa = "inconnu"
                    End Select
                ' The range &H80-&HBF holds the eight ALU operations on a register. The low three
                ' bits pick the source in the order B, C, D, E, H, L, (HL), A, and bit 3 picks the
                ' second operation of each pair. For example, &HB9 = 1011 1001 has bit 3 set,
                ' which gives CP, and source bits 001, which give C, so the text is CP C.
                Case &HB0 To &HBF
                    Select Case code
                        Case &HB0 : desa = " OR    B"
                        Case &HB1 : desa = " OR    C"
                        Case &HB2 : desa = " OR    D"
                        Case &HB3 : desa = " OR    E"
                        Case &HB4 : desa = " OR    H"
                        Case &HB5 : desa = " OR    L"
                        Case &HB6 : desa = " OR    (HL)"
                        Case &HB7 : desa = " OR    A"
                        Case &HB8 : desa = " CP    B"
                        Case &HB9 : desa = " CP    C"
                        Case &HBA : desa = " CP    D"
                        Case &HBB : desa = " CP    E"
                        Case &HBC : desa = " CP    H"
                        Case &HBD : desa = " CP    L"
                        Case &HBE : desa = " CP    (HL)"
                        Case &HBF : desa = " CP    A"
                        Case Else : desa = "inconnu"
                    End Select
                ' AND and XOR follow the same source order. For example, &HAE = 1010 1110 has bit
                ' 3 set, which gives XOR, and source bits 110, which give (HL).
                Case &HA0 To &HAF
                    Select Case code
                        Case &HA0 : desa = " AND   B"
                        Case &HA1 : desa = " AND   C"
                        Case &HA2 : desa = " AND   D"
                        Case &HA3 : desa = " AND   E"
                        Case &HA4 : desa = " AND   H"
                        Case &HA5 : desa = " AND   L"
                        Case &HA6 : desa = " AND   (HL)"
                        Case &HA7 : desa = " AND   A"
                        Case &HA8 : desa = " XOR   B"
                        Case &HA9 : desa = " XOR   C"
                        Case &HAA : desa = " XOR   D"
                        Case &HAB : desa = " XOR   E"
                        Case &HAC : desa = " XOR   H"
                        Case &HAD : desa = " XOR   L"
                        Case &HAE : desa = " XOR   (HL)"
                        Case &HAF : desa = " XOR   A"
                        Case Else : desa = "inconnu"
                    End Select
                ' For example, &H8E = 1000 1110 has bit 3 set, which selects ADC over ADD, and low
                ' bits 110, which select (HL), giving ADC A,(HL).
                Case &H80 To &H8F ' 10 00  0000
                    Select Case code
                        Case &H80 : desa = " ADD   A,B"
                        Case &H81 : desa = " ADD   A,C"
                        Case &H82 : desa = " ADD   A,D"
                        Case &H83 : desa = " ADD   A,E"
                        Case &H84 : desa = " ADD   A,H"
                        Case &H85 : desa = " ADD   A,L"
                        Case &H86 : desa = " ADD   A,(HL)"
                        Case &H87 : desa = " ADD   A,A"
                        Case &H88 : desa = " ADC   A,B"
                        Case &H89 : desa = " ADC   A,C"
                        Case &H8A : desa = " ADC   A,D"
                        Case &H8B : desa = " ADC   A,E"
                        Case &H8C : desa = " ADC   A,H"
                        Case &H8D : desa = " ADC   A,L"
                        Case &H8E : desa = " ADC   A,(HL)"
                        Case &H8F : desa = " ADC   A,A"
                        Case Else : desa = "inconnu"
                    End Select
                Case &H90 To &H9F ' 1001 00 00
                    Select Case code
                        Case &H90 : desa = " SUB   B"
                        Case &H91 : desa = " SUB   C"
                        Case &H92 : desa = " SUB   D"
                        Case &H93 : desa = " SUB   E"
                        Case &H94 : desa = " SUB   H"
                        Case &H95 : desa = " SUB   L"
                        Case &H96 : desa = " SUB   (HL)"
                        Case &H97 : desa = " SUB   A"
                        Case &H98 : desa = " SBC   A,B"
                        Case &H99 : desa = " SBC   A,C"
                        Case &H9A : desa = " SBC   A,D"
                        Case &H9B : desa = " SBC   A,E"
                        Case &H9C : desa = " SBC   A,H"
                        Case &H9D : desa = " SBC   A,L"
                        Case &H9E : desa = " SBC   A,(HL)"
                        Case &H9F : desa = " SBC   A,A"
                        Case Else : desa = "inconnu"
                    End Select
                ' The range &H40-&H7F holds register-to-register LD. The destination is in bits
                ' 5-3 and the source in bits 2-0, both in the order B, C, D, E, H, L, (HL), A.
                Case &H70 To &H7F
                    Select Case code
                        Case &H70 : desa = " LD    (HL),B"
                        Case &H71 : desa = " LD    (HL),C"
                        Case &H72 : desa = " LD    (HL),D"
                        Case &H73 : desa = " LD    (HL),E"
                        Case &H74 : desa = " LD    (HL),H"
                        Case &H75 : desa = " LD    (HL),L"
                        ' &H76 = 0111 0110 would decode as destination (HL) and source (HL). The
                        ' Z80 uses this slot for HALT, so it breaks the LD pattern of its
                        ' neighbours.
                        Case &H76 : desa = " HALT      "
                        Case &H77 : desa = " LD    (HL),A"
                        Case &H78 : desa = " LD    A,B"
                        Case &H79 : desa = " LD    A,C"
                        Case &H7A : desa = " LD    A,D"
                        Case &H7B : desa = " LD    A,E"
                        Case &H7C : desa = " LD    A,H"
                        Case &H7D : desa = " LD    A,L"
                        Case &H7E : desa = " LD    A,(HL)"
                        Case &H7F : desa = " LD    A,A"
                        Case Else : desa = "inconnu"
                    End Select
                Case &H60 To &H6F
                    Select Case code
                        Case &H60 : desa = " LD    H,B"
                        Case &H61 : desa = " LD    H,C"
                        Case &H62 : desa = " LD    H,D"
                        Case &H63 : desa = " LD    H,E"
                        Case &H64 : desa = " LD    H,H"
                        Case &H65 : desa = " LD    H,L"
                        Case &H66 : desa = " LD    H,(HL)"
                        Case &H67 : desa = " LD    H,A"
                        Case &H68 : desa = " LD    L,B"
                        Case &H69 : desa = " LD    L,C"
                        Case &H6A : desa = " LD    L,D"
                        Case &H6B : desa = " LD    L,E"
                        Case &H6C : desa = " LD    L,H"
                        Case &H6D : desa = " LD    L,L"
                        Case &H6E : desa = " LD    L,(HL)"
                        Case &H6F : desa = " LD    L,A"
                        Case Else : desa = "inconnu"
                    End Select
                ' For example, &H4E = 0100 1110 has destination bits 001, which give C, and source
                ' bits 110, which give (HL), so the text is LD C,(HL).
                Case &H40 To &H4F ' 01 00 0000  0100-0000
                    Select Case code
                        Case &H40 : desa = " LD    B,B"
                        Case &H41 : desa = " LD    B,C"
                        Case &H42 : desa = " LD    B,D"
                        Case &H43 : desa = " LD    B,E"
                        Case &H44 : desa = " LD    B,H"
                        Case &H45 : desa = " LD    B,L"
                        Case &H46 : desa = " LD    B,(HL)"
                        Case &H47 : desa = " LD    B,A"
                        Case &H48 : desa = " LD    C,B"
                        Case &H49 : desa = " LD    C,C"
                        Case &H4A : desa = " LD    C,D"
                        Case &H4B : desa = " LD    C,E"
                        Case &H4C : desa = " LD    C,H"
                        Case &H4D : desa = " LD    C,L"
                        Case &H4E : desa = " LD    C,(HL)"
                        Case &H4F : desa = " LD    C,A"
                        Case Else : desa = "inconnu"
                    End Select
                Case &H50 To &H5F ' 01 01 0000  0101-0000
                    Select Case code
                        Case &H50 : desa = " LD    D,B"
                        Case &H51 : desa = " LD    D,C"
                        Case &H52 : desa = " LD    D,D"
                        Case &H53 : desa = " LD    D,E"
                        Case &H54 : desa = " LD    D,H"
                        Case &H55 : desa = " LD    D,L"
                        Case &H56 : desa = " LD    D,(HL)"
                        Case &H57 : desa = " LD    D,A"
                        Case &H58 : desa = " LD    E,B"
                        Case &H59 : desa = " LD    E,C"
                        Case &H5A : desa = " LD    E,D"
                        Case &H5B : desa = " LD    E,E"
                        Case &H5C : desa = " LD    E,H"
                        Case &H5D : desa = " LD    E,L"
                        Case &H5E : desa = " LD    E,(HL)"
                        Case &H5F : desa = " LD    E,A"
                        Case Else : desa = "inconnu"
                    End Select
                ' The range &H00-&H3F holds the 16-bit loads and INC/DEC, 8-bit INC/DEC/LD n, the
                ' accumulator rotates, the flag operations and the relative jumps.
                Case &H20 To &H2F ' 00 10 0000
                    Select Case code
                        ' The JR cc,e operand byte is a two's-complement offset. The next line
                        ' turns values above 127 negative by subtracting 256, so the result lies
                        ' in -128 to 127.
                        Case &H20 : desa = " JR    NZ,"
                            deplacement = nxtpcb()
                            If deplacement > 127 Then deplacement = deplacement - 256
                            ' The target in parentheses is regPC plus the offset, using regPC as
                            ' it stands after nxtpcb() has fetched the offset. For example, byte
                            ' &HFB is 251 and becomes -5, so with regPC at &H8010 the target shown
                            ' is &H800B. No 16-bit wrap is applied, so a sum below 0 or above
                            ' &HFFFF reaches Caractere_hex4 unchanged.
                            desa = desa & Caractere_hex(deplacement) & " (" & Caractere_hex4(regPC + deplacement) & ")"
                        Case &H21 : desa = " LD    HL,"
                            desa = desa & Caractere_hex4(nxtpcw())
                        ' LD (nn),HL wraps the word address in parentheses to mark a memory
                        ' operand. The immediate load LD HL,nn at &H21 shows the word without
                        ' them.
                        Case &H22 : desa = " LD    ("
                            desa = desa & Caractere_hex4(nxtpcw()) & "),HL"
                        Case &H23 : desa = " INC   HL"
                        Case &H24 : desa = " INC   H"
                        Case &H25 : desa = " DEC   H"
                        Case &H26 : desa = " LD    H,"
                            desa = desa & Caractere_hex(nxtpcb())
                        Case &H27 : desa = " DAA     "
                        Case &H28 : desa = " JR    Z,"
                            deplacement = nxtpcb()
                            If deplacement > 127 Then deplacement = deplacement - 256
                            desa = desa & Caractere_hex(deplacement) & " (" & Caractere_hex4(regPC + deplacement) & ")"
                        Case &H29 : desa = " ADD   HL,HL"
                        ' LD HL,(nn) loads from the word address nn, shown in parentheses. It is
                        ' the load counterpart of &H22.
                        Case &H2A : desa = " LD    HL,("
                            desa = desa & Caractere_hex4(nxtpcw()) & ")"
                        Case &H2B : desa = " DEC   HL"
                        Case &H2C : desa = " INC   L"
                        Case &H2D : desa = " DEC   L"
                        Case &H2E : desa = " LD    L,"
                            desa = desa & Caractere_hex(nxtpcb())
                        Case &H2F : desa = " CPL     "                                        '00 10 1 111
                    End Select
                Case &H30 To &H3F ' 00 11 000
                    Select Case code
                        Case &H30 : desa = " JR    NC,"
                            deplacement = nxtpcb()
                            If deplacement > 127 Then deplacement = deplacement - 256
                            desa = desa & Caractere_hex(deplacement) & " (" & Caractere_hex4(regPC + deplacement) & ")"
                        Case &H31 : desa = " LD    SP,"
                            desa = desa & Caractere_hex4(nxtpcw())
                        ' LD (nn),A stores A at a full 16-bit address, so it reads a word with
                        ' nxtpcw() rather than a byte.
                        Case &H32 : desa = " LD    ("
                            desa = desa & Caractere_hex4(nxtpcw()) & "),A"
                        Case &H33 : desa = " INC   SP"
                        Case &H34 : desa = " INC   (HL)"
                        Case &H35 : desa = " DEC   (HL)"
                        Case &H36 : desa = " LD    (HL),"
                            desa = desa & Caractere_hex(nxtpcb())
                        Case &H37 : desa = " SCF     "
                        ' JR C uses the same offset conversion and target calculation as the other
                        ' JR arms.
                        Case &H38 : desa = " JR    C,"
                            deplacement = nxtpcb()
                            If deplacement > 127 Then deplacement = deplacement - 256
                            desa = desa & Caractere_hex(deplacement) & " (" & Caractere_hex4(regPC + deplacement) & ")"
                        Case &H39 : desa = " ADD   HL,SP"
                        Case &H3A : desa = " LD    A,("
                            desa = desa & Caractere_hex4(nxtpcw()) & ")"
                        Case &H3B : desa = " DEC   SP"
                        Case &H3C : desa = " INC   A"
                        Case &H3D : desa = " DEC   A"
                        Case &H3E : desa = " LD    A,"
                            desa = desa & Caractere_hex(nxtpcb())
                        Case &H3F : desa = " CCF     "
                    End Select
                Case &H10 To &H1F '00 01
                    Select Case code
                        ' DJNZ prints its operand byte exactly as read. It skips the sign
                        ' conversion and the target address that the JR arms add.
                        Case &H10 : desa = " DJNZ  "
                            desa = desa & Caractere_hex(nxtpcb())
                        Case &H11 : desa = " LD    DE,"
                            desa = desa & Caractere_hex4(nxtpcw())
                        Case &H12 : desa = " LD    (DE),A"
                        Case &H13 : desa = " INC   DE"
                        Case &H14 : desa = " INC   D"
                        Case &H15 : desa = " DEC   D"
                        Case &H16 : desa = " LD    D,"
                            desa = desa & Caractere_hex(nxtpcb())
                        Case &H17 : desa = " RLA     "
                        ' The unconditional JR uses the same offset handling as the conditional
                        ' forms. For example, byte &H80 is 128, which becomes -128.
                        Case &H18 : desa = " JR    "
                            deplacement = nxtpcb()
                            If deplacement > 127 Then deplacement = deplacement - 256
                            desa = desa & Caractere_hex(deplacement) & " (" & Caractere_hex4(regPC + deplacement) & ")"
                        Case &H19 : desa = " ADD   HL,DE"
                        Case &H1A : desa = " LD    A,(DE)"
                        Case &H1B : desa = " DEC   DE"
                        Case &H1C : desa = " INC   E"
                        Case &H1D : desa = " DEC   E"
                        Case &H1E : desa = " LD    E,"
                            desa = desa & Caractere_hex(nxtpcb())
                        Case &H1F : desa = " RRA   "
                    End Select
                ' The lowest row holds NOP, the BC loads and arithmetic, INC/DEC of B and C, the
                ' exchange with the alternate AF, and the circular accumulator rotates.
                Case &H0 To &HF
                    Select Case code
                        Case &H0 : desa = " NOP"
                        Case &H1 : desa = " LD    BC,"
                            desa = desa & Caractere_hex4(nxtpcw())
                        Case &H2 : desa = " LD    (BC),A"
                        Case &H3 : desa = " INC   BC"
                        Case &H4 : desa = " INC    B"
                        Case &H5 : desa = " DEC    B"
                        Case &H6 : desa = " LD    B,"
                            desa = desa & Caractere_hex(nxtpcb())
                        Case &H7 : desa = " RLCA  "
                        ' EX AF,AF' exchanges AF with its shadow copy and takes no operand bytes.
                        Case &H8 : desa = " EX    AF,AF',"
                        Case &H9 : desa = " ADD   HL,BC"
                        Case &HA : desa = " LD    A,(BC)"
                        Case &HB : desa = " DEC   BC"
                        Case &HC : desa = " INC   C"
                        Case &HD : desa = " DEC   C"
                        Case &HE : desa = " LD    C,"
                            desa = desa & Caractere_hex(nxtpcb())
                        Case &HF : desa = " RRCA  "
                    End Select
            End Select
            ' Only the matching arm assigns desa, and it has already made all its operand reads.
            ' By this point every byte that the returned text shows has been fetched.
            Return desa
        End Function

    End Class
