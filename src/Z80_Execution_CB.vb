' Decodes and runs the second byte of a CB-prefixed instruction and returns the number of cycles
' it takes. One Select Case covers every opcode from &H00 to &HFF. The low three bits of the
' opcode pick the operand: 0 to 5 are B, C, D, E, H and L, 6 is the byte at address regHL, and 7
' is A. The high bits pick the operation: &H00 to &H3F are rotates and shifts, &H40 to &H7F test a
' bit, &H80 to &HBF clear a bit, and &HC0 to &HFF set a bit. The helpers update the flag fields as
' a side effect, and sla is one such helper, defined here.
Partial Public Class Z80

    ''' <summary>
    ''' Returns a cycle count for the caller to add up. Register forms return 8. Read-modify-write
    ''' on (HL) returns 15. A bit test on (HL) returns 12, because it reads memory but never writes
    ''' it back.
    ''' </summary>
    Private Function execute_cb() As Integer
        ' Incremented once for each CB instruction, before the opcode byte is fetched, so it
        ' counts even when the opcode falls through to Case Else.
        intRTemp += 1
        ' nxtpcb supplies the opcode byte. Each group of eight cases applies one operation to B,
        ' C, D, E, H, L, (HL) and A in that order. D, E, H and L are read and written through
        ' accessor calls, while A, B and C are assigned directly.
        Select Case nxtpcb()
            ' &H00 to &H1F are rlc, rrc, rl and rr, eight opcodes each. Every helper takes the old
            ' value and returns the new one, and the case stores that result back into the same
            ' operand.
            Case &H0 : regB = rlc(regB) : Return 8
            Case &H1 : regC = rlc(regC) : Return 8
            Case &H2 : setD(rlc(getD())) : Return 8
            Case &H3 : setE(rlc(getE())) : Return 8
            Case &H4 : setH(rlc(getH())) : Return 8
            Case &H5 : setL(rlc(getL())) : Return 8
            ' Memory form: the byte at regHL is read, transformed and written back to the same
            ' address. The order is peek, then compute, then poke, so the helper's flag updates
            ' happen before the write. This pattern repeats for every (HL) case of the shift,
            ' reset and set groups.
            Case &H6 : pokeb(regHL, rlc(peekb(regHL))) : Return 15
            Case &H7 : regA = rlc(regA) : Return 8
            Case &H8 : regB = rrc(regB) : Return 8
            Case &H9 : regC = rrc(regC) : Return 8
            Case &HA : setD(rrc(getD())) : Return 8
            Case &HB : setE(rrc(getE())) : Return 8
            Case &HC : setH(rrc(getH())) : Return 8
            Case &HD : setL(rrc(getL())) : Return 8
            Case &HE : pokeb(regHL, rrc(peekb(regHL))) : Return 15
            Case &HF : regA = rrc(regA) : Return 8
            Case &H10 : regB = rl(regB) : Return 8
            Case &H11 : regC = rl(regC) : Return 8
            Case &H12 : setD(rl(getD())) : Return 8
            Case &H13 : setE(rl(getE())) : Return 8
            Case &H14 : setH(rl(getH())) : Return 8
            Case &H15 : setL(rl(getL())) : Return 8
            Case &H16 : pokeb(regHL, rl(peekb(regHL))) : Return 15
            Case &H17 : regA = rl(regA) : Return 8
            Case &H18 : regB = rr(regB) : Return 8
            Case &H19 : regC = rr(regC) : Return 8
            Case &H1A : setD(rr(getD())) : Return 8
            Case &H1B : setE(rr(getE())) : Return 8
            Case &H1C : setH(rr(getH())) : Return 8
            Case &H1D : setL(rr(getL())) : Return 8
            Case &H1E : pokeb(regHL, rr(peekb(regHL))) : Return 15
            Case &H1F : regA = rr(regA) : Return 8
            ' &H20 to &H3F are sla, sra, sls and srl, with the same operand order as the rotate
            ' groups.
            Case &H20 : regB = sla(regB) : Return 8
            Case &H21 : regC = sla(regC) : Return 8
            Case &H22 : setD(sla(getD())) : Return 8
            Case &H23 : setE(sla(getE())) : Return 8
            Case &H24 : setH(sla(getH())) : Return 8
            Case &H25 : setL(sla(getL())) : Return 8
            Case &H26 : pokeb(regHL, sla(peekb(regHL))) : Return 15
            Case &H27 : regA = sla(regA) : Return 8
            Case &H28 : regB = sra(regB) : Return 8
            Case &H29 : regC = sra(regC) : Return 8
            Case &H2A : setD(sra(getD())) : Return 8
            Case &H2B : setE(sra(getE())) : Return 8
            Case &H2C : setH(sra(getH())) : Return 8
            Case &H2D : setL(sra(getL())) : Return 8
            Case &H2E : pokeb(regHL, sra(peekb(regHL))) : Return 15
            Case &H2F : regA = sra(regA) : Return 8
            ' The sls group, &H30 to &H37, uses the same register and (HL) layout as the other
            ' shift groups.
            Case &H30 : regB = sls(regB) : Return 8
            Case &H31 : regC = sls(regC) : Return 8
            Case &H32 : setD(sls(getD())) : Return 8
            Case &H33 : setE(sls(getE())) : Return 8
            Case &H34 : setH(sls(getH())) : Return 8
            Case &H35 : setL(sls(getL())) : Return 8
            Case &H36 : pokeb(regHL, sls(peekb(regHL))) : Return 15
            Case &H37 : regA = sls(regA) : Return 8
            Case &H38 : regB = srl(regB) : Return 8
            Case &H39 : regC = srl(regC) : Return 8
            Case &H3A : setD(srl(getD())) : Return 8
            Case &H3B : setE(srl(getE())) : Return 8
            Case &H3C : setH(srl(getH())) : Return 8
            Case &H3D : setL(srl(getL())) : Return 8
            Case &H3E : pokeb(regHL, srl(peekb(regHL))) : Return 15
            Case &H3F : regA = srl(regA) : Return 8
            ' &H40 to &H7F test a bit. The mask passed to bit is 1 shifted left by ((opcode >> 3)
            ' And 7). For example, &H7E gives (&H7E >> 3) And 7 = 7, so the mask is &H80, and the
            ' low bits give 6, so the operand is (HL). No register or memory is written in this
            ' group, and bit is called only for its side effects.
            Case &H40 : bit(&H1, regB) : Return 8
            Case &H41 : bit(&H1, regC) : Return 8
            Case &H42 : bit(&H1, getD()) : Return 8
            Case &H43 : bit(&H1, getE()) : Return 8
            Case &H44 : bit(&H1, getH()) : Return 8
            Case &H45 : bit(&H1, getL()) : Return 8
            ' The byte at regHL is only read, not written back, which is why this form returns 12
            ' rather than 15.
            Case &H46 : bit(&H1, peekb(regHL)) : Return 12
            Case &H47 : bit(&H1, regA) : Return 8
            Case &H48 : bit(&H2, regB) : Return 8
            Case &H49 : bit(&H2, regC) : Return 8
            Case &H4A : bit(&H2, getD()) : Return 8
            Case &H4B : bit(&H2, getE()) : Return 8
            Case &H4C : bit(&H2, getH()) : Return 8
            Case &H4D : bit(&H2, getL()) : Return 8
            Case &H4E : bit(&H2, peekb(regHL)) : Return 12
            Case &H4F : bit(&H2, regA) : Return 8
            Case &H50 : bit(&H4, regB) : Return 8
            Case &H51 : bit(&H4, regC) : Return 8
            Case &H52 : bit(&H4, getD()) : Return 8
            Case &H53 : bit(&H4, getE()) : Return 8
            Case &H54 : bit(&H4, getH()) : Return 8
            Case &H55 : bit(&H4, getL()) : Return 8
            Case &H56 : bit(&H4, peekb(regHL)) : Return 12
            Case &H57 : bit(&H4, regA) : Return 8
            Case &H58 : bit(&H8, regB) : Return 8
            Case &H59 : bit(&H8, regC) : Return 8
            Case &H5A : bit(&H8, getD()) : Return 8
            Case &H5B : bit(&H8, getE()) : Return 8
            Case &H5C : bit(&H8, getH()) : Return 8
            Case &H5D : bit(&H8, getL()) : Return 8
            Case &H5E : bit(&H8, peekb(regHL)) : Return 12
            Case &H5F : bit(&H8, regA) : Return 8
            Case &H60 : bit(&H10, regB) : Return 8
            Case &H61 : bit(&H10, regC) : Return 8
            Case &H62 : bit(&H10, getD()) : Return 8
            Case &H63 : bit(&H10, getE()) : Return 8
            Case &H64 : bit(&H10, getH()) : Return 8
            Case &H65 : bit(&H10, getL()) : Return 8
            Case &H66 : bit(&H10, peekb(regHL)) : Return 12
            Case &H67 : bit(&H10, regA) : Return 8
            Case &H68 : bit(&H20, regB) : Return 8
            Case &H69 : bit(&H20, regC) : Return 8
            Case &H6A : bit(&H20, getD()) : Return 8
            Case &H6B : bit(&H20, getE()) : Return 8
            Case &H6C : bit(&H20, getH()) : Return 8
            Case &H6D : bit(&H20, getL()) : Return 8
            Case &H6E : bit(&H20, peekb(regHL)) : Return 12
            Case &H6F : bit(&H20, regA) : Return 8
            Case &H70 : bit(&H40, regB) : Return 8
            Case &H71 : bit(&H40, regC) : Return 8
            Case &H72 : bit(&H40, getD()) : Return 8
            Case &H73 : bit(&H40, getE()) : Return 8
            Case &H74 : bit(&H40, getH()) : Return 8
            Case &H75 : bit(&H40, getL()) : Return 8
            Case &H76 : bit(&H40, peekb(regHL)) : Return 12
            Case &H77 : bit(&H40, regA) : Return 8
            Case &H78 : bit(&H80, regB) : Return 8
            Case &H79 : bit(&H80, regC) : Return 8
            Case &H7A : bit(&H80, getD()) : Return 8
            Case &H7B : bit(&H80, getE()) : Return 8
            Case &H7C : bit(&H80, getH()) : Return 8
            Case &H7D : bit(&H80, getL()) : Return 8
            Case &H7E : bit(&H80, peekb(regHL)) : Return 12
            Case &H7F : bit(&H80, regA) : Return 8
            ' &H80 to &HBF clear one bit. The mask follows the same rule as the bit-test group,
            ' and the result is written back to the operand.
            Case &H80 : regB = bitRes(&H1, regB) : Return 8
            Case &H81 : regC = bitRes(&H1, regC) : Return 8
            Case &H82 : setD(bitRes(&H1, getD())) : Return 8
            Case &H83 : setE(bitRes(&H1, getE())) : Return 8
            Case &H84 : setH(bitRes(&H1, getH())) : Return 8
            Case &H85 : setL(bitRes(&H1, getL())) : Return 8
            ' Worked case &H96: (&H96 >> 3) And 7 = 2, which gives mask &H4, and the low bits are
            ' 6, which gives (HL). So bit 2 of the byte at regHL is cleared, and the case costs 15
            ' cycles.
            Case &H86 : pokeb(regHL, bitRes(&H1, peekb(regHL))) : Return 15
            Case &H87 : regA = bitRes(&H1, regA) : Return 8
            Case &H88 : regB = bitRes(&H2, regB) : Return 8
            Case &H89 : regC = bitRes(&H2, regC) : Return 8
            Case &H8A : setD(bitRes(&H2, getD())) : Return 8
            Case &H8B : setE(bitRes(&H2, getE())) : Return 8
            Case &H8C : setH(bitRes(&H2, getH())) : Return 8
            Case &H8D : setL(bitRes(&H2, getL())) : Return 8
            Case &H8E : pokeb(regHL, bitRes(&H2, peekb(regHL))) : Return 15
            Case &H8F : regA = bitRes(&H2, regA) : Return 8
            Case &H90 : regB = bitRes(&H4, regB) : Return 8
            Case &H91 : regC = bitRes(&H4, regC) : Return 8
            Case &H92 : setD(bitRes(&H4, getD())) : Return 8
            Case &H93 : setE(bitRes(&H4, getE())) : Return 8
            Case &H94 : setH(bitRes(&H4, getH())) : Return 8
            Case &H95 : setL(bitRes(&H4, getL())) : Return 8
            Case &H96 : pokeb(regHL, bitRes(&H4, peekb(regHL))) : Return 15
            Case &H97 : regA = bitRes(&H4, regA) : Return 8
            Case &H98 : regB = bitRes(&H8, regB) : Return 8
            Case &H99 : regC = bitRes(&H8, regC) : Return 8
            Case &H9A : setD(bitRes(&H8, getD())) : Return 8
            Case &H9B : setE(bitRes(&H8, getE())) : Return 8
            Case &H9C : setH(bitRes(&H8, getH())) : Return 8
            Case &H9D : setL(bitRes(&H8, getL())) : Return 8
            Case &H9E : pokeb(regHL, bitRes(&H8, peekb(regHL))) : Return 15
            Case &H9F : regA = bitRes(&H8, regA) : Return 8
            Case &HA0 : regB = bitRes(&H10, regB) : Return 8
            Case &HA1 : regC = bitRes(&H10, regC) : Return 8
            Case &HA2 : setD(bitRes(&H10, getD())) : Return 8
            Case &HA3 : setE(bitRes(&H10, getE())) : Return 8
            Case &HA4 : setH(bitRes(&H10, getH())) : Return 8
            Case &HA5 : setL(bitRes(&H10, getL())) : Return 8
            Case &HA6 : pokeb(regHL, bitRes(&H10, peekb(regHL))) : Return 15
            Case &HA7 : regA = bitRes(&H10, regA) : Return 8
            Case &HA8 : regB = bitRes(&H20, regB) : Return 8
            Case &HA9 : regC = bitRes(&H20, regC) : Return 8
            Case &HAA : setD(bitRes(&H20, getD())) : Return 8
            Case &HAB : setE(bitRes(&H20, getE())) : Return 8
            Case &HAC : setH(bitRes(&H20, getH())) : Return 8
            Case &HAD : setL(bitRes(&H20, getL())) : Return 8
            Case &HAE : pokeb(regHL, bitRes(&H20, peekb(regHL))) : Return 15
            Case &HAF : regA = bitRes(&H20, regA) : Return 8
            Case &HB0 : regB = bitRes(&H40, regB) : Return 8
            Case &HB1 : regC = bitRes(&H40, regC) : Return 8
            Case &HB2 : setD(bitRes(&H40, getD())) : Return 8
            Case &HB3 : setE(bitRes(&H40, getE())) : Return 8
            Case &HB4 : setH(bitRes(&H40, getH())) : Return 8
            Case &HB5 : setL(bitRes(&H40, getL())) : Return 8
            Case &HB6 : pokeb(regHL, bitRes(&H40, peekb(regHL))) : Return 15
            Case &HB7 : regA = bitRes(&H40, regA) : Return 8
            Case &HB8 : regB = bitRes(&H80, regB) : Return 8
            Case &HB9 : regC = bitRes(&H80, regC) : Return 8
            Case &HBA : setD(bitRes(&H80, getD())) : Return 8
            Case &HBB : setE(bitRes(&H80, getE())) : Return 8
            Case &HBC : setH(bitRes(&H80, getH())) : Return 8
            Case &HBD : setL(bitRes(&H80, getL())) : Return 8
            Case &HBE : pokeb(regHL, bitRes(&H80, peekb(regHL))) : Return 15
            Case &HBF : regA = bitRes(&H80, regA) : Return 8
            ' &HC0 to &HFF set one bit, using the same mask rule and write-back as the reset
            ' group. For example, &HFF sets bit 7 (&H80) of A.
            Case &HC0 : regB = bitSet(&H1, regB) : Return 8
            Case &HC1 : regC = bitSet(&H1, regC) : Return 8
            Case &HC2 : setD(bitSet(&H1, getD())) : Return 8
            Case &HC3 : setE(bitSet(&H1, getE())) : Return 8
            Case &HC4 : setH(bitSet(&H1, getH())) : Return 8
            Case &HC5 : setL(bitSet(&H1, getL())) : Return 8
            Case &HC6 : pokeb(regHL, bitSet(&H1, peekb(regHL))) : Return 15
            Case &HC7 : regA = bitSet(&H1, regA) : Return 8
            Case &HC8 : regB = bitSet(&H2, regB) : Return 8
            Case &HC9 : regC = bitSet(&H2, regC) : Return 8
            Case &HCA : setD(bitSet(&H2, getD())) : Return 8
            Case &HCB : setE(bitSet(&H2, getE())) : Return 8
            Case &HCC : setH(bitSet(&H2, getH())) : Return 8
            Case &HCD : setL(bitSet(&H2, getL())) : Return 8
            Case &HCE : pokeb(regHL, bitSet(&H2, peekb(regHL))) : Return 15
            Case &HCF : regA = bitSet(&H2, regA) : Return 8
            Case &HD0 : regB = bitSet(&H4, regB) : Return 8
            Case &HD1 : regC = bitSet(&H4, regC) : Return 8
            Case &HD2 : setD(bitSet(&H4, getD())) : Return 8
            Case &HD3 : setE(bitSet(&H4, getE())) : Return 8
            Case &HD4 : setH(bitSet(&H4, getH())) : Return 8
            Case &HD5 : setL(bitSet(&H4, getL())) : Return 8
            Case &HD6 : pokeb(regHL, bitSet(&H4, peekb(regHL))) : Return 15
            Case &HD7 : regA = bitSet(&H4, regA) : Return 8
            Case &HD8 : regB = bitSet(&H8, regB) : Return 8
            Case &HD9 : regC = bitSet(&H8, regC) : Return 8
            Case &HDA : setD(bitSet(&H8, getD())) : Return 8
            Case &HDB : setE(bitSet(&H8, getE())) : Return 8
            Case &HDC : setH(bitSet(&H8, getH())) : Return 8
            Case &HDD : setL(bitSet(&H8, getL())) : Return 8
            Case &HDE : pokeb(regHL, bitSet(&H8, peekb(regHL))) : Return 15
            Case &HDF : regA = bitSet(&H8, regA) : Return 8
            Case &HE0 : regB = bitSet(&H10, regB) : Return 8
            Case &HE1 : regC = bitSet(&H10, regC) : Return 8
            Case &HE2 : setD(bitSet(&H10, getD())) : Return 8
            Case &HE3 : setE(bitSet(&H10, getE())) : Return 8
            Case &HE4 : setH(bitSet(&H10, getH())) : Return 8
            Case &HE5 : setL(bitSet(&H10, getL())) : Return 8
            Case &HE6 : pokeb(regHL, bitSet(&H10, peekb(regHL))) : Return 15
            Case &HE7 : regA = bitSet(&H10, regA) : Return 8
            Case &HE8 : regB = bitSet(&H20, regB) : Return 8
            Case &HE9 : regC = bitSet(&H20, regC) : Return 8
            Case &HEA : setD(bitSet(&H20, getD())) : Return 8
            Case &HEB : setE(bitSet(&H20, getE())) : Return 8
            Case &HEC : setH(bitSet(&H20, getH())) : Return 8
            Case &HED : setL(bitSet(&H20, getL())) : Return 8
            Case &HEE : pokeb(regHL, bitSet(&H20, peekb(regHL))) : Return 15
            Case &HEF : regA = bitSet(&H20, regA) : Return 8
            Case &HF0 : regB = bitSet(&H40, regB) : Return 8
            Case &HF1 : regC = bitSet(&H40, regC) : Return 8
            Case &HF2 : setD(bitSet(&H40, getD())) : Return 8
            Case &HF3 : setE(bitSet(&H40, getE())) : Return 8
            Case &HF4 : setH(bitSet(&H40, getH())) : Return 8
            Case &HF5 : setL(bitSet(&H40, getL())) : Return 8
            Case &HF6 : pokeb(regHL, bitSet(&H40, peekb(regHL))) : Return 15
            Case &HF7 : regA = bitSet(&H40, regA) : Return 8
            Case &HF8 : regB = bitSet(&H80, regB) : Return 8
            Case &HF9 : regC = bitSet(&H80, regC) : Return 8
            Case &HFA : setD(bitSet(&H80, getD())) : Return 8
            Case &HFB : setE(bitSet(&H80, getE())) : Return 8
            Case &HFC : setH(bitSet(&H80, getH())) : Return 8
            Case &HFD : setL(bitSet(&H80, getL())) : Return 8
            Case &HFE : pokeb(regHL, bitSet(&H80, peekb(regHL))) : Return 15
            Case &HFF : regA = bitSet(&H80, regA) : Return 8
            ' Reached only if nxtpcb yields a value outside 0 to 255. No operand is touched, and 0
            ' cycles are reported.
            Case Else : Return 0
        End Select
    End Function

    ''' <summary>
    ''' Shifts an 8-bit value left by one and returns the result. It sets every flag field from that
    ''' result, where -1 means set and 0 means clear. The input is expected to be a byte. Any higher
    ''' bits are dropped by the mask, and only bit 7 decides the carry.
    ''' </summary>
    Function sla(ByVal ans As Integer) As Integer
        ' Bit 7 must be captured before ans is overwritten on the next line. Otherwise the bit
        ' that is shifted out would be lost, and the carry could not be set.
        Dim tc As Integer = IIf((ans And &H80) <> 0, -1, 0)
        ' Doubling shifts left and fills bit 0 with zero, and the And keeps only the low eight
        ' bits. For example, &H81 becomes &H102, which is masked to &H02, with tc = -1.
        ans = (ans * 2) And &HFF
        ' The sign flag and the two undocumented flags f3 and f5 copy the matching bits of the
        ' shifted result, not of the input.
        fS = IIf((ans And F_S) <> 0, -1, 0)
        f3 = IIf((ans And F_3) <> 0, -1, 0)
        f5 = IIf((ans And F_5) <> 0, -1, 0)
        ' Zero is set only when the masked result is 0. For example, an input of &H80 gives a
        ' result of 0, so both fZ and the carry are -1.
        fZ = IIf(ans = 0, -1, 0)
        ' Parity supplies the parity/overflow flag, computed from the 8-bit result.
        fPV = Parity(ans)
        ' Half-carry and subtract are always cleared by this shift.
        fH = 0
        fN = 0
        ' The carry flag receives the old bit 7 captured in tc.
        fC = tc
        ' Returns the masked byte, which the caller stores back into the register or memory
        ' location it came from.
        sla = ans
    End Function
End Class
