Partial Public Class Z80

    ' Vrai juste après EI : l'interruption n'est acceptée qu'après l'instruction suivante
    Private EI_Retard As Boolean

#Region " Exécution "

    ''' <summary>
    ''' Exécute une instruction (ou un cycle de HALT) et rend le nombre de T-états.
    ''' </summary>
    Public Function Execute_Instruction() As Integer
        ' The value returned is the T-state count for this step; callers use it to advance time,
        ' whether the step ran an opcode or idled in HALT.
        Dim t As Integer
        ' The flag is cleared before the opcode runs, so it stays true for exactly one instruction
        ' after EI. EI sets it again at the end of its own step, and Interruption is refused until
        ' the next call clears it.
        EI_Retard = False
        ' En HALT le processeur exécute des NOP sans avancer le PC
        If Halt Then intRTemp += 1 : Return 4
        ' intRTemp counts opcode fetches, both here and for the HALT idle step. execute_ed adds a
        ' second step for the ED prefix, and LD A,R takes its low 7 bits from this counter.
        intRTemp += 1
        t = execute_op(nxtpcb())
        ' Paths such as DJNZ not taken (regPC += 1) or a block repeat (regPC -= 2) can leave regPC
        ' outside 0..&HFFFF. With PC = 0, the repeat gives -2, and And &HFFFF turns it into
        ' &HFFFE.
        regPC = regPC And &HFFFF
        Return t
    End Function

    ''' <summary>
    ''' Demande d'interruption masquable : rend 0 si refusée (DI ou juste après EI).
    ''' IM 0 et IM 1 : RST &amp;H38 (bus de données à &amp;HFF). IM 2 : vecteur lu en I*256+&amp;HFF.
    ''' </summary>
    Public Function Interruption() As Integer
        ' A return of 0 T-states tells the caller the request was refused, either because
        ' interrupts are disabled or because the previous instruction was EI.
        If intIFF1 = 0 Or EI_Retard Then Return 0
        ' Clearing Halt lets Execute_Instruction fetch again, from the handler address set below.
        Halt = False
        intIFF1 = 0 : intIFF2 = 0
        intRTemp += 1
        ' The pushed PC already points past the HALT or the last instruction run, so a RET from
        ' the handler resumes the program.
        pushw(regPC)
        If intIM = 2 Then
            ' In IM 2 the handler address is the word at I*256+&HFF. With I = &H3A, the low byte
            ' comes from &H3AFF and the high byte from &H3B00, because peekw wraps between the two
            ' bytes. IM 0 and IM 1 both fall through to RST &H38.
            regPC = peekw((intI * 256) Or &HFF)
            Return 19
        End If
        regPC = &H38
        Return 13
    End Function

    ''' <summary>
    ''' Interruption non masquable : saut en &amp;H66, IFF1 sauvé dans IFF2 puis mis à 0.
    ''' </summary>
    Public Function Interruption_NMI() As Integer
        Halt = False
        ' IFF1 is kept in IFF2 so that RETN (ED x5) can restore it at the end of the NMI handler.
        intIFF2 = intIFF1 : intIFF1 = 0
        intRTemp += 1
        pushw(regPC)
        regPC = &H66
        Return 11
    End Function

    ' Instructions sans préfixe (et aiguillage vers CB, DD, ED, FD)
    Private Function execute_op(ByVal op As Integer) As Integer
        ' x holds a fetched operand or a sub-handler's T-state count across the statements of a
        ' case.
        Dim x As Integer
        ' Blocs réguliers : LD r,r' (01 ddd sss) et opérations A,r (10 ooo sss)
        If op >= &H40 And op < &H80 And op <> &H76 Then
            ecrire_r((op >> 3) And 7, lire_r(op And 7))
            ' The cost is 7 T when either operand is (HL), that is, source bits 2..0 = 6 or
            ' destination bits 5..3 = 6. &H70 is LD (HL),B: its destination is 6, so it costs 7 T.
            If (op And 7) = 6 Or (op And &H38) = &H30 Then Return 7 Else Return 4
        End If
        If op >= &H80 And op < &HC0 Then
            ' Bits 5..3 choose the operation and bits 2..0 the register. &H9E gives (&H9E >> 3)
            ' And 7 = 3, which is SBC, with source 6, which is (HL), for 7 T.
            alu((op >> 3) And 7, lire_r(op And 7))
            If (op And 7) = 6 Then Return 7 Else Return 4
        End If
        ' Conditionnels, ALU immédiat et RST : 11 ccc xxx
        If op >= &HC0 Then
            ' Only low bits 0, 2, 4, 6 and 7 are handled here. Codes with low bits 1, 3 or 5 (POP,
            ' JP, OUT, EXX, prefixes...) fall through to the Select on the full opcode.
            Select Case op And 7
                Case 0 ' RET cc
                    If condition((op >> 3) And 7) Then regPC = popw() : Return 11
                    Return 5
                Case 2 ' JP cc,nn
                    ' The address is fetched even when the jump is not taken, so PC always moves
                    ' past the operand.
                    x = nxtpcw()
                    If condition((op >> 3) And 7) Then regPC = x
                    Return 10
                Case 4 ' CALL cc,nn
                    x = nxtpcw()
                    ' The pushed PC is already past the two operand bytes, so it is the return
                    ' address.
                    If condition((op >> 3) And 7) Then pushw(regPC And &HFFFF) : regPC = x : Return 17
                    Return 10
                Case 6 : alu((op >> 3) And 7, nxtpcb()) : Return 7
                ' The restart target is the ccc field times 8: &HFF gives &H38 and &HC7 gives 0.
                Case 7 : pushw(regPC And &HFFFF) : regPC = op And &H38 : Return 11
            End Select
        End If
        Select Case op
            Case &H0 : Return 4
            Case &H1 : setBC(nxtpcw()) : Return 10
            Case &H2 : pokeb(getBC(), regA) : Return 7
            Case &H3 : setBC(inc16(getBC())) : Return 6
            Case &H4 : regB = inc8(regB) : Return 4
            Case &H5 : regB = dec8(regB) : Return 4
            Case &H6 : regB = nxtpcb() : Return 7
            Case &H7 : rot_a(0) : Return 4
            Case &H8 : ex_af_af() : Return 4
            Case &H9 : regHL = add16(regHL, getBC()) : Return 11
            Case &HA : regA = peekb(getBC()) : Return 7
            Case &HB : setBC(dec16(getBC())) : Return 6
            Case &HC : regC = inc8(regC) : Return 4
            Case &HD : regC = dec8(regC) : Return 4
            Case &HE : regC = nxtpcb() : Return 7
            Case &HF : rot_a(1) : Return 4
            Case &H10 ' DJNZ e
                ' When B becomes nonzero the jump is taken for 13 T. Otherwise the displacement
                ' byte is skipped with regPC += 1 for 8 T.
                regB = qdec8(regB)
                If regB <> 0 Then saut_relatif() : Return 13
                regPC += 1 : Return 8
            Case &H11 : regDE = nxtpcw() : Return 10
            Case &H12 : pokeb(regDE, regA) : Return 7
            Case &H13 : regDE = inc16(regDE) : Return 6
            Case &H14 : setD(inc8(getD())) : Return 4
            Case &H15 : setD(dec8(getD())) : Return 4
            Case &H16 : setD(nxtpcb()) : Return 7
            Case &H17 : rot_a(2) : Return 4
            Case &H18 : saut_relatif() : Return 12
            Case &H19 : regHL = add16(regHL, regDE) : Return 11
            Case &H1A : regA = peekb(regDE) : Return 7
            Case &H1B : regDE = dec16(regDE) : Return 6
            Case &H1C : setE(inc8(getE())) : Return 4
            Case &H1D : setE(dec8(getE())) : Return 4
            Case &H1E : setE(nxtpcb()) : Return 7
            Case &H1F : rot_a(3) : Return 4
            Case &H20, &H28, &H30, &H38 ' JR cc,e (NZ, Z, NC, C)
                ' Only bits 4..3 select the condition here. &H20 gives 4 And 3 = 0 (NZ), &H28
                ' gives 1 (Z), &H30 gives 2 (NC) and &H38 gives 3 (C).
                If condition((op >> 3) And 3) Then saut_relatif() : Return 12
                regPC += 1 : Return 7
            Case &H21 : regHL = nxtpcw() : Return 10
            Case &H22 : pokew(nxtpcw(), regHL) : Return 16
            Case &H23 : regHL = inc16(regHL) : Return 6
            Case &H24 : setH(inc8(getH())) : Return 4
            Case &H25 : setH(dec8(getH())) : Return 4
            Case &H26 : setH(nxtpcb()) : Return 7
            Case &H27 : daa_a() : Return 4
            Case &H29 : regHL = add16(regHL, regHL) : Return 11
            Case &H2A : regHL = peekw(nxtpcw()) : Return 16
            Case &H2B : regHL = dec16(regHL) : Return 6
            Case &H2C : setL(inc8(getL())) : Return 4
            Case &H2D : setL(dec8(getL())) : Return 4
            Case &H2E : setL(nxtpcb()) : Return 7
            Case &H2F : cpl_a() : Return 4
            Case &H31 : regSP = nxtpcw() : Return 10
            Case &H32 : pokeb(nxtpcw(), regA) : Return 13
            Case &H33 : regSP = inc16(regSP) : Return 6
            Case &H34 : pokeb(regHL, inc8(peekb(regHL))) : Return 11
            Case &H35 : pokeb(regHL, dec8(peekb(regHL))) : Return 11
            Case &H36 : pokeb(regHL, nxtpcb()) : Return 10
            Case &H37 ' SCF
                ' Flag variables hold -1 for set and 0 for clear, so CInt(CBool(...)) gives -1
                ' when the masked bit of A is present. SCF copies those bits of A into f3 and f5.
                f3 = CInt(CBool(regA And F_3)) : f5 = CInt(CBool(regA And F_5))
                fH = 0 : fN = 0 : fC = -1 : Return 4
            Case &H39 : regHL = add16(regHL, regSP) : Return 11
            Case &H3A : regA = peekb(nxtpcw()) : Return 13
            Case &H3B : regSP = dec16(regSP) : Return 6
            Case &H3C : regA = inc8(regA) : Return 4
            Case &H3D : regA = dec8(regA) : Return 4
            Case &H3E : regA = nxtpcb() : Return 7
            Case &H3F : ccf() : Return 4
            ' Until Interruption or Interruption_NMI clears Halt, each Execute_Instruction call
            ' returns 4 without fetching.
            Case &H76 : Halt = True : Return 4 ' le PC reste après le HALT
            Case &HC1 : setBC(popw()) : Return 10
            Case &HC3 : regPC = nxtpcw() : Return 10
            Case &HC5 : pushw(getBC()) : Return 11
            Case &HC9 : regPC = popw() : Return 10
            Case &HCB : Return execute_cb()
            Case &HCD : x = nxtpcw() : pushw(regPC And &HFFFF) : regPC = x : Return 17
            Case &HD1 : regDE = popw() : Return 10
            ' The port address puts A in the high byte and n in the low byte. With A = &H12 and n
            ' = &H34, the port is &H1234.
            Case &HD3 : x = nxtpcb() : ecrire_port(regA * 256 + x, regA) : Return 11
            Case &HD5 : pushw(regDE) : Return 11
            Case &HD9 : exx() : Return 4
            Case &HDB : x = nxtpcb() : regA = lire_port(regA * 256 + x) : Return 11
            ' DD and FD share one handler through regID. The index register is copied in,
            ' execute_id works only on regID, and the result is copied back to IX or IY.
            Case &HDD : regID = regIX : x = execute_id() : regIX = regID : Return x
            Case &HE1 : regHL = popw() : Return 10
            ' EX (SP),HL reads the old stack word before overwriting it, and HL receives that old
            ' word.
            Case &HE3 : x = peekw(regSP) : pokew(regSP, regHL) : regHL = x : Return 19
            Case &HE5 : pushw(regHL) : Return 11
            Case &HE9 : regPC = regHL : Return 4
            Case &HEB : x = regHL : regHL = regDE : regDE = x : Return 4
            Case &HED : Return execute_ed()
            Case &HF1 : setAF(popw()) : Return 10
            Case &HF3 : intIFF1 = 0 : intIFF2 = 0 : Return 4
            Case &HF5 : pushw(getAF()) : Return 11
            Case &HF9 : regSP = regHL : Return 6
            Case &HFB : intIFF1 = 1 : intIFF2 = 1 : EI_Retard = True : Return 4
            Case &HFD : regID = regIY : x = execute_id() : regIY = regID : Return x
        End Select
        Return 4
    End Function

    ' Groupe ED ; les codes non définis sont des NOP de 8 T
    Private Function execute_ed() As Integer
        Dim op, v, x As Integer
        ' The ED prefix counts as a second fetch for the R counter.
        intRTemp += 1
        op = nxtpcb()
        ' In the ED &H40..&H7F range, bits 2..0 pick the instruction family and bits 5..3 or 5..4
        ' pick the operand.
        If op >= &H40 And op < &H80 Then
            Select Case op And 7
                Case 0 ' IN r,(C) ; r = 6 : IN (C), seulement les drapeaux
                    v = lire_port(getBC())
                    ' Register number 6 would make ecrire_r write to (HL), so IN (C) only sets the
                    ' flags from the byte read.
                    If ((op >> 3) And 7) <> 6 Then ecrire_r((op >> 3) And 7, v)
                    drapeaux_szp(v) : fH = 0 : fN = 0
                    Return 12
                Case 1 ' OUT (C),r ; r = 6 : OUT (C),0
                    If ((op >> 3) And 7) = 6 Then v = 0 Else v = lire_r((op >> 3) And 7)
                    ecrire_port(getBC(), v)
                    Return 12
                Case 2 ' SBC HL,rr / ADC HL,rr
                    ' Bit 3 chooses ADC or SBC, and op >> 4 is cut to two bits by lire_rr. ED 4A
                    ' gives adc16 with BC (4 And 3 = 0). ED 72 gives sbc16 with SP (7 And 3 = 3).
                    If op And 8 Then regHL = adc16(regHL, lire_rr(op >> 4)) Else regHL = sbc16(regHL, lire_rr(op >> 4))
                    Return 15
                Case 3 ' LD (nn),rr / LD rr,(nn)
                    x = nxtpcw()
                    ' Bit 3 set means a load from memory, as in ED 4B, LD BC,(nn). Bit 3 clear
                    ' means a store to memory, as in ED 43, LD (nn),BC.
                    If op And 8 Then ecrire_rr(op >> 4, peekw(x)) Else pokew(x, lire_rr(op >> 4))
                    Return 20
                Case 4 ' NEG
                    ' NEG is done as 0 - A through sub_a, so its flags are those of that
                    ' subtraction. Every ED x4/xC code in this range runs it.
                    v = regA : regA = 0 : sub_a(v)
                    Return 8
                Case 5 ' RETN / RETI : IFF1 reprend IFF2
                    ' Every ED x5/xD code takes this path, so RETI also copies IFF2 back into
                    ' IFF1.
                    intIFF1 = intIFF2
                    regPC = popw()
                    Return 14
                Case 6 ' IM 0/0/1/2
                    ' The mode comes from bits 4..3. ED 46 and ED 4E give IM 0, ED 56 gives IM 1,
                    ' ED 5E gives IM 2, and ED 66 (12 And 3 = 0) gives IM 0.
                    Select Case (op >> 3) And 3
                        Case 0, 1 : intIM = 0
                        Case 2 : intIM = 1
                        Case 3 : intIM = 2
                    End Select
                    Return 8
                Case 7
                    Select Case op
                        Case &H47 : intI = regA : Return 9
                        ' intR keeps bit 7 as written here, while intRTemp keeps counting fetches.
                        ' After LD R,A with A = &H80 and three more fetches, LD A,R returns &H80
                        ' Or (&H83 And &H7F) = &H83.
                        Case &H4F : intR = regA : intRTemp = regA : Return 9
                        Case &H57, &H5F ' LD A,I / LD A,R : P/V = IFF2
                            If op = &H57 Then regA = intI Else regA = (intR And &H80) Or (intRTemp And &H7F)
                            ' CInt of the comparison gives -1 or 0, the same encoding as the other
                            ' flags.
                            drapeaux_szp(regA) : fH = 0 : fN = 0 : fPV = CInt(intIFF2 <> 0)
                            Return 9
                        Case &H67 ' RRD
                            v = peekb(regHL)
                            ' With A = &H12 and (HL) = &H34, memory becomes (&H120 Or &H3) And
                            ' &HFF = &H23 and A becomes &H14.
                            pokeb(regHL, ((regA << 4) Or (v >> 4)) And &HFF)
                            regA = (regA And &HF0) Or (v And &HF)
                            drapeaux_szp(regA) : fH = 0 : fN = 0
                            Return 18
                        Case &H6F ' RLD
                            v = peekb(regHL)
                            ' With A = &H12 and (HL) = &H34, memory becomes (&H340 Or 2) And &HFF
                            ' = &H42 and A becomes &H13.
                            pokeb(regHL, ((v << 4) Or (regA And &HF)) And &HFF)
                            regA = (regA And &HF0) Or (v >> 4)
                            drapeaux_szp(regA) : fH = 0 : fN = 0
                            Return 18
                    End Select
                    ' The remaining x7/xF codes in this range cost 8 T and change nothing.
                    Return 8
            End Select
        End If
        ' Instructions de bloc : &HA0-&HA3, &HA8-&HAB, &HB0-&HB3, &HB8-&HBB
        If (op And &HE4) = &HA0 Then
            ' Bit 3 set (LDD &HA8, LDDR &HB8...) means decrement.
            x = 1 : If op And 8 Then x = -1 ' sens : incrément ou décrément
            Select Case op And 3
                Case 0 ' LDI/LDD/LDIR/LDDR
                    v = peekb(regHL)
                    pokeb(regDE, v)
                    regDE = (regDE + x) And &HFFFF : regHL = (regHL + x) And &HFFFF
                    setBC(dec16(getBC()))
                    v = v + regA
                    ' The undocumented bits come from the copied byte plus A. f3 uses the F_3
                    ' mask, and f5 uses bit 1 (mask 2) of that sum.
                    f3 = CInt(CBool(v And F_3)) : f5 = CInt(CBool(v And 2))
                    fH = 0 : fN = 0 : fPV = CInt(getBC() <> 0)
                    If (op And &H10) <> 0 And getBC() <> 0 Then regPC -= 2 : Return 21
                Case 1 ' CPI/CPD/CPIR/CPDR
                    v = peekb(regHL)
                    Dim r As Integer = (regA - v) And &HFF
                    fS = CInt(CBool(r And F_S)) : fZ = CInt(r = 0)
                    fH = CInt(CBool(((regA And &HF) - (v And &HF)) And F_H)) : fN = -1
                    ' When there was a half-borrow, the value used for f3 and f5 is the difference
                    ' minus 1.
                    If fH Then r = r - 1
                    f3 = CInt(CBool(r And F_3)) : f5 = CInt(CBool(r And 2))
                    regHL = (regHL + x) And &HFFFF
                    setBC(dec16(getBC()))
                    fPV = CInt(getBC() <> 0)
                    ' CPIR and CPDR also stop as soon as A matches the byte (Z set), even if BC is
                    ' not yet zero.
                    If (op And &H10) <> 0 And getBC() <> 0 And fZ = 0 Then regPC -= 2 : Return 21
                Case 2 ' INI/IND/INIR/INDR : le port utilise B avant décrément
                    ' getBC is read before B is decremented, so the port high byte is the old B.
                    v = lire_port(getBC())
                    pokeb(regHL, v)
                    regHL = (regHL + x) And &HFFFF
                    regB = qdec8(regB)
                    ' The temporary adds the byte to C moved one step in the chosen direction.
                    ' With C = &HFE, x = 1 and v = &H10, the temporary is &H10 + &HFF = &H10F,
                    ' which sets H and C.
                    drapeaux_bloc_io(v, v + ((regC + x) And &HFF))
                    If (op And &H10) <> 0 And regB <> 0 Then regPC -= 2 : Return 21
                Case 3 ' OUTI/OUTD/OTIR/OTDR : B est décrémenté avant la sortie
                    v = peekb(regHL)
                    ' B is decremented first here, so the port high byte is the new B.
                    regB = qdec8(regB)
                    ecrire_port(getBC(), v)
                    regHL = (regHL + x) And &HFFFF
                    ' getL is read after HL moved, so the temporary uses the updated L.
                    drapeaux_bloc_io(v, v + getL())
                    If (op And &H10) <> 0 And regB <> 0 Then regPC -= 2 : Return 21
            End Select
            Return 16
        End If
        ' ED codes outside both decoded groups act as 8-T no-ops.
        Return 8
    End Function

    ''' <summary>
    ''' DD CB d op / FD CB d op sur l'octet à addr. Hors BIT, le résultat est aussi copié
    ''' dans le registre des bits 2..0 quand ils ne valent pas 6 (comme le vrai Z80).
    ''' </summary>
    Private Sub execute_id_cb(ByVal op As Integer, ByVal addr As Integer)
        Dim v As Integer = peekb(addr)
        ' Bits 5..3 give the bit number. CB &H46 gives mask 1, and CB &H7E gives 1 << 7 = &H80.
        Dim masque As Integer = 1 << ((op >> 3) And 7)
        ' Bits 7..6 pick the group: 0 for shift or rotate, 1 for BIT, 2 for RES, 3 for SET.
        Select Case op >> 6
            Case 0
                Select Case (op >> 3) And 7
                    Case 0 : v = rlc(v)
                    Case 1 : v = rrc(v)
                    Case 2 : v = rl(v)
                    Case 3 : v = rr(v)
                    Case 4 : v = sla(v)
                    Case 5 : v = sra(v)
                    Case 6 : v = sls(v)
                    Case 7 : v = srl(v)
                End Select
            Case 1 ' BIT : f3 et f5 viennent de l'octet haut de l'adresse
                bit(masque, v)
                ' The bits set by bit() for f3 and f5 are replaced by bits of the high byte of the
                ' indexed address.
                f3 = CInt(CBool((addr >> 8) And F_3)) : f5 = CInt(CBool((addr >> 8) And F_5))
                Return
            Case 2 : v = bitRes(masque, v)
            Case 3 : v = bitSet(masque, v)
        End Select
        pokeb(addr, v)
        ' Bits 2..0 = 6 is the documented form; any other value also copies the result into that
        ' register.
        If (op And 7) <> 6 Then ecrire_r(op And 7, v)
    End Sub

    ' Lit le déplacement signé et rend l'adresse regID+d
    Private Function id_d() As Integer
        Dim d As Integer = nxtpcb()
        ' The byte is a two's-complement offset: &HFE becomes -2.
        If d > 127 Then d = d - 256
        ' The sum wraps at 16 bits: regID = &HFFFF with d = 1 gives 0.
        Return (regID + d) And &HFFFF
    End Function

    ' JR : déplacement signé relatif au PC qui suit l'instruction
    Private Sub saut_relatif()
        ' Reading the displacement advances PC past it, so the offset is counted from the next
        ' instruction. A JR at &H1000 with &HFE goes to &H1002 - 2 = &H1000, jumping to itself.
        Dim d As Integer = nxtpcb()
        If d > 127 Then d = d - 256
        regPC = (regPC + d) And &HFFFF
    End Sub

    ' Conditions : 0 NZ, 1 Z, 2 NC, 3 C, 4 PO, 5 PE, 6 P, 7 M
    Private Function condition(ByVal c As Integer) As Boolean
        ' A flag counts as set when it is nonzero, which is -1 in this encoding.
        Select Case c
            Case 0 : Return fZ = 0
            Case 1 : Return fZ <> 0
            Case 2 : Return fC = 0
            Case 3 : Return fC <> 0
            Case 4 : Return fPV = 0
            Case 5 : Return fPV <> 0
            Case 6 : Return fS = 0
            Case Else : Return fS <> 0
        End Select
    End Function

    ' Opérations A,v : 0 ADD, 1 ADC, 2 SUB, 3 SBC, 4 AND, 5 XOR, 6 OR, 7 CP
    Private Sub alu(ByVal o As Integer, ByVal v As Integer)
        Select Case o
            Case 0 : add_a(v)
            Case 1 : adc_a(v)
            Case 2 : sub_a(v)
            Case 3 : sbc_a(v)
            Case 4 : and_a(v)
            Case 5 : xor_a(v)
            Case 6 : or_a(v)
            Case 7 : cp_a(v)
        End Select
    End Sub

    ' RLCA, RRCA, RLA, RRA : S, Z et P/V sont conservés
    Private Sub rot_a(ByVal sorte As Integer)
        ' rlc, rrc, rl and rr set S, Z and P/V through drapeaux_rot, so the accumulator forms save
        ' those flags and restore them afterwards.
        Dim s As Integer = fS, z As Integer = fZ, p As Integer = fPV
        Select Case sorte
            Case 0 : regA = rlc(regA)
            Case 1 : regA = rrc(regA)
            Case 2 : regA = rl(regA)
            Case 3 : regA = rr(regA)
        End Select
        fS = s : fZ = z : fPV = p
    End Sub

    ' Registre 8 bits par son numéro : 0 B, 1 C, 2 D, 3 E, 4 H, 5 L, 6 (HL), 7 A
    Private Function lire_r(ByVal r As Integer) As Integer
        Select Case r
            Case 0 : Return regB
            Case 1 : Return regC
            Case 2 : Return getD()
            Case 3 : Return getE()
            Case 4 : Return getH()
            Case 5 : Return getL()
            ' Index 6 accesses memory at HL, in both lire_r and ecrire_r.
            Case 6 : Return peekb(regHL)
            Case Else : Return regA
        End Select
    End Function

    Private Sub ecrire_r(ByVal r As Integer, ByVal v As Integer)
        Select Case r
            Case 0 : regB = v
            Case 1 : regC = v
            Case 2 : setD(v)
            Case 3 : setE(v)
            Case 4 : setH(v)
            Case 5 : setL(v)
            Case 6 : pokeb(regHL, v)
            Case Else : regA = v
        End Select
    End Sub

    ' Paire 16 bits par son numéro (bits 1..0) : 0 BC, 1 DE, 2 HL, 3 SP
    Private Function lire_rr(ByVal rr As Integer) As Integer
        ' The And 3 lets callers pass op >> 4 directly, without masking.
        Select Case rr And 3
            Case 0 : Return getBC()
            Case 1 : Return regDE
            Case 2 : Return regHL
            Case Else : Return regSP
        End Select
    End Function

    Private Sub ecrire_rr(ByVal rr As Integer, ByVal v As Integer)
        Select Case rr And 3
            Case 0 : setBC(v)
            Case 1 : regDE = v
            Case 2 : regHL = v
            Case Else : regSP = v
        End Select
    End Sub

    ' S, Z, 5, 3 et parité d'un octet (IN r,(C), RRD, RLD, LD A,I...)
    Private Sub drapeaux_szp(ByVal v As Integer)
        ' Flags are stored as -1 for set and 0 for clear, and P/V takes the parity of the byte.
        fS = CInt(CBool(v And F_S)) : fZ = CInt(v = 0)
        f3 = CInt(CBool(v And F_3)) : f5 = CInt(CBool(v And F_5))
        fPV = Parity(v)
    End Sub

    ' Drapeaux de INI/IND/OUTI/OUTD : k = octet transféré + C±1 (entrée) ou + L (sortie)
    Private Sub drapeaux_bloc_io(ByVal v As Integer, ByVal k As Integer)
        ' S, Z, 3 and 5 describe B after its decrement. N copies bit 7 of the transferred byte,
        ' and P/V is the parity of (temporary And 7) Xor B.
        fS = CInt(CBool(regB And F_S)) : fZ = CInt(regB = 0)
        f3 = CInt(CBool(regB And F_3)) : f5 = CInt(CBool(regB And F_5))
        fN = CInt(CBool(v And F_S))
        fH = CInt(k > 255) : fC = fH
        fPV = Parity((k And 7) Xor regB)
    End Sub

