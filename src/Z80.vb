' Emulates a Z80 processor's register file and 8- and 16-bit arithmetic and logic operations,
' keeping each flag in its own Integer field rather than a packed F byte. Init_Processeur must run
' first: it fills the address-division tables and the Parity table, which and_a and daa_a read.
' The arithmetic helpers read regA and the flag fields, write the result back to regA or return
' it, and recompute the affected flags. daa_a builds a correction value and passes it to add_a or
' sub_a, then overwrites the carry and parity those calls produced.
Partial Public Class Z80


   ''' <summary>
   ''' Registers are held in Integers, so each helper masks its result to &amp;HFF or &amp;HFFFF
   ''' before storing it.
   ''' </summary>
   Public regA As Integer
   Public regHL As Integer
   Public regB As Integer
   Public regC As Integer
   Public regDE As Integer

   ' 5  Flags
   Public fS As Integer  ' Sign
   ''' <summary>
   ''' Each flag holds -1 when set and 0 when clear, the values CInt(CBool(...)) yields; daa_a tests
   ''' against -1 directly.
   ''' </summary>
   Public fZ As Integer  ' Zero
   Public f5 As Integer  ' Bit 5 Flag    d5
   Public fH As Integer  ' Half Carry
   Public f3 As Integer  ' Bit 3 Flag    d3
   Public fPV As Integer ' Parity/Overflow Flag
   Public fN As Integer  ' Add/Subtract flag
   Public fC As Integer  ' Carry

   ' Bit mask for the flags
   Public Const F_C As Integer = 1
   Public Const F_N As Integer = 2
   Public Const F_PV As Integer = 4
   Public Const F_3 As Integer = 8
   ' Other registers
   Public regAF_ As Integer
   Public regHL_ As Integer
   Public regBC_ As Integer
   Public regDE_ As Integer
   Public regIX As Integer     ' 16-bit register
   Public regIY As Integer     ' 16-bit register
   Public regID As Integer
   Public regID_Name As String
   Public regSP As Integer     ' Stack pointer
   Public regPC As Integer
   ' Interrupt register I
   Public intI As Integer
   ' Memory refresh register
   Public intR As Integer
   Public intRTemp As Integer
   ' 0: DI, 1: EI
   Public intIFF1 As Integer
   ' Backup of iff1
   Public intIFF2 As Integer
   ' Interrupt mode
   Public intIM As Integer
   Public Halt As Boolean = False

   ''' <summary>
   ''' Indexes reach &amp;H13FFF but each entry masks the address to 16 bits first, so for example
   ''' &amp;H10100 maps to the same values as &amp;H0100.
   ''' </summary>
   Public TabMemAddrDiv256(81919) As Integer
   Public TabMemAddrDiv2(81919) As Integer
   ''' <summary>
   ''' Entry i is -1 when i has an even number of set bits and 0 when odd; for example, 3 gives -1.
   ''' </summary>
   Public Parity(256) As Integer
   Dim isHector As Boolean


   Public Sub Init_Processeur(ByVal Machine As Boolean)
      isHector = Machine
      InitDivisionTables()
      initParity()
   End Sub


   Private Function Caractere_char(ByRef A As Byte) As String
      ' Both bounds are exclusive, so the space character and "z" themselves print as ".".
      If A > &H20 And A < &H7A Then '"z"
         Caractere_char = Chr(A)
      Else
         Caractere_char = "."
      End If

   End Function
   Private Function Caractere_hex(ByRef A As String) As String
      ' Hex converts the string numerically, and Right keeps two digits, so "10" becomes "0A".
      Caractere_hex = Right("00" & Hex(A), 2)
   End Function


   Private Function Caractere_hex4(ByRef A As String) As String
      Caractere_hex4 = Right("0000" & Hex(A), 4)
   End Function


   Private Sub InitDivisionTables()
      Dim addr As Integer
      For addr = 0 To &H13FFF


         ' Précalcul pour accélérer l'accès mémoire
         TabMemAddrDiv256(addr) = (addr And &HFFFF) \ 256
         TabMemAddrDiv2(addr) = (addr And &HFFFF) \ 2
      Next addr
   End Sub

   Private Sub initParity()
      Dim i, j, p As Integer
      For i = 0 To &HFF
         ' p starts at -1 (even) and is flipped by Not for each set bit, so 7 (three bits) ends at
         ' 0.
         p = -1
         For j = 0 To 7
            If i And Math.Pow(2, j) Then
               p = Not p
            End If
         Next
         Parity(i) = p
      Next i
   End Sub


   ' ADC operation
   Private Sub adc_a(ByVal b As Integer) '8 bit
      Dim l, a As Integer
      ' l is the carry-in and stays 0 when fC is clear.
      If fC Then l = 1
      ' Compute
      Dim val As Integer = regA + b + l
      a = val And &HFF
      ' Flags

      fS = CInt(CBool(a And F_S))
      f3 = CInt(CBool(a And F_3))
      f5 = CInt(CBool(a And F_5))

      fZ = CInt(a = 0)
      ' Bit 8 of the unmasked sum is the carry out; &HFF + 1 gives &H100, so fC is -1, a is 0 and
      ' fZ is -1.
      fC = CInt(CBool(val And 256))

      ' Overflow requires both operands to share a sign bit and the result's sign to differ; &H7F
      ' + 1 = &H80 sets fPV.
      fPV = CInt(CBool((regA Xor (Not b And &HFFFF)) And (regA Xor a) And &H80))
      ' Half carry is the carry out of bit 3, including the carry-in.
      fH = CInt(CBool(((regA And &HF) + (b And &HF) + l) And &H10))
      fN = 0
      ' Save result
      regA = a
   End Sub


   ' ADD operation
   Private Sub add_a(ByVal b As Integer) ' 8 bit
      Dim a As Integer
      Dim val As Integer = regA + b
      a = val And &HFF
      ' Flags
      fS = CInt(CBool(a And F_S))
      f3 = CInt(CBool(a And F_3))
      f5 = CInt(CBool(a And F_5))
      fZ = CInt(a = 0)
      fC = CInt(CBool(val And 256))
      fPV = CInt(CBool((regA Xor (Not b And &HFFFF)) And (regA Xor a) And &H80))
      fH = CInt(CBool(((regA And 15) + (b And 15)) And &H10))
      fN = 0
      ' Save result
      regA = a
   End Sub


   ' 16 bit add helper
   Private Function adc16(ByVal a As Integer, ByVal b As Integer) As Integer
      Dim l, val, v As Integer
      If fC Then l = 1
      ' Compute
      val = a + b + l
      v = val And &HFFFF
      ' Flags
      fS = CInt(CBool(v And &H8000))
      ' For 16-bit results the flags come from the high byte: bits 11 and 13 play the role of bits
      ' 3 and 5, and fH is the carry out of bit 11.
      f3 = CInt(CBool(v And 2048))
      f5 = CInt(CBool(v And 8192))
      fZ = CInt(v = 0)
      fC = CInt(CBool(val And &H10000))
      fPV = CInt(CBool((a Xor (Not b And &HFFFF)) And (a Xor v) And &H8000))
      fH = CInt(CBool(((a And &HFFF) + (b And &HFFF) + l) And &H1000))
      fN = 0
      ' Save result
      adc16 = v


   End Function

   ' 16 bit add helper
   Private Function add16(ByVal a As Integer, ByVal b As Integer) As Integer
      Dim val, v As Integer

      ' Compute
      val = a + b

      v = val And &HFFFF
      ' Flags

      f3 = CInt(CBool(v And 2048))
      f5 = CInt(CBool(v And 8192))
      fC = CInt(CBool(val And &H10000))

      fH = CInt(CBool(((a And &HFFF) + (b And &HFFF)) And &H1000))
      fN = 0

      ' Save result
      add16 = v
   End Function


   ' AND
   Private Sub and_a(ByVal b As Integer) ' 8 bit

      regA = regA And b
      ' Compute flags

      fS = CInt(CBool(regA And F_S))
      f3 = CInt(CBool(regA And F_3))
      f5 = CInt(CBool(regA And F_5))

      ' AND always sets half carry and clears carry; PV reports the parity of the result.
      fH = -1
      fPV = Parity(regA)
      fZ = CInt(regA = 0)
      fN = 0
      fC = 0
   End Sub

   ' Instruction BIT n,(HL)
   Private Sub bit(ByVal b As Integer, ByVal r As Integer) ' 8 bit
      ' b is a single-bit mask and r the tested value, so val is -1 when that bit is set.
      Dim val As Integer = CInt(CBool(r And b))

      fN = 0
      fH = -1
      f3 = CInt(CBool(r And F_3))
      f5 = CInt(CBool(r And F_5))
      If b = F_S Then
         fS = val
      Else
         fS = 0
      End If

      ' Z and PV are both set when the tested bit is 0; S follows the bit only when bit 7 is
      ' tested.
      fZ = Not val
      fPV = fZ
   End Sub


   ' Reset a bit
   Private Function bitRes(ByVal bit As Integer, ByVal val As Integer) As Integer ' 8 bit
      ' The complement is cut to 16 bits so that bits above the register width stay clear.
      bitRes = val And (Not bit And &HFFFF)
   End Function

   ' Set a bit
   Public Function bitSet(ByVal bit As Integer, ByVal val As Integer) As Integer ' 8 bit
      bitSet = val Or bit
   End Function

   ' CCF
   ' Flip carry flag
   Private Sub ccf()
      f3 = CInt(CBool(regA And F_3))
      f5 = CInt(CBool(regA And F_5))
      ' H takes the old carry before C is inverted, so this order is required.
      fH = fC
      fN = 0
      fC = Not fC
   End Sub

   ' CP
   Public Sub cp_a(ByVal b As Integer) ' 8 bit
      Dim a As Integer = regA
      Dim r, val As Integer
      ' When b > a the difference is negative and its two's-complement bit 8 is set; for a=1, b=2,
      ' r is &HFF and fC is -1.
      val = a - b
      r = val And &HFF

      fS = CInt(CBool(r And F_S))
      ' Bits 3 and 5 are copied from the operand, not from the result.
      f3 = CInt(CBool(b And F_3))
      f5 = CInt(CBool(b And F_5))

      fN = -1
      fZ = CInt(r = 0)
      fC = CInt(CBool(val And 256))
      fH = CInt(CBool(((a And 15) - (b And 15)) And &H10))
      fPV = CInt(CBool(((a Xor b) And (a Xor r)) And F_S))
   End Sub

   ' CPL
   ' Complement (bit-wise logic negation)
   Private Sub cpl_a()
      ' Compute
      regA = (regA Xor &HFF) And &HFF
      ' Flags
      f3 = CInt(CBool(regA And F_3))
      f5 = CInt(CBool(regA And F_5))
      fH = -1
      fN = -1
      ' fPV preserved
      ' fZ preserved
      ' fS preserved
   End Sub

   ' DAA
   ' Decimal adjust for addition/subtraction operations
   Private Sub daa_a()
      Dim a As Integer = regA
      Dim f As Integer = fC
      Dim v As Integer

      ' Example: A=&H9A with fH and fC clear; the low nibble exceeds 9 (adds 6), A exceeds &H8F
      ' with that nibble (adds &H60), and A exceeds &H99 (forces carry), so adding &H66 gives &H00
      ' with fC -1.
      If fH = -1 Or (a And &HF) > 9 Then
         v = v Or &H6
      End If

      If f = -1 Or a > &H9F Then
         v = v Or &H60
      End If

      If a > &H8F And (a And &HF) > 9 Then
         v = v Or &H60
      End If

      If a > &H99 Then
         f = -1
      End If

      If fN = -1 Then
         sub_a(v)
      Else
         add_a(v)
      End If

      a = regA

      ' fC and fPV are set after add_a or sub_a because those calls overwrite them.
      fC = f
      fPV = Parity(a)
   End Sub

   ' Decrement a 16 bit value (no flags)
   Private Function dec16(ByVal a As Integer) As Integer
      ' Subtraction binds tighter than And, so 0 wraps to &HFFFF.
      dec16 = a - 1 And &HFFFF
   End Function

   Private Sub ex_af_af()
      ' The live pair goes through getAF and setAF, so the separate flag fields are included in
      ' the swap.
      Dim bak As Integer = getAF()
      setAF(regAF_)
      regAF_ = bak
   End Sub




End Class
