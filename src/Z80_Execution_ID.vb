Partial Public Class Z80

    'Pour les operations avec ID
    Private Function qdec8(ByVal a As Integer) As Integer '8bit
        ' Subtracting 1 and masking wraps at the bottom of the byte range. For example, 0 gives
        ' -1, and -1 And &HFF gives 255.
        Return (a - 1) And &HFF
    End Function

    ''' <summary>
    ''' Decodes the byte that follows the ID prefix and returns its cycle count through CC. CC stays
    ''' 0 unless a case assigns it. Where the byte has no ID form, regPC is stepped back and the
    ''' prefix's refresh count is undone, so that byte is dispatched again as an ordinary opcode.
    ''' </summary>
    Private Function execute_id() As Integer
        ' Counted once for the prefix. Every non-ID case subtracts it again, so only a handled ID
        ' instruction keeps the extra count.
        intRTemp += 1
        Dim CC As Integer
        Dim x As Integer
        Dim arg8 As Integer
        'ID
        Dim oc As Integer = nxtpcb()

        Select Case oc
            Case &H0, &H1, &H2, &H3, &H4, &H5, &H6, &H7, &H8
                ' dec16 steps regPC back over the byte nxtpcb just consumed, so the next dispatch
                ' reads it as an unprefixed opcode. It costs only the 4 cycles of the prefix.
                regPC = dec16(regPC)
                intRTemp -= 1
                CC = 4
            Case &H9 ' ADD ID,BC
                regID = add16(regID, getBC)
                ' 4*3+3 is 15 cycles. The same form is used for every 16-bit add into regID.
                CC = 4*3+3
            Case &HA, &HB, &HC, &HD, &HE, &HF, &H10, &H11, &H12, &H13, &H14, &H15, &H16, &H17, &H18
                regPC = dec16(regPC)
                intRTemp -= 1
                CC = 4
            Case &H19 ' ADD ID,DE
                regID = add16(regID, regDE)
                CC = 4*3+3
            Case &H1A, &H1B, &H1C, &H1D, &H1E, &H1F
                regPC = dec16(regPC)
                intRTemp -= 1
                CC = 4
            Case &H20
                regPC = dec16(regPC)
                intRTemp -= 1
                CC = 4
            Case &H21 ' LD ID,nnnn
                ' nxtpcw consumes two bytes, so regPC ends up after the operand.
                regID = nxtpcw
                CC = 4*3+2
            Case &H22 ' LD (nnnn),ID
                ' The address is fetched first and the 16-bit register is stored as a word there,
                ' for 20 cycles.
                pokew(nxtpcw, regID)
                CC = 4*5
            Case &H23 ' INC ID
                regID = inc16(regID)
                CC = 4*2+2
            Case &H24 ' INC IDH
                ' Only the high byte changes. setIDH keeps the low byte of regID.
                setIDH(inc8(getIDH))
                CC = 4*2+1
            Case &H25 ' DEC IDH
                setIDH(dec8(getIDH))
                CC = 4*2+1
            Case &H26 ' LD IDH,nn
                setIDH(nxtpcb)
                CC = 4*2+3
            Case &H27, &H28
                regPC = dec16(regPC)
                intRTemp -= 1
                CC = 4
            Case &H29 ' ADD ID,ID
                x = regID
                ' x holds one copy of regID, passed as both operands, so the result is twice the
                ' old value as computed by add16.
                regID = add16(x, x)
                CC = 4*3+3
            Case &H2A ' LD ID,(nnnn)
                regID = peekw(nxtpcw)
                CC = 4*5
            Case &H2B ' DEC ID
                regID = dec16(regID)
                CC = 4*2+2
            Case &H2C ' INC IDL
                setIDL(inc8(getIDL))
                CC = 4*2+1
            Case &H2D ' DEC IDL
                setIDL(dec8(getIDL))
                CC = 4*2+1
            Case &H2E ' LD IDL,nn
                setIDL(nxtpcb)
                CC = 4*2+3
            Case &H2F, &H30, &H31, &H32, &H33
                regPC = dec16(regPC)
                intRTemp -= 1
                CC = 4
            Case &H34 ' INC (ID+d)
                ' id_d is called once and the address is kept in x, so the read and the write-back
                ' hit the same byte. That takes 4*5+3 = 23 cycles.
                x = id_d()
                pokeb(x, inc8(peekb(x)))
                CC = 4*5+3
            Case &H35 ' DEC (ID+d)
                x = id_d()
                pokeb(x, dec8(peekb(x)))
                CC = 4*5+3
            Case &H36 ' LD (ID+d),nn
                ' The address is computed before nxtpcb supplies the immediate byte that is stored
                ' there.
                x = id_d()
                pokeb(x, nxtpcb)
                CC = 4*4+3
            Case &H37, &H38
                regPC = dec16(regPC)
                intRTemp -= 1
                CC = 4
            Case &H39 ' ADD ID,SP
                regID = add16(regID, regSP)
                CC = 4*3+3
            Case &H3A, &H3B, &H3C, &H3D, &H3E, &H3F
                regPC = dec16(regPC)
                intRTemp -= 1
                CC = 4
                'Instructions with error
            Case &H40, &H41, &H42, &H43
                regPC = dec16(regPC)
                intRTemp -= 1
                CC = 4
            Case &H44 ' LD B,IDH
                regB = getIDH
                CC = 4*2+1
            Case &H45 ' LD B,IDL
                regB = getIDL
                CC = 4*2+1
            Case &H46 ' LD B,(ID+d)
                ' peekb masks its result to 0..255, so regB receives a single byte.
                regB = peekb(id_d)
                CC = 4*4+3
            Case &H47, &H48, &H49, &H4A, &H4B
                regPC = dec16(regPC)
                intRTemp -= 1
                CC = 4
            Case &H4C ' LD C,IDH
                regC = getIDH
                CC = 4*2+1
            Case &H4D ' LD C,IDL
                regC = getIDL
                CC = 4*2+1
            Case &H4E ' LD C,(ID+d)
                regC = peekb(id_d)
                CC = 4*4+3
            Case &H4F, &H50, &H51, &H52, &H53
                regPC = dec16(regPC)
                intRTemp -= 1
                CC = 4
            Case &H54 ' LD D,IDH
                setD(getIDH)
                CC = 4*2+1
            Case &H55 ' LD D,IDL
                setD(getIDL)
                CC = 4*2+1
            Case &H56 ' LD D,(ID+d)
                setD(peekb(id_d))
                CC = 4*4+3
            Case &H57, &H58, &H59, &H5A, &H5B
                regPC = dec16(regPC)
                intRTemp -= 1
                CC = 4
            Case &H5C ' LD E,IDH
                setE(getIDH)
                CC = 4*2+1
            Case &H5D ' LD E,IDL
                setE(getIDL)
                CC = 4*2+1
            Case &H5E ' LD E,(ID+d)
                setE(peekb(id_d))
                CC = 4*4+3
            Case &H5F
                regPC = dec16(regPC)
                intRTemp -= 1
                CC = 4
            Case &H60 ' LD IDH,B
                setIDH(regB)
                CC = 4*2+1
            Case &H61 ' LD IDH,C
                setIDH(regC)
                CC = 4*2+1
            Case &H62 ' LD IDH,D
                setIDH(getD)
                CC = 4*2+1
            Case &H63 ' LD IDH,E
                setIDH(getE)
                CC = 4*2+1
            Case &H64 ' LD IDH,IDH
                ' Source and target are the same half of regID, so nothing is written. Only the
                ' cycles are charged.
                CC = 4*2+1
            Case &H65 ' LD IDH,IDL
                setIDH(getIDL)
                CC = 4*2+1
            Case &H66 ' LD H,(ID+d)
                ' This form loads the plain H half of regHL from memory, not IDH, unlike its
                ' neighbours.
                setH(peekb(id_d))
                CC = 4*4+3

            Case &H67 ' LD IDH,A
                setIDH(regA)
                CC = 4*2+1
            Case &H68 ' LD IDL,B
                setIDL(regB)
                CC = 4*2+1
            Case &H69 ' LD IDL,C
                setIDL(regC)
                CC = 4*2+1
            Case &H6A ' LD IDL,D
                setIDL(getD)
                CC = 4*2+1
            Case &H6B ' LD IDL,E
                setIDL(getE)
                CC = 4*2+1
            Case &H6C ' LD IDL,IDH
                setIDL(getIDH)
                CC = 4*2+1
            Case &H6D ' LD IDL,IDL
                ' Same as the IDH to IDH case: no write, only the 9 cycles.
                CC = 4*2+1
            Case &H6E ' LD L,(ID+d)
                setL(peekb(id_d))
                CC = 4*4+3
            Case &H6F ' LD IDL,A
                setIDL(regA)
                CC = 4*2+1
            Case &H70 ' LD (ID+d),B
                pokeb(id_d, regB)
                CC = 4*4+3
            Case &H71 ' LD (ID+d),C
                pokeb(id_d, regC)
                CC = 4*4+3
            Case &H72 ' LD (ID+d),D
                pokeb(id_d, getD)
                CC = 4*4+3
            Case &H73 ' LD (ID+d),E
                pokeb(id_d, getE)
                CC = 4*4+3
            Case &H74 ' LD (ID+d),H
                pokeb(id_d, getH)
                CC = 4*4+3
            Case &H75 ' LD (ID+d),L
                pokeb(id_d, getL)
                CC = 4*4+3
            Case &H76
                ' Shows a modal message with oc and regPC in decimal. CC is left at 0, so this
                ' opcode returns 0 cycles.
                MsgBox("Unknown ID instruction " & oc & " at " & regPC)
            Case &H77 ' LD (ID+d),A
                pokeb(id_d, regA)
                CC = 4*4+3
            Case &H78, &H79, &H7A, &H7B
                regPC = dec16(regPC)
                intRTemp -= 1
                CC = 4
            Case &H7C ' LD A,IDH
                regA = getIDH
                CC = 4*2+1
            Case &H7D ' LD A,IDL
                regA = getIDL
                CC = 4*2+1
            Case &H7E ' LD A,(ID+d)
                regA = peekb(id_d)
                CC = 4*4+3
            Case &H7F
                regPC = dec16(regPC)
                intRTemp -= 1
                CC = 4

                ' ADD IDH
            Case &H80, &H81, &H82, &H83
                regPC = dec16(regPC)
                intRTemp -= 1
                CC = 4
            Case &H84 ' ADD A,IDH
                ' The ALU helpers such as add_a take the operand value and update regA and the
                ' flags themselves. This case only supplies the byte and the cycle count.
                add_a(getIDH)
                CC = 4*2+1
            Case &H85 ' ADD A,IDL
                add_a(getIDL)
                CC = 4*2+1
            Case &H86 ' ADD A,(ID+d)
                add_a(peekb(id_d))
                CC = 4*4+3

                ' ADC IDH
            Case &H87, &H88, &H89, &H8A, &H8B
                regPC = dec16(regPC)
                intRTemp -= 1
                CC = 4
            Case &H8C ' ADC A,IDH
                adc_a(getIDH)
                CC = 4*2+1
            Case &H8D ' ADC A,IDL
                adc_a(getIDL)
                CC = 4*2+1
            Case &H8E ' ADC A,(ID+d)
                adc_a(peekb(id_d))
                CC = 4*4+3

                ' SUB IDH
            Case &H8F, &H90, &H91, &H92, &H93
                regPC = dec16(regPC)
                intRTemp -= 1
                CC = 4
            Case &H94 ' SUB A,IDH
                sub_a(getIDH)
                CC = 4*2+1
            Case &H95 ' SUB A,IDL
                sub_a(getIDL)
                CC = 4*2+1
            Case &H96 ' SUB A,(ID+d)
                sub_a(peekb(id_d))
                CC = 4*4+3

                ' SBC IDH
            Case &H97, &H98, &H99, &H9A, &H9B
                regPC = dec16(regPC)
                intRTemp -= 1
                CC = 4
            Case &H9C ' SBC A,IDH
                sbc_a(getIDH)
                CC = 4*2+1
            Case &H9D ' SBC A,IDL
                sbc_a(getIDL)
                CC = 4*2+1
            Case &H9E ' SBC A,(ID+d)
                sbc_a(peekb(id_d))
                CC = 4*4+3
            Case &H9F
                regPC = dec16(regPC)
                intRTemp -= 1
                CC = 4

                ' AND IDH
            Case &HA0, &HA1, &HA2, &HA3
                regPC = dec16(regPC)
                intRTemp -= 1
                CC = 4
            Case &HA4 ' AND A,IDH
                and_a(getIDH)
                CC = 4*2+1
            Case &HA5 ' AND A,IDL
                and_a(getIDL)
                CC = 4*2+1
            Case &HA6 ' AND A,(ID+d)
                and_a(peekb(id_d))
                CC = 4*4+3

                ' XOR IDH
            Case &HA7, &HA8, &HA9, &HAA, &HAB
                regPC = dec16(regPC)
                intRTemp -= 1
                CC = 4
            Case &HAC ' XOR A,IDH
                xor_a(getIDH)
                CC = 4*2+1
            Case &HAD ' XOR A,IDL
                xor_a(getIDL)
                CC = 4*2+1
            Case &HAE ' XOR A,(ID+d)
                xor_a(peekb(id_d))
                CC = 4*4+3

                ' OR IDH
            Case &HAF, &HB0, &HB1, &HB2, &HB3
                regPC = dec16(regPC)
                intRTemp -= 1
                CC = 4
            Case &HB4 ' OR A,IDH
                or_a(getIDH)
                CC = 4*2+1
            Case &HB5 ' OR A,IDL
                or_a(getIDL)
                CC = 4*2+1
            Case &HB6 ' OR A,(ID+d)
                or_a(peekb(id_d))
                CC = 4*4+3

                ' CP IDH
            Case &HB7, &HB8, &HB9, &HBA, &HBB
                regPC = dec16(regPC)
                intRTemp -= 1
                CC = 4
            Case &HBC ' CP A,IDH
                cp_a(getIDH)
                CC = 4*2+1
            Case &HBD ' CP A,IDL
                cp_a(getIDL)
                CC = 4*2+1
            Case &HBE ' CP A,(ID+d)
                cp_a(peekb(id_d))
                CC = 4*4+3
            Case &HBF
                regPC = dec16(regPC)
                intRTemp -= 1
                CC = 4
            Case &HC0, &HC1, &HC2, &HC3, &HC4, &HC5, &HC6, &HC7, &HC8, &HC9, &HCA
                regPC = dec16(regPC)
                intRTemp -= 1
                CC = 4
            Case &HCB ' BIT n,(ID+d)
                x = id_d()
                arg8 = nxtpcb()
                ' execute_id_cb receives the already computed address x and the sub-opcode in
                ' arg8. Both are fetched here in that order before it runs.
                execute_id_cb(arg8, x)
                ' The top two bits of arg8 select the group. For example, &H46 And &HC0 = &H40 is
                ' a bit test with no write-back and costs 20 cycles. &H86 And &HC0 = &H80 falls to
                ' the Else branch and costs 23.
                If (arg8 And &HC0) = &H40 Then
                    CC = 4*5
                Else
                    CC = 4*5+3
                End If
            Case &HCC, &HCD, &HCE, &HCF, &HD0, &HD1, &HD2, &HD3, &HD4, &HD5, &HD6, &HD7, &HD8, &HD9, &HDA, &HDB, &HDC, &HDD, &HDE, &HDF, &HE0
                regPC = dec16(regPC)
                intRTemp -= 1
                CC = 4
            Case &HE1 ' POP ID
                regID = popw()
                CC = 4*3+2
            Case &HE2
                regPC = dec16(regPC)
                intRTemp -= 1
                CC = 4
            Case &HE3 ' EX (SP),ID
                x = regID
                ' The old regID is saved in x before regID is overwritten by the word at regSP.
                ' The saved value is then written to that same address, completing the swap.
                regID = peekw(regSP)
                pokew(regSP, x)
                CC = 4*5+3
            Case &HE4
                regPC = dec16(regPC)
                intRTemp -= 1
                CC = 4
            Case &HE5 ' PUSH ID
                pushw(regID)
                CC = 4*3+3
            Case &HE6, &HE7, &HE8
                regPC = dec16(regPC)
                intRTemp -= 1
                CC = 4
            Case &HE9 ' JP (ID)
                ' regPC takes the register value itself. No memory read happens, so the cost is 8
                ' cycles.
                regPC = regID
                CC = 4*2
            Case &HEA, &HEB, &HEC, &HED, &HEE, &HEF, &HF0, &HF1, &HF2, &HF3, &HF4, &HF5, &HF6, &HF7, &HF8, &HFA, &HFB, &HFC, &HFD, &HFE, &HFF
                regPC = dec16(regPC)
                intRTemp -= 1
                CC = 4
            Case &HF9 ' LD SP,ID
                regSP = regID
                CC = 4*2+2
            Case Else
                ' Every value 0..255 is covered by the cases above, since nxtpcb returns a masked
                ' byte. This branch also leaves CC at 0.
                MsgBox("Unknown ID instruction " & oc & " at " & regPC)
        End Select

        ' CC is 0 only after the message-box branches. Every other path sets it.
        Return CC
    End Function


    Private Sub setIDH(ByVal byteval As Integer) 'set bits 15-8 of pair
        ' Multiplying by 256& and masking with &HFF00 keeps only the low 8 bits of byteval. For
        ' example, &H1AB becomes &HAB00, and the low byte of regID is kept.
        regID = (byteval * 256& And &HFF00&) Or (regID And &HFF&)
    End Sub

    Private Sub setIDL(ByVal byteval As Integer) 'set bits 7-0 of pair
        ' The mask drops any bits of byteval above 7, and the high byte of regID is kept.
        regID = (regID And &HFF00&) Or (byteval And &HFF&)
    End Sub

    Private Function getIDH() As Integer 'bits 15-8 of pair
        ' The result is masked to 0..255 after the TabMemAddrDiv256 lookup.
        Return TabMemAddrDiv256(regID) And &HFF&
    End Function

    Private Function getIDL() As Integer 'bits 7-0 of pair
        Return regID And &HFF&
    End Function

    Private Function inc16(ByVal a As Integer) As Integer '16bit
        ' Adding 1 and masking wraps the top of the range: &HFFFF gives &H10000, which masks to 0.
        Return (a + 1) And &HFFFF&
    End Function

    Public Function nxtpcw() As Integer
        'Read the word pointed at by the program counter
        Dim result As Integer = peekb(regPC) + peekb((regPC + 1)) * 256&
        ' regPC moves past both bytes only after they are read, so the two reads see the original
        ' address.
        regPC += 2
        Return result
    End Function

    Public Function nxtpcb() As Integer
        Dim result As Integer = peekb(regPC)
        ' regPC advances by one after the read, so successive calls walk the instruction stream.
        regPC += 1
        Return result
    End Function

    Public Function peekb(ByVal addr As Integer) As Integer
        ' isHector selects which machine's memory map answers the read. Either way, the result is
        ' masked to one byte.
        If isHector = True Then
            Return Hector.MemR(addr) And &HFF&
        Else
            Return Disc2.MemR(addr) And &HFF&
        End If
    End Function

    Public Sub setD(ByVal l As Integer)
        ' l is expected in 0..255. It is placed in bits 15..8, and the low byte of regDE is kept.
        regDE = (l * 256&) Or (regDE And &HFF&)
    End Sub

    Public Sub setE(ByVal l As Integer)
        ' The high byte of regDE is kept and l is ORed into the low byte, so l is expected in
        ' 0..255.
        regDE = (regDE And &HFF00&) Or l
    End Sub

    Public Sub setF(ByVal b As Byte)
        ' CInt of a Boolean gives -1 for True and 0 for False. Each flag field therefore holds -1
        ' or 0, the same encoding the shift routines use.
        fS = CInt((b And F_S) <> 0)
        fZ = CInt((b And F_Z) <> 0)
        f5 = CInt((b And F_5) <> 0)
        fH = CInt((b And F_H) <> 0)
        f3 = CInt((b And F_3) <> 0)
        fPV = CInt((b And F_PV) <> 0)
        fN = CInt((b And F_N) <> 0)
        fC = CInt((b And F_C) <> 0)
    End Sub

    Public Sub setH(ByVal l As Integer)
        regHL = (l * 256&) Or (regHL And &HFF&)
    End Sub

    Public Sub setL(ByVal l As Integer)
        regHL = (regHL And &HFF00&) Or l
    End Sub

    Public Function sra(ByVal ans As Integer) As Integer
        'Arithmetic right shift
        Dim retenue As Integer = CInt((ans And &H1L) <> 0L) '8bit
        ' The input's F_S bit is ORed back into the TabMemAddrDiv2 result, so the sign bit of the
        ' input is kept in the output.
        ans = TabMemAddrDiv2(ans) Or (ans And F_S)
        fS = CInt((ans And F_S) <> 0) '8bit
        f3 = CInt((ans And F_3) <> 0) '8bit
        f5 = CInt((ans And F_5) <> 0) '8bit
        fZ = CInt(ans = 0) '8bit
        fPV = Parity(ans)
        fH = 0
        fN = 0
        ' Carry comes from the bit saved before the shift, not from the shifted value.
        fC = retenue '1bit
        Return ans
    End Function

    Public Function srl(ByVal ans As Integer) As Integer
        'Logical right shift
        Dim retenue As Integer = CInt((ans And &H1L) <> 0L) '8bit
        ' Unlike sra, nothing is ORed back after the lookup, so the top bit of the input is not
        ' carried into the result.
        ans = TabMemAddrDiv2(ans)
        fS = CInt((ans And F_S) <> 0) '8bit
        f3 = CInt((ans And F_3) <> 0) '8bit
        f5 = CInt((ans And F_5) <> 0) '8bit
        fZ = CInt(ans = 0) '8bit
        fPV = Parity(ans)
        fH = 0
        fN = 0
        fC = retenue '1bit
        Return ans
    End Function

    Public Function sls(ByVal ans As Integer) As Integer
        'Logical left shift
        Dim retenue As Integer = CInt((ans And F_S) <> 0L) '8bit
        ' Bit 0 is forced to 1 after the doubling. For example, &H81 gives &H102 Or 1 = &H103,
        ' masked to &H03, with carry set from the saved bit.
        ans = (ans * 2 Or 1) And &HFF&
        fS = CInt((ans And F_S) <> 0) '8bit
        f3 = CInt((ans And F_3) <> 0) '8bit
        f5 = CInt((ans And F_5) <> 0) '8bit
        fZ = CInt(ans = 0) '8bit
        fPV = Parity(ans)
        fH = 0
        fN = 0
        fC = retenue '1bit
        Return ans
    End Function

    Public Sub sub_a(ByVal b As Integer)
        Dim ao As Integer = regA '8bit
        ' ns can be negative. In two's complement, a borrow from an 8-bit subtraction leaves bit
        ' &H100 set, which becomes the carry below.
        Dim ns As Integer = ao - b '16bit
        Dim ans As Integer = ns And &HFF& '8bit
        fS = CInt((ans And F_S) <> 0) '8bit
        f3 = CInt((ans And F_3) <> 0) '8bit
        f5 = CInt((ans And F_5) <> 0) '8bit
        fZ = CInt(ans = 0) '8bit
        ' Example: &H10 - &H20 gives ns = -16. Its &H100 bit is set, so carry is set, and ans is
        ' &HF0.
        fC = CInt((ns And &H100&) <> 0L) '1bit
        ' Overflow is set when the operands differ in the F_S bit and the result differs from the
        ' original A in that bit too.
        fPV = CInt(((ao Xor b) And (ao Xor ans) And F_S) <> 0L) '8bit
        ' Only the low nibbles are subtracted, so the F_H bit of that difference reflects a borrow
        ' inside the low nibble.
        fH = CInt((((ao And &HF&) - (b And &HF)) And F_H) <> 0L) '8bit
        ' Subtract is always set here. xor_a and the shifts clear it instead.
        fN = -1
        ' regA is written last, because the flag lines above still need the original value in ao.
        regA = ans
    End Sub

    Public Sub xor_a(ByVal b As Integer)
        ' The mask keeps regA within one byte before the flags are derived from it.
        regA = (regA Xor b) And &HFF&
        fS = CInt((regA And F_S) <> 0)
        f3 = CInt((regA And F_3) <> 0) '1bit
        f5 = CInt((regA And F_5) <> 0) '1bit
        ' The exclusive or always clears half-carry, subtract and carry. Parity and zero come from
        ' the new regA.
        fH = 0
        fPV = Parity(regA)
        fZ = CInt(regA = 0)
        fN = 0
        fC = 0
    End Sub

    Public Sub Z80Reset(ByRef local_tstates As Long, ByRef TstatesPerInterrupt As Long)
        regPC = 0
        regSP = 0
        regA = 0
        setF(0)
        setBC(0)
        regDE = 0
        regHL = 0
        ' The register exchanges run after the main set is cleared.
        exx()
        ex_af_af()
        regIX = 0
        regIY = 0
        ' intR and intRTemp both start at &H80 and are set together.
        intR = &H80
        intRTemp = &H80
        intI = 0
        intIFF1 = 0
        intIFF2 = 0
        intIM = 0
        Halt = False
        ' ByRef writes back to the caller's variable, so the caller starts with a full interrupt
        ' period of t-states.
        local_tstates = TstatesPerInterrupt
    End Sub
End Class