#End Region

#Region " Mémoire, pile et ports "

    Private Sub pokeb(ByVal addr As Integer, ByVal valeur As Integer)
        ' MemW prend ses arguments ByRef : on lui passe des variables locales
        Dim octet As Byte = CByte(valeur And &HFF)
        ' addr is ByVal, so masking it does not change the caller's value.
        addr = addr And &HFFFF
        ' isHector decides which machine's memory receives the write; ports are routed the same
        ' way below.
        If isHector Then
            Hector.MemW(addr, octet)
        Else
            Disc2.MemW(addr, octet)
        End If
    End Sub

    Private Function peekw(ByVal addr As Integer) As Integer
        ' The word is little-endian and wraps: at &HFFFF the high byte is read from &H0000.
        Return peekb(addr And &HFFFF) Or (peekb((addr + 1) And &HFFFF) << 8)
    End Function

    Private Sub pokew(ByVal addr As Integer, ByVal valeur As Integer)
        pokeb(addr, valeur And &HFF)
        pokeb((addr + 1) And &HFFFF, (valeur >> 8) And &HFF)
    End Sub

    ' Empile l'octet haut en SP-1 puis l'octet bas en SP-2
    Private Sub pushw(ByVal valeur As Integer)
        ' With SP = 0, pushing &H1234 writes &H12 at &HFFFF and &H34 at &HFFFE, and leaves SP =
        ' &HFFFE, the address popw reads first.
        pokeb((regSP - 1) And &HFFFF, (valeur >> 8) And &HFF)
        regSP = (regSP - 2) And &HFFFF
        pokeb(regSP, valeur And &HFF)
    End Sub

    Private Function popw() As Integer
        Dim v As Integer = peekw(regSP)
        ' SP wraps too: a pop at &HFFFE leaves SP = 0.
        regSP = (regSP + 2) And &HFFFF
        Return v
    End Function

    ' Port complet sur 16 bits (B*256+C ou A*256+n)
    Private Function lire_port(ByVal port As Integer) As Integer
        ' The result is cut to one byte whichever machine answers.
        If isHector Then Return Hector.inb(port) And &HFF
        Return Disc2.inb(port) And &HFF
    End Function

    Private Sub ecrire_port(ByVal port As Integer, ByVal valeur As Integer)
        Dim octet As Byte = CByte(valeur And &HFF)
        If isHector Then
            Hector.outb(port, octet)
        Else
            Disc2.outb(port, octet)
        End If
    End Sub

#End Region

#Region " Registres "

    Public Function getD() As Integer
        Return (regDE >> 8) And &HFF
    End Function

    Public Function getE() As Integer
        Return regDE And &HFF
    End Function

    Public Function getH() As Integer
        Return (regHL >> 8) And &HFF
    End Function

    Public Function getL() As Integer
        Return regHL And &HFF
    End Function

    Public Function getBC() As Integer
        ' B and C are stored as separate bytes while DE and HL are stored as 16-bit values, so BC
        ' is always built or split through these helpers.
        Return (regB << 8) Or regC
    End Function

    Public Sub setBC(ByVal v As Integer)
        regB = (v >> 8) And &HFF
        regC = v And &HFF
    End Sub

    ' Octet des drapeaux construit à partir de fS..fC (-1 = mis, 0 = effacé)
    Public Function getF() As Integer
        ' f starts at 0, and each nonzero flag ORs its mask into it.
        Dim f As Integer
        If fS Then f = f Or F_S
        If fZ Then f = f Or F_Z
        If f5 Then f = f Or F_5
        If fH Then f = f Or F_H
        If f3 Then f = f Or F_3
        If fPV Then f = f Or F_PV
        If fN Then f = f Or F_N
        If fC Then f = f Or F_C
        Return f
    End Function

    Public Function getAF() As Integer
        Return (regA << 8) Or getF()
    End Function

    Public Sub setAF(ByVal v As Integer)
        regA = (v >> 8) And &HFF
        setF(CByte(v And &HFF))
    End Sub

    Private Sub exx()
        Dim t As Integer
        ' The live BC is packed into one value so it can be swapped with the 16-bit shadow regBC_.
        t = getBC() : setBC(regBC_) : regBC_ = t
        t = regDE : regDE = regDE_ : regDE_ = t
        t = regHL : regHL = regHL_ : regHL_ = t
    End Sub

#End Region

#Region " Opérations "

    Private Function rlc(ByVal ans As Integer) As Integer
        ' The carry is bit 7 before rotating. &H81 becomes ((&H102) Or 1) And &HFF = &H03, with
        ' carry set.
        Dim c As Integer = CInt(CBool(ans And F_S))
        ans = ((ans << 1) Or (ans >> 7)) And &HFF
        ' fC is assigned after drapeaux_rot because the shared flag helper does not set the carry.
        drapeaux_rot(ans) : fC = c
        Return ans
    End Function

    Private Function rrc(ByVal ans As Integer) As Integer
        Dim c As Integer = CInt(CBool(ans And 1))
        ans = ((ans >> 1) Or (ans << 7)) And &HFF
        drapeaux_rot(ans) : fC = c
        Return ans
    End Function

    Private Function rl(ByVal ans As Integer) As Integer
        Dim c As Integer = CInt(CBool(ans And F_S))
        ans = (ans << 1) And &HFF
        ' The old carry enters bit 0 before fC is overwritten. With &H80 and carry set, the result
        ' is 1 with the new carry set.
        If fC Then ans = ans Or 1
        drapeaux_rot(ans) : fC = c
        Return ans
    End Function

    Private Function rr(ByVal ans As Integer) As Integer
        Dim c As Integer = CInt(CBool(ans And 1))
        ' A byte shifted right stays within 8 bits, so no mask is needed before bit 7 takes the
        ' old carry.
        ans = ans >> 1
        If fC Then ans = ans Or &H80
        drapeaux_rot(ans) : fC = c
        Return ans
    End Function

    ' Drapeaux communs des rotations (la retenue est posée par l'appelant)
    Private Sub drapeaux_rot(ByVal v As Integer)
        drapeaux_szp(v)
        fH = 0 : fN = 0
    End Sub

    Private Function inc8(ByVal a As Integer) As Integer
        Dim r As Integer = (a + 1) And &HFF
        fS = CInt(CBool(r And F_S)) : fZ = CInt(r = 0)
        f3 = CInt(CBool(r And F_3)) : f5 = CInt(CBool(r And F_5))
        ' H is set when the low nibble overflows (&H0F becomes &H10), and P/V only for &H7F
        ' becoming &H80.
        fH = CInt((a And &HF) = &HF)
        fPV = CInt(a = &H7F)
        fN = 0
        Return r
    End Function

    Private Function dec8(ByVal a As Integer) As Integer
        Dim r As Integer = (a - 1) And &HFF
        fS = CInt(CBool(r And F_S)) : fZ = CInt(r = 0)
        f3 = CInt(CBool(r And F_3)) : f5 = CInt(CBool(r And F_5))
        ' H is set on a borrow from the low nibble, and P/V only for &H80 becoming &H7F, so
        ' decrementing &H80 sets both.
        fH = CInt((a And &HF) = 0)
        fPV = CInt(a = &H80)
        fN = -1
        Return r
    End Function

    Private Sub or_a(ByVal b As Integer)
        regA = (regA Or b) And &HFF
        drapeaux_szp(regA)
        fH = 0 : fN = 0 : fC = 0
    End Sub

    Private Sub sbc_a(ByVal b As Integer)
        Dim l As Integer
        ' l is the incoming carry as 0 or 1, since fC itself holds -1.
        If fC Then l = 1
        Dim ao As Integer = regA
        Dim ns As Integer = ao - b - l
        Dim ans As Integer = ns And &HFF
        fS = CInt(CBool(ans And F_S)) : fZ = CInt(ans = 0)
        f3 = CInt(CBool(ans And F_3)) : f5 = CInt(CBool(ans And F_5))
        ' A negative difference has bit 8 set in two's complement. A = 0 with b = 1 gives -1, so
        ' the carry (borrow) is set.
        fC = CInt(CBool(ns And &H100))
        ' Overflow needs operands of different sign and a result whose sign differs from A. A =
        ' &H80 with b = 1 gives &H81 And &HFF And F_S, which sets P/V.
        fPV = CInt(CBool((ao Xor b) And (ao Xor ans) And F_S))
        ' A negative nibble difference borrows into bit 4, which the F_H mask tests.
        fH = CInt(CBool(((ao And &HF) - (b And &HF) - l) And F_H))
        fN = -1
        regA = ans
    End Sub

    ' SBC 16 bits (même forme que adc16)
    Private Function sbc16(ByVal a As Integer, ByVal b As Integer) As Integer
        Dim l, val, v As Integer
        If fC Then l = 1
        val = a - b - l
        v = val And &HFFFF
        fS = CInt(CBool(v And &H8000))
        ' f3 and f5 come from bits 11 and 13 of the result, that is, bits 3 and 5 of its high
        ' byte.
        f3 = CInt(CBool(v And 2048))
        f5 = CInt(CBool(v And 8192))
        fZ = CInt(v = 0)
        fC = CInt(CBool(val And &H10000))
        fPV = CInt(CBool((a Xor b) And (a Xor v) And &H8000))
        ' H reports a borrow from bit 11 into bit 12 of the 16-bit subtraction.
        fH = CInt(CBool(((a And &HFFF) - (b And &HFFF) - l) And &H1000))
        fN = -1
        Return v
    End Function

#End Region

#Region " Désassemblage "

    ' Opérande de DD CB / FD CB : "IX +d", entouré de parenthèses par desa_id
    Private Function desa_id_d() As String
        ' The result is regID_Name, then " +", then the text from desa_dpl; desa_id adds the
        ' parentheses.
        Return regID_Name & " +" & desa_dpl()
    End Function

#End Region

End Class
