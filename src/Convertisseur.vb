''' <summary>
''' Turns a numbered series of bitmaps into a stream of 4-byte records that set 2-bit pixel codes at
''' memory addresses, with one sound value folded into bits 6-7 of each record's first byte. It also
''' turns a WAV, read one byte per sample, into a .snd file whose samples sit in bit 7.
''' Bffmpeg_Click fills the bitmap folder, ButtonTrait_Click writes the .snd, and Button1_Click
''' reads both to write the film. Pixel, stride, Palette and Gamma are shared by the per-pixel
''' helpers, which work only once Button1_Click has sized Pixel and loaded a frame. IndexSon is the
''' read position for both sound readers, so each caller sets it to 1024 before its first read.
''' </summary>
Public Class Convertisseur

    ''' <summary>
    ''' Holds one pixel colour as red, green and blue bytes; both operators compare all three
    ''' channels, so two colours that differ in any one channel are unequal.
    ''' </summary>
    Public Structure Coul
        Public R As Byte
        Public V As Byte
        Public B As Byte
        Public Shared Operator <>(ByVal h1 As Coul, ByVal h2 As Coul) As Boolean
            If (h1.R <> h2.R) Or (h1.V <> h2.V) Or (h1.B <> h2.B) Then
                Return True
            Else
                Return False
            End If
        End Operator
        Public Shared Operator =(ByVal h1 As Coul, ByVal h2 As Coul) As Boolean
            If (h1.R <> h2.R) Or (h1.V <> h2.V) Or (h1.B <> h2.B) Then
                Return False
            Else
                Return True
            End If
        End Operator
    End Structure
    Dim Name_Hec As String = ""
    ''' <summary>
    ''' Frame size in pixels, set by Calcul_Resolution, where WidthBmp is always 4 times Resol_H and
    ''' so a multiple of 4.
    ''' </summary>
    Dim WidthBmp As Integer
    Dim HeightBmp As Integer
    ''' <summary>
    ''' These three initialisers run while WidthBmp is still 0, so Button1_Click recomputes them
    ''' before use. offset is the row padding: 3*W is congruent to -W mod 4, so adding W mod 4 makes
    ''' a 24-bit row a multiple of 4 bytes. For example, W=114 gives 342+2=344; for the widths
    ''' Calcul_Resolution produces, offset is 0.
    ''' </summary>
    Dim offset As Integer = WidthBmp Mod 4
    Dim stride As Integer = WidthBmp * 3 + offset
    Dim Taille As Long = stride * HeightBmp - 1
    ''' <summary>
    ''' Raw frame bytes, blue, green and red per pixel, with stride bytes per row; Taille is the
    ''' last index, so the array holds stride*HeightBmp bytes.
    ''' </summary>
    Dim Pixel(Taille) As Byte
    ''' <summary>
    ''' Two-bit codes of the four pixels in the group being encoded; only indices 0 to 3 are used.
    ''' </summary>
    Dim Grey(4) As Integer
    ''' <summary>
    ''' The four colours of the current frame. A pixel's code is its slot index, so Button1_Click
    ''' keeps the slot order from frame to frame when the colours stay the same.
    ''' </summary>
    Dim Palette(3) As Coul
    ''' <summary>
    ''' Luminance threshold taken from TrackGamma and used by Gris.
    ''' </summary>
    Dim Gamma As Integer
    Dim X_Old As Integer = 0
    ''' <summary>
    ''' First row to encode in the next pass; it is above 0 only after a frame was cut because too
    ''' many groups changed.
    ''' </summary>
    Dim Y_Old As Integer = 0
    Const CH = "C:\Users\user01\Desktop\"
    Dim Chemin As String = CH, CheminFFMPEG As String = CH, CheminListBMP As String = CH, CheminSon As String = CH, CheminDest As String = CH
    Dim FichierSon As System.IO.FileStream
    ''' <summary>
    ''' Current 1024-byte block of the .snd file. IndexSon indexes it, and any value past 1023
    ''' requests the next block.
    ''' </summary>
    Dim OctetSon(1023) As Byte
    Dim IndexSon As Integer
    ''' <summary>
    ''' Records of one frame before they are written; Index_Buff is the fill count and goes back to
    ''' 0 after each write.
    ''' </summary>
    Dim Buffer(66280) As Byte
    Dim Index_Buff As Integer = 0
    Dim Donnee_Source() As Byte
    Dim Name_Wav, Name_HecSon As String
    Dim FichierWav As System.IO.FileStream
    Dim OctetWav(1023) As Byte
    ''' <summary>
    ''' Output .snd written by ButtonTrait_Click; OctetHec and IndexHec form its 1024-byte write
    ''' block.
    ''' </summary>
    Dim FichierHec As System.IO.FileStream
    Dim SW As System.IO.StreamWriter
    Dim OctetHec(1023) As Byte
    Dim IndexHec As Integer
    ''' <summary>
    ''' Set once a WAV and an output .snd have been chosen; ButtonTrait_Click does not run until
    ''' both are set.
    ''' </summary>
    Dim Flag_Wav As Boolean = False
    Dim Flag_Hec As Boolean = False
    Dim COCO As Byte = 0
    ''' <summary>
    ''' Counts equal channels between two colours, from 0 to 3. For example, (255,0,0) against
    ''' (255,255,0) gives 2, because red and blue match. Button1_Click uses these counts to pair new
    ''' palette colours with old slots.
    ''' </summary>
    Public Function Niv(ByVal h1 As Coul, ByVal h2 As Coul) As Byte
        Dim Q As Byte
        Q = 0
        If (h1.R = h2.R) Then Q = Q + 1
        If (h1.V = h2.V) Then Q = Q + 1
        If (h1.B = h2.B) Then Q = Q + 1
        Return Q
    End Function
    ''' <summary>
    ''' Saves the folder settings and hides the form rather than closing it, so the fields keep
    ''' their values for the next time it is shown.
    ''' </summary>
    Private Sub BPExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BPExit.Click
        MAJ_Param()
        Me.Visible = False
    End Sub
    ''' <summary>
    ''' Packs two .snd bytes into one value. Bit 7 of the first byte stays at bit 7, and bit 7 of
    ''' the second moves to bit 6 (&amp;H80 / 2 = &amp;H40), so the result is 0, 64, 128 or 192.
    ''' IndexSon steps by 2 from 0 and so stays even, which means the second read reaches at most
    ''' 1023 before the refill at 1024.
    ''' </summary>
    Private Function Pop_Son_Video() As Byte
        Dim O1, O2 As Byte
        If (FichierSon.CanRead And IndexSon > 1023) Then FichierSon.Read(OctetSon, 0, 1024)
        If (IndexSon > 1023) Then IndexSon = 0
        ' Only bit 7 of a sound byte is a sample (&H80 or 0): the &H01 bytes that end a .snd
        ' count as silence instead of adding 1 to a record's jump or zero byte.
        O1 = OctetSon(IndexSon) And &H80
        IndexSon += 1
        O2 = (OctetSon(IndexSon) And &H80) / 2
        IndexSon += 1
        Pop_Son_Video = (O1 + O2)
    End Function
    ''' <summary>
    ''' Appends one byte at Index_Buff; each record is built from four calls.
    ''' </summary>
    Private Sub Push_Buffer(ByRef Octet As Byte)
        Buffer(Index_Buff) = Octet
        Index_Buff += 1
    End Sub
    ''' <summary>
    ''' Encodes each bitmap as records and writes them to the output file. A record whose first byte
    ''' is 0 is followed by an address high byte, an address low byte and one data byte. A first
    ''' byte of 1 to 63 is a jump from the last address and is followed by three data bytes for
    ''' consecutive addresses. Once a frame's records are built, a sound value is added into bits
    ''' 6-7 of each first byte, which is why jumps stay below 64.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim Nb_Remp, N As Integer
        Dim Adr, Adr_old As Integer
        Dim Mode_BR As Boolean = CheckBR.Checked
        Dim fvid As System.IO.FileStream
        Dim bm As Bitmap
        Dim bd As Imaging.BitmapData
        Dim Nb_Couleur, Seuil_Frag As Integer
        Dim li_Bmp As String
        Dim Nb_Modif, Seuil_Remp, Saut As Integer
        ' Codes last sent for each pixel, indexed (X, Y). It starts at all zeros on each run and
        ' is the reference that decides which groups need records.
        Dim ColorCode(WidthBmp, HeightBmp) As Integer
        Dim CODE_ACTIF As Integer = 1
        Dim Palette_new(3) As Coul
        Dim Color_Active As Coul
        Dim IMG1, IMG2 As Integer
        ' Stays True until the first frame has been sent in full, including every part of it when
        ' it is split.
        Dim NEW_PIC As Boolean
        Dim Color_New(WidthBmp, HeightBmp) As Integer
        Dim code(3) As Byte
        Dim X, Y, X4 As Integer
        Dim Niveau(,) As Object
        Dim NumCoul0, NumCoul1, NumCoul2, NumCoul3 As Byte
        Dim NomL() As String

        ' Name_Hec comes from ButtonSon_Click or from the setting read at load; no video is built
        ' without a sound file.
        If (Name_Hec = "") Then
            MsgBox("Chargez un fichier son d'abord !")
            Exit Sub
        End If
        Trace.Text = ""
        FichierSon = New System.IO.FileStream(Name_Hec, System.IO.FileMode.Open)
        FichierSon.Position = 0
        ' Past 1023, so the first Pop_Son_Video reads the file's first block.
        IndexSon = 1024

        Label10.Visible = False
        ' Recomputed here because the field initialisers ran while WidthBmp was 0.
        offset = WidthBmp Mod 4
        stride = WidthBmp * 3 + offset
        Taille = stride * HeightBmp - 1
        ReDim Pixel(Taille)
        ' IMG1 is incremented before each read, so a start of 0 with a count of 10 reads img00001
        ' to img00010. A count of 0 sets IMG2 to 0, which an incremented nonnegative start never
        ' equals, so the loop then runs until a file is missing.
        IMG1 = NumericStart.Value
        If Not (NumericNombre.Value = 0) Then
            IMG2 = IMG1 + NumericNombre.Value
        Else
            IMG2 = 0
        End If
        Try
            ' If the output file cannot be created, the sound file opened above is closed before
            ' the error goes on to the caller.
            fvid = New System.IO.FileStream(CheminDest + "/" + TNomFile.Text + "." + TNomExt.Text, IO.FileMode.Create)
        Catch
            FichierSon.Close()
            Throw
        End Try
        ' In Mode_BR the file starts with one absolute record that sets address 2052 (bytes 8 and
        ' 4) to 1. It is written directly rather than through Buffer, so no sound is added to it.
        If Mode_BR Then
            Adr = 2052
            code(0) = 0
            code(1) = (Adr And &HFF00) >> 8
            code(2) = Adr And &HFF
            code(3) = 1
            Buffer(N) = code(0)
            N += 1
            Buffer(N) = code(1)
            N += 1
            Buffer(N) = code(2)
            N += 1
            Buffer(N) = code(3)
            N += 1
            fvid.Write(Buffer, 0, N)
            N = 0
        End If
        Seuil_Frag = NumericFrag.Value
        Seuil_Remp = NumericRemp.Value
        NEW_PIC = True
        ' A split last frame of a previous film leaves Y_Old past 0: this film starts at the top.
        Y_Old = 0
        ' Every slot starts as black, so the first frame's colours are matched against an
        ' all-black palette.
        For Couleur As Integer = 0 To 3
            Palette(Couleur).R = 0
            Palette(Couleur).V = 0
            Palette(Couleur).B = 0
        Next Couleur

        Do
            IMG1 += 1
            li_Bmp = "img" + Strings.Right("00000" + IMG1.ToString(), 5) + ".bmp"
            li_Bmp = CheminListBMP + "/" + li_Bmp
            bm = Image.FromFile(li_Bmp)
            ' LockBits asks for 24-bit pixels, so Pixel receives stride-padded blue, green and red
            ' rows whatever the file's own format is.
            bd = bm.LockBits(New Rectangle(0, 0, WidthBmp, HeightBmp), Imaging.ImageLockMode.ReadWrite, Imaging.PixelFormat.Format24bppRgb)
            System.Runtime.InteropServices.Marshal.Copy(bd.Scan0, Pixel, 0, Pixel.Length)
            bm.UnlockBits(bd)
            ' The bitmap of the previous frame is disposed when this one replaces it in the
            ' picture box.
            If PictureBox1.Image IsNot Nothing Then PictureBox1.Image.Dispose()
            PictureBox1.Image = bm
            Application.DoEvents()
            ' In colour mode the palette is rebuilt from this frame and matched against the last
            ' one. In black-and-white mode Palette is left unchanged, and Gris supplies codes 0
            ' and 2.
            If Not CheckNb.Checked Then
                Nb_Couleur = 0
                ' Palette_new keeps the previous palette while Palette is refilled with this
                ' frame's colours in the order they first appear, scanning rows from top to
                ' bottom.
                For Couleur As Integer = 0 To 3
                    Palette_new(Couleur).R = Palette(Couleur).R
                    Palette_new(Couleur).V = Palette(Couleur).V
                    Palette_new(Couleur).B = Palette(Couleur).B
                Next Couleur
                For Y = 0 To HeightBmp - 1
                    For X = 0 To WidthBmp - 1
                        Color_Active = ExtractColor(X, Y, Pixel)
                        Select Case Nb_Couleur
                            Case 0
                                Palette(0).R = Color_Active.R
                                Palette(0).V = Color_Active.V
                                Palette(0).B = Color_Active.B
                                Nb_Couleur = 1
                            Case 1
                                If Palette(0) <> Color_Active Then
                                    Palette(1).R = Color_Active.R
                                    Palette(1).V = Color_Active.V
                                    Palette(1).B = Color_Active.B
                                    Nb_Couleur = 2
                                End If
                            Case 2
                                If Palette(0) <> Color_Active And Palette(1) <> Color_Active Then
                                    Palette(2).R = Color_Active.R
                                    Palette(2).V = Color_Active.V
                                    Palette(2).B = Color_Active.B
                                    Nb_Couleur = 3
                                End If
                            Case 3
                                If Palette(0) <> Color_Active And Palette(1) <> Color_Active And Palette(2) <> Color_Active Then
                                    Palette(3).R = Color_Active.R
                                    Palette(3).V = Color_Active.V
                                    Palette(3).B = Color_Active.B
                                    Nb_Couleur = 4
                                End If
                            ' A pixel outside the four slots gets no slot: it is counted and
                            ' reported, with a prompt each time, and Color_Search later codes it
                            ' as 0. Answering No closes both files and stops the conversion.
                            Case Is >= 4
                                If Palette(0) <> Color_Active And Palette(1) <> Color_Active And Palette(2) <> Color_Active And Palette(3) <> Color_Active Then
                                    Nb_Couleur += 1
                                    Trace.AppendText("erreur de +4 couleurs !" + vbCr)
                                    If MsgBoxResult.No = MsgBox("On continu ?", MsgBoxStyle.YesNo, "Erreur plus de 4 couleurs sur image !") Then
                                        FichierSon.Close()
                                        fvid.Close()
                                        Exit Sub
                                    End If
                                End If
                        End Select
                    Next X
                Next Y
                ' Niveau(Ligne, Colonne) holds how many channels new colour Ligne shares with old
                ' slot Colonne.
                Niveau = New Object(3, 3) {}
                For Ligne As Integer = 0 To 3
                    For Colonne As Integer = 0 To 3
                        Niveau(Ligne, Colonne) = Niv(Palette(Ligne), Palette_new(Colonne))
                    Next Colonne
                Next Ligne
                Nb_Modif = 0
                ' Pairs new colours with old slots, best match first. When a pair has the current
                ' level, row Ligne is set to 255 so that colour is not matched again, and the
                ' colour is copied into slot Colonne. Nb_Modif counts the exact matches.
                For Niv_Cible As Integer = 3 To 0 Step -1
                    For Colonne As Integer = 0 To 3
                        For Ligne As Integer = 0 To 3
                            If Niveau(Ligne, Colonne) = Niv_Cible Then
                                Niveau(Ligne, 0) = 255
                                Niveau(Ligne, 1) = 255
                                Niveau(Ligne, 2) = 255
                                Niveau(Ligne, 3) = 255
                                Palette_new(Colonne).R = Palette(Ligne).R
                                Palette_new(Colonne).V = Palette(Ligne).V
                                Palette_new(Colonne).B = Palette(Ligne).B
                                If Niv_Cible = 3 Then Nb_Modif += 1
                            End If
                        Next Ligne
                    Next Colonne
                Next Niv_Cible
                ' Four exact matches mean the same four colours as before, so Palette takes the
                ' old slot order; unchanged pixels then keep their codes and produce no records.
                If Nb_Modif = 4 Then
                    For Couleur As Integer = 0 To 3
                        Palette(Couleur).R = Palette_new(Couleur).R
                        Palette(Couleur).V = Palette_new(Couleur).V
                        Palette(Couleur).B = Palette_new(Couleur).B
                    Next Couleur
                Else
                    NomL = New String() {"Noir", "Rouge", "Vert", "Jaune", "Bleu", "Magneta", "Cyan", "Blanc"}
                    ' Otherwise the palette is sent in first-seen order. Each colour becomes a
                    ' 3-bit number: 1 for red, 2 for green and 4 for blue whenever that channel is
                    ' nonzero. So (255,255,0) becomes 3, and (128,0,0) becomes the same number as
                    ' (255,0,0).
                    NumCoul0 = 0
                    NumCoul1 = 0
                    NumCoul2 = 0
                    NumCoul3 = 0
                    code(3) = 0
                    If Palette(0).R <> 0 Then NumCoul0 = NumCoul0 + 1
                    If Palette(0).V <> 0 Then NumCoul0 = NumCoul0 + 2
                    If Palette(0).B <> 0 Then NumCoul0 = NumCoul0 + 4
                    If Palette(1).R <> 0 Then NumCoul1 = NumCoul1 + 1
                    If Palette(1).V <> 0 Then NumCoul1 = NumCoul1 + 2
                    If Palette(1).B <> 0 Then NumCoul1 = NumCoul1 + 4
                    If Palette(2).R <> 0 Then NumCoul2 = NumCoul2 + 1
                    If Palette(2).V <> 0 Then NumCoul2 = NumCoul2 + 2
                    If Palette(2).B <> 0 Then NumCoul2 = NumCoul2 + 4
                    If Palette(3).R <> 0 Then NumCoul3 = NumCoul3 + 1
                    If Palette(3).V <> 0 Then NumCoul3 = NumCoul3 + 2
                    If Palette(3).B <> 0 Then NumCoul3 = NumCoul3 + 4
                    ' Two absolute records follow. Address 4096 gets slot 0 in bits 0-2 and slot 2
                    ' in bits 3-5, and address 6144 gets slots 1 and 3. For example, black in slot
                    ' 0 and yellow in slot 2 give 0 + 3*8 = 24.
                    Push_Buffer(0)
                    Adr = 4096
                    Adr_old = Adr
                    Push_Buffer((Adr And &HFF00) >> 8)
                    Push_Buffer(Adr And &HFF)
                    Push_Buffer(NumCoul0 + NumCoul2 * 8)
                    Push_Buffer(0)
                    Adr = 6144
                    Adr_old = Adr
                    Push_Buffer((Adr And &HFF00) >> 8)
                    Push_Buffer(Adr And &HFF)
                    Push_Buffer(NumCoul1 + NumCoul3 * 8)
                    Application.DoEvents()
                End If
            End If
            ' From here Nb_Modif counts the groups sent in this frame. Adr_old starts far above
            ' any address, so the first group's Saut is negative and that group always gets an
            ' absolute record.
            Nb_Modif = 0
            Taille = 0
            N = 0
            Adr_old = 393215
            ' A split frame resumes at row Y_Old, taken from the next bitmap.
            For Y = Y_Old To HeightBmp - 1
                ' Pixels are handled in groups of four, one output byte per group, with pixel X in
                ' bits 0-1 and pixel X+3 in bits 6-7.
                For X = 0 To WidthBmp - 4 Step 4
                    Grey(0) = Color(X + 0, Y, Pixel)
                    Grey(1) = Color(X + 1, Y, Pixel)
                    Grey(2) = Color(X + 2, Y, Pixel)
                    Grey(3) = Color(X + 3, Y, Pixel)
                    ' NEW_PIC forces every group of the first frame to be sent, down to its last
                    ' row when it is split. After that, only groups whose four codes differ from
                    ' ColorCode, the copy of what was last sent, produce records.
                    If ColorCode(X, Y) <> Grey(0) Or ColorCode(X + 1, Y) <> Grey(1) Or ColorCode(X + 2, Y) <> Grey(2) Or ColorCode(X + 3, Y) <> Grey(3) Or NEW_PIC Then
                        Nb_Modif += 1
                        ColorCode(X + 0, Y) = Grey(0)
                        ColorCode(X + 1, Y) = Grey(1)
                        ColorCode(X + 2, Y) = Grey(2)
                        ColorCode(X + 3, Y) = Grey(3)
                        If Mode_BR Then
                            ' One address per group. For example, X=8 and Y=2 give 49152 + 2 + 128
                            ' = 49282 in the usual mode, or 16384 + 2 + 64 = 16450 in Mode_BR. X
                            ' is a multiple of 4, so X / 4 is exact.
                            Adr = 16384 + X / 4 + Y * 32
                        Else
                            Adr = 49152 + X / 4 + Y * 64
                        End If
                        ' Saut is the distance from the last address written. A value from 1 to 63
                        ' fits the jump form; anything else needs an absolute record.
                        Saut = Adr - Adr_old
                        If Saut < 64 And Saut > 0 Then
                            Push_Buffer(Saut)
                            Push_Buffer(Grey(3) << 6 Or Grey(2) << 4 Or Grey(1) << 2 Or Grey(0))
                            X4 = X
                            ' A jump record always carries three data bytes: this group and the
                            ' next two, sent whether or not they changed and stored in ColorCode.
                            ' Adr_old ends at the third address, so a change right after it gives
                            ' Saut 1. For example, Adr_old 49282 and a change at 49290 give Saut
                            ' 8.
                            For Boucle As Integer = 1 To 2
                                X += 4
                                X4 += 4
                                If Mode_BR Then
                                    Adr_old = 16384 + X4 / 4 + Y * 32
                                Else
                                    Adr_old = 49152 + X4 / 4 + Y * 64
                                End If
                                ' Past the row's last group, the slot is padded with 0 and X is
                                ' stepped back, so the outer Next X still ends the row after its
                                ' last group.
                                If X4 <= WidthBmp - 4 Then
                                    Grey(0) = Color(X + 0, Y, Pixel)
                                    Grey(1) = Color(X + 1, Y, Pixel)
                                    Grey(2) = Color(X + 2, Y, Pixel)
                                    Grey(3) = Color(X + 3, Y, Pixel)
                                    ColorCode(X + 0, Y) = Grey(0)
                                    ColorCode(X + 1, Y) = Grey(1)
                                    ColorCode(X + 2, Y) = Grey(2)
                                    ColorCode(X + 3, Y) = Grey(3)
                                    Push_Buffer(Grey(3) << 6 Or Grey(2) << 4 Or Grey(1) << 2 Or Grey(0))
                                Else
                                    X -= 4
                                    Push_Buffer(0)
                                End If
                            Next Boucle
                        Else
                            Push_Buffer(0)
                            If Mode_BR Then
                                Adr = 16384 + X / 4 + Y * 32
                            Else
                                Adr = 49152 + X / 4 + Y * 64
                            End If
                            Push_Buffer((Adr And &HFF00) >> 8)
                            Push_Buffer(Adr And &HFF)
                            Push_Buffer(Grey(3) << 6 Or Grey(2) << 4 Or Grey(1) << 2 Or Grey(0))
                            ' An absolute record covers a single group, so the next jump is
                            ' measured from that group's address.
                            Adr_old = Adr
                        End If
                    End If
                Next X
                ' Nb_Modif accumulates over the rows. Once it reaches Seuil_Frag after a row, the
                ' frame is cut there: Y_Old keeps that row, and Y is pushed past the last row to
                ' leave the loop.
                If Nb_Modif >= Seuil_Frag Then
                    If Nb_Modif <= 0 Then
                        Nb_Modif -= 1
                    Else
                        Y_Old = Y
                        Trace.AppendText("Image trop chargée à Y=" + Y.ToString() + vbLf)
                        Y = HeightBmp + 4
                    End If
                End If
            Next Y
            ' Below the threshold, the frame ended normally, so the next pass starts at row 0.
            If Nb_Modif < Seuil_Frag Then
                Y_Old = 0
            End If
            ' After a complete frame other than the first, filler records for address 49151 with
            ' data 0 are added until Nb_Remp reaches Seuil_Remp. Nb_Remp starts from the count
            ' saved at the end of the previous pass. Each filler record also carries a sound
            ' value, so filler adds samples when few groups were sent.
            While Nb_Remp < Seuil_Remp And Not NEW_PIC And Y_Old = 0
                Nb_Remp += 1
                Push_Buffer(0)
                Adr = 49151
                Adr_old = Adr
                Push_Buffer((Adr And &HFF00) >> 8)
                Push_Buffer(Adr And &HFF)
                Push_Buffer(0)
            End While
            ' Every record's first byte is 0 or a jump from 1 to 63, so adding 0, 64, 128 or 192
            ' sets bits 6-7 and leaves the rest unchanged. Each record receives one sound value.
            For Pos As Integer = 0 To Index_Buff - 4 Step 4
                Buffer(Pos) += Pop_Son_Video()
            Next Pos
            ' NEW_PIC stays True through every part of a split first frame.
            If Y_Old = 0 Then NEW_PIC = False
            Nb_Remp = Nb_Modif
            fvid.Write(Buffer, 0, Index_Buff)
            Index_Buff = 0
            Application.DoEvents()
            ' Name of the next bitmap, used by the existence test that ends the loop.
            li_Bmp = "img" + Strings.Right("00000" + (IMG1 + 1).ToString(), 5) + ".bmp"
        Loop Until Not FileIO.FileSystem.FileExists(CheminListBMP + "/" + li_Bmp) Or IMG1 = IMG2
        ' A closing record of 0, 1, 1, 0 (address 257, data 0) ends the film.
        N = 0
        Buffer(N) = 0
        N += 1
        Buffer(N) = 1
        N += 1
        Buffer(N) = 1
        N += 1
        Buffer(N) = 0
        N += 1
        fvid.Write(Buffer, 0, N)
        N = 0
        fvid.Close()
        FichierSon.Close()
        Label10.Visible = True
    End Sub


    ''' <summary>
    ''' Codes a pixel for black-and-white mode from its luminance. For example, red 200, green 100
    ''' and blue 50 give (15200 + 15100 + 1400) &gt;&gt; 8 = 123, which is code 2 with Gamma 100 and
    ''' code 0 with Gamma 130.
    ''' </summary>
    Public Function Gris(ByVal xg As Integer, ByVal yg As Integer, ByRef Tbl_Pixel As Byte()) As Byte
        Dim Lb, Luminance, Lv, Lr As Integer
        Lb = Tbl_Pixel(xg * 3 + yg * stride)
        Lv = Tbl_Pixel(xg * 3 + 1 + yg * stride)
        Lr = Tbl_Pixel(xg * 3 + 2 + yg * stride)
        ' Bytes 0, 1 and 2 are blue, green and red (Format24bppRgb). The weights 76, 151 and 28
        ' apply to red, green and blue and sum to 255, so Luminance ranges over 0..254 (white:
        ' 65025 >> 8 = 254). In black-and-white mode only codes 0 and 2 are used.
        Luminance = (((76 * Lr) + (151 * (Lv)) + (28 * (Lb))) >> 8)
        If Luminance > Gamma Then Gris = 2 Else Gris = 0
    End Function

    ''' <summary>
    ''' CheckNb is read on every call, so each pixel is coded by whichever mode the box shows at
    ''' that moment.
    ''' </summary>
    Public Function Color(ByVal xg As Integer, ByVal yg As Integer, ByRef Tbl_Pixel As Byte()) As Byte
        If (CheckNb.Checked) Then
            Color = Gris(xg, yg, Tbl_Pixel)
        Else
            Color = Color_Search(xg, yg, Tbl_Pixel)
        End If
    End Function

    ''' <summary>
    ''' Returns the slot whose colour equals the pixel exactly, or the last such slot if several
    ''' match. k starts at 254 to mean not found; an unmatched pixel adds a dot to Trace and gets
    ''' code 0.
    ''' </summary>
    Public Function Color_Search(ByVal xg As Integer, ByVal yg As Integer, ByRef Tbl_Pixel As Byte()) As Byte
        Dim couleur As Coul
        couleur.B = Tbl_Pixel(xg * 3 + yg * stride)
        couleur.V = Tbl_Pixel(xg * 3 + 1 + yg * stride)
        couleur.R = Tbl_Pixel(xg * 3 + 2 + yg * stride)
        Dim i As Byte = 0
        Dim k As Byte = 254
        Do
            If (couleur.R = Palette(i).R And couleur.V = Palette(i).V And couleur.B = Palette(i).B) Then k = i
            i = i + 1
        Loop Until (i > 3)
        If (k > 4) Then
            Trace.AppendText(".")
            k = 0
        End If
        Return k
    End Function

    ''' <summary>
    ''' Reads the pixel at (xg, yg) from the stride-padded rows, with blue at offset 0, green at 1
    ''' and red at 2.
    ''' </summary>
    Public Function ExtractColor(ByVal xg As Integer, ByVal yg As Integer, ByRef Tbl_Pixel As Byte()) As Coul
        ExtractColor.B = Tbl_Pixel(xg * 3 + yg * stride)
        ExtractColor.V = Tbl_Pixel(xg * 3 + 1 + yg * stride)
        ExtractColor.R = Tbl_Pixel(xg * 3 + 2 + yg * stride)
    End Function
    ''' <summary>
    ''' The width is 4 pixels per Resol_H step, so each row splits into whole groups. The height is
    ''' three quarters of the width, so 32 gives 128 by 96, except that a width of 112 gets 77 rows
    ''' instead of 84.
    ''' </summary>
    Private Sub Calcul_Resolution()
        WidthBmp = 4 * Resol_H.Value
        HeightBmp = WidthBmp * 3 / 4
        If WidthBmp = 112 Then HeightBmp = 77
        LLarg.Text = WidthBmp.ToString
        LLong.Text = HeightBmp.ToString
    End Sub

    Private Sub Resol_H_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Resol_H.ValueChanged
        Calcul_Resolution()
    End Sub

    ''' <summary>
    ''' Stores the label texts, which may hold the prompt text instead of a folder; Lect_Param tests
    ''' each path before using it.
    ''' </summary>
    Private Sub MAJ_Param()
        My.Settings.Repertoire_FFMPEG = LabelFFMPEG.Text
        My.Settings.Repertoire_VBH = LabelPath.Text
        My.Settings.Repertoire_ListBMP = LabelListBMP.Text
        My.Settings.Save()
    End Sub

    Private Sub Lect_Param()

        ' Settings changes not saved yet, such as the .snd file chosen in ButtonSon_Click, are
        ' also written when the application exits.
        My.Application.SaveMySettingsOnExit = True
        If IO.File.Exists(My.Settings.Repertoire_FFMPEG) Then
            CheminFFMPEG = My.Settings.Repertoire_FFMPEG
        Else
            ' Without a stored tool path, a default path under the current directory is used.
            CheminFFMPEG = CurDir() + "/ffmpeg"
            My.Settings.Repertoire_FFMPEG = CheminFFMPEG
        End If
        LabelFFMPEG.Text = CheminFFMPEG
        If IO.Directory.Exists(My.Settings.Repertoire_VBH) Then
            CheminDest = My.Settings.Repertoire_VBH
        Else
            ' The prompt text goes into the path variable itself, so a conversion run before a
            ' folder is chosen builds its paths from that text.
            CheminDest = "Définissez le répertoire !"
        End If
        LabelPath.Text = CheminDest
        If IO.Directory.Exists(My.Settings.Repertoire_ListBMP) Then
            CheminListBMP = My.Settings.Repertoire_ListBMP
        Else
            CheminListBMP = "Définissez le répertoire !"
        End If
        LabelListBMP.Text = CheminListBMP
        ' Name_Hec stays empty when the stored .snd file is missing, which Button1_Click checks.
        If IO.File.Exists(My.Settings.Fichier_SND) Then Name_Hec = My.Settings.Fichier_SND
        LabelHec.Text = Name_Hec
        LabelHec2.Text = Name_Hec
    End Sub
    Private Sub Convertisseur_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        MAJ_Param()
    End Sub


    Private Sub Convertisseur_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Scrolling follows the matching option in the main form's menu.
        AutoScroll = My.Forms.MainForm.AscenseurSurFrameToolStripMenuItem.Checked
        Lect_Param()
        Calcul_Resolution()
        Gamma = TrackGamma.Value
        LGamma.Text = Gamma.ToString
        RichTB.Text() = My.Resources.Hlp_son
        Trace.Text() = My.Resources.HLP_Video
    End Sub
    Private Sub TrackGamma_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackGamma.Scroll
        Gamma = TrackGamma.Value
        LGamma.Text = Gamma.ToString
    End Sub
    Private Sub BClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BClear.Click
        MessageBox.Show("Attention operation qui dure quelques secondes..." + vbCrLf + _
        " Attendez le message de reussite! ", "Attention", MessageBoxButtons.OK, MessageBoxIcon.Error)
        ' Late-bound COM file system object; the wildcard deletes every file in the bitmap folder.
        Dim fs
        fs = CreateObject("Scripting.FileSystemObject")
        fs.DeleteFile(CheminListBMP + "/*.*")
        MessageBox.Show("C'et bon ! Les fichiers sont effacés..." + vbCrLf, "Pas trop long ?", MessageBoxButtons.OK, MessageBoxIcon.Error)

    End Sub
    Private Sub Bffmpeg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bffmpeg.Click
        Dim Command As String
        Dim openfilddlg As New Windows.Forms.OpenFileDialog  ' Créer une instance d'une boîte de dialogue.
        Dim File_Conv As String
        openfilddlg.Filter = "Film |*.MP4;*.AVI"
        openfilddlg.InitialDirectory = LabelPath.Text     ' définir le chemin d'accès initial.
        openfilddlg.Multiselect = False
        openfilddlg.CheckFileExists = False  ' créer le fichier s'il n'existe pas !!!!
        'Affichez le dialogue. 
        If openfilddlg.ShowDialog <> DialogResult.OK Then Exit Sub ' déclenchez la boîte de dialogue.
        ' The size comes from Calcul_Resolution, so the bitmaps already measure WidthBmp by
        ' HeightBmp when Button1_Click locks them.
        Command = "-i " + Chr(34) + openfilddlg.FileName + Chr(34) + " -r 10 -vframes 5000 -s "
        Command = Command + WidthBmp.ToString + "x" + HeightBmp.ToString + _
        " -f image2 "
        Command = Command + Chr(34) + CheminListBMP + "/img%05d.bmp" + Chr(34)
        ' Shell starts the chosen tool with its arguments and waits, so the form stays blocked
        ' until the tool ends. The tool writes img00001.bmp onward at 10 frames per second, at
        ' most 5000, which are the names Button1_Click reads.
        File_Conv = Chr(34) + CheminFFMPEG + Chr(34) + " " + Command
        Shell(File_Conv, AppWinStyle.NormalFocus, True)
    End Sub

    Private Sub ButtonSon_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSon.Click
        Dim openfilddlg As New Windows.Forms.OpenFileDialog  ' Créer une instance d'une boîte de dialogue.
        openfilddlg.Filter = "Sound Hector Files|*.snd"
        ' Once a file has been chosen, the last chosen .snd path is where the dialog starts.
        If (LabelHec2.Text <> "...") Then CheminSon = LabelHec2.Text
        openfilddlg.InitialDirectory = CheminSon     ' définir le chemin d'accès initial.
        openfilddlg.Multiselect = False
        openfilddlg.CheckFileExists = False  ' créer le fichier s'il n'existe pas !!!!
        'Affichez le dialogue. 
        If openfilddlg.ShowDialog = DialogResult.OK Then ' déclenchez la boîte de dialogue.
            Name_Hec = openfilddlg.FileName
            LabelHec.Text = Name_Hec
            LabelHec2.Text = Name_Hec
            ' Kept in the settings, so Lect_Param restores it at the next load.
            My.Settings.Fichier_SND = Name_Hec
        End If
    End Sub

    Private Sub ButtonDest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDest.Click
        Dim openfilddlg As New Windows.Forms.FolderBrowserDialog  ' Créer une instance d'une boîte de dialogue.
        openfilddlg.SelectedPath = CheminDest     ' définir le chemin d'accès initial.
        'Affichez le dialogue. 
        If openfilddlg.ShowDialog = DialogResult.OK Then ' déclenchez la boîte de dialogue.
            CheminDest = openfilddlg.SelectedPath
            LabelPath.Text = CheminDest
        End If

    End Sub

  
    ''' <summary>
    ''' The gamma controls matter only in black-and-white mode, where Gris uses the threshold.
    ''' </summary>
    Private Sub CheckNb_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckNb.CheckedChanged
        TrackGamma.Visible = CheckNb.Checked
        LGamma.Visible = CheckNb.Checked
        Label2.Visible = CheckNb.Checked
    End Sub
    ''' <summary>
    ''' Returns the next WAV byte and reads a new 1024-byte block whenever the current one is used
    ''' up. It shares IndexSon with Pop_Son_Video; ButtonTrait_Click resets IndexSon before the
    ''' first call.
    ''' </summary>
    Private Function Pop_Son() As Byte
        Dim O1 As Byte
        If (FichierWav.CanRead And IndexSon > 1023) Then
            FichierWav.Read(OctetWav, 0, 1024)
            IndexSon = 0
        End If
        If (IndexSon > 1023) Then IndexSon = 0
        O1 = OctetWav(IndexSon)
        IndexSon += 1
        Return O1
    End Function
    ''' <summary>
    ''' Buffers output in 1024-byte blocks and writes each block once it is full; a partial block is
    ''' written only if later bytes fill it.
    ''' </summary>
    Private Sub Push_Hec(ByVal Octet As Byte)
        OctetHec(IndexHec) = Octet
        IndexHec += 1
        If (IndexHec > 1023) Then
            FichierHec.Write(OctetHec, 0, 1024)
            IndexHec = 0
        End If
    End Sub

    Private Sub ButtonWav_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonWav.Click
        Dim OpenFWav = New OpenFileDialog()
        OpenFWav.Filter = "Wave Files|*.wav"
        OpenFWav.InitialDirectory = "C:\Users\user01\Desktop\VB\SoundHector"
        OpenFWav.Multiselect = False
        If OpenFWav.ShowDialog() = DialogResult.OK Then
            Name_Wav = OpenFWav.FileName
            LabelWav.Text = Name_Wav
            Flag_Wav = True
        End If
    End Sub

    ''' <summary>
    ''' Only Name_HecSon is set here. The video conversion keeps using Name_Hec until
    ''' ButtonSon_Click picks a file or the stored setting is read at the next load.
    ''' </summary>
    Private Sub ButtonSav_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSav.Click
        Dim Save_FHec = New SaveFileDialog
        Save_FHec.Filter = "Sound Hector Files|*.snd"
        Save_FHec.InitialDirectory = "C:\Users\user01\Desktop\VB\VB_HectorSD_2.3\bin\Release\Video\"
        Save_FHec.CheckFileExists = False
        If (Save_FHec.ShowDialog() = DialogResult.OK) Then
            Name_HecSon = Save_FHec.FileName
            LabelHec2.Text = Name_HecSon
            LabelHec.Text = Name_HecSon
            My.Settings.Fichier_SND = Name_HecSon
            Flag_Hec = True
        End If
    End Sub

    ''' <summary>
    ''' Resamples the WAV to Freq_Out and reduces each sample to one bit, writing one output byte
    ''' per sample: 128 for high and 0 for low. Each source byte from byte 60 on counts as one
    ''' sample.
    ''' </summary>
    Private Sub ButtonTrait_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonTrait.Click
        Dim CodeOutput As Byte
        Dim Compteurb, Compteur, c, b As Integer
        Dim CompteurSon As Long
        Dim Rep_SndOut As String = "C:\Users\user01\Desktop\VB\VB_HectorSD_2.3\bin\Release\Video"
        CompteurSon = 0
        Dim O, Ecart As Integer
        Dim Rapport_Freq As Double
        Dim Nb_Echantillons As Long = 0
        If (Flag_Wav = False) Then
            MsgBox("Chargez un WAV d'abord !")
            Exit Sub
        End If
        If (Flag_Hec = False) Then
            MsgBox("Sélectionnez un fichier à écrire d'abord !")
            Exit Sub
        End If

        ' The ratio must be at most 1, because each output sample averages one or more source
        ' samples.
        Rapport_Freq = Freq_Out.Value / NumericSource.Value
        If Rapport_Freq > 1 Then
            MsgBox("La fréquence source DOIT être supérieure à la fréquence à produire (désolé !) ")
            Exit Sub
        End If
        FichierWav = New System.IO.FileStream(Name_Wav, System.IO.FileMode.Open)
        ' Number of output samples: the source samples after byte 60 times the rate ratio, rounded
        ' down (rounded up, the last sample would read bytes past the end of the file).
        Nb_Echantillons = Int((FichierWav.Length - 60) * Rapport_Freq)
        ProgressBar1.Maximum = (Nb_Echantillons / 100)
        FichierWav.Position = 60
        ' Past 1023, so the first Pop_Son reads the first block.
        IndexSon = 1024
        FichierHec = New IO.FileStream(Name_HecSon, System.IO.FileMode.Create, System.IO.FileAccess.Write, System.IO.FileShare.None)
        FichierHec.Position = 60
        IndexHec = 0
        Dim VariableSon As Double
        Dim i As Byte
        Dim SON, signe As Integer
        Dim Cv As Double = TrackDi.Value / 100
        ' The bar's maximum is reset from the whole file length, which is never below the sample
        ' count because the ratio is at most 1.
        ProgressBar1.Maximum = FichierWav.Length / 100
        Dim Secondes As Integer
        Dim TempsMax As Integer = NumericTemps.Value
        Dim SON_NV As Byte
        ' Stops at the computed sample count or after NumericTemps seconds of source, whichever
        ' comes first.
        While (CompteurSon < Nb_Echantillons And Secondes < TempsMax)
            SON = 0
            Compteur = 0
            ' VariableSon adds the ratio for each source byte. With 44100 in and 16000 out the
            ' ratio is 0.3628, so three bytes reach 1.088; they are averaged into one sample and
            ' 0.088 carries over. After the subtraction VariableSon is below the ratio, so at
            ' least one byte is always read and Compteur is never 0. The loop stops at 51 bytes.
            While (VariableSon < 1 And Compteur <= 50)
                SON = SON + Pop_Son()
                VariableSon = VariableSon + Rapport_Freq
                Compteur = Compteur + 1
            End While
            ' Compteurb counts source bytes; each time it passes NumericSource, one second of
            ' source has been used.
            Compteurb = Compteurb + Compteur
            If (Compteurb > NumericSource.Value) Then
                Compteurb = Compteurb - NumericSource.Value
                Secondes += 1
            End If
            SON_NV = SON / Compteur
            VariableSon = VariableSon - 1
            If (CheckDith.Checked = False) Then
                ' Ecart holds the running difference between what was output (0 or 255) and
                ' what was asked. With a steady 100: high → 155, low → 55, high → 210. The written
                ' byte is 128 for high and 0 for low.
                If (SON_NV >= Ecart) Then
                    CodeOutput = 128
                    i = 255
                Else
                    CodeOutput = 0
                    i = 0
                End If
                Ecart = Ecart + (CInt(i) - SON_NV)
            Else
                ' The dithered path feeds back the last two quantisation errors: c with weight
                ' 1+Cv and b with weight -Cv. With Cv 0.5 and a steady 200, O is 72, the output is
                ' 128 and c becomes 72 - 127 = -55. On the next sample O = 72 + 1.5 * -55 = -10.5,
                ' stored as -10, so the output is 0 and c becomes 118.
                O = SON_NV - 128     'Comprend val entre Max pos et negative
                O = O - (Cv * b)  'Ajoute ou soustrait une combinaison lineaire entre les 2 valeurs precedente 256*0.5
                O = O + ((1 + Cv) * c)
                If (O > 0) Then CodeOutput = 128 : signe = 127 Else CodeOutput = 0 : signe = -128
                b = c 'Sauvegarde valeur precedente
                c = O - signe
            End If
            ' The output sits in bit 7, the only bit Pop_Son_Video keeps.
            Push_Hec(CodeOutput)
            CompteurSon = CompteurSon + 1
            If (CompteurSon Mod 100) = 0 Then
                ProgressBar1.Value = (CompteurSon / 100)
                Application.DoEvents()
            End If
        End While
        ' The trail of 1 bytes flushes the pending block: with k bytes pending, 1024 - k ones are
        ' written along with that block. Every sample therefore reaches the file, followed by 1 to
        ' 1024 bytes of 1.
        For Boucle As Integer = 0 To 1023
            Push_Hec(1)
        Next
        FichierHec.Close()
        FichierWav.Close()
        MsgBox("Fini !")
    End Sub

    ''' <summary>
    ''' The preset buttons set one or both rates.
    ''' </summary>
    Private Sub Button16k_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button16k.Click
        Freq_Out.Value = 16000
    End Sub

    Private Sub Button44_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button44.Click
        NumericSource.Value = 44100
    End Sub
    Private Sub Button66_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button66.Click
        ' Equal rates make Rapport_Freq exactly 1: one output byte per source byte.
        NumericSource.Value = 66666
        Freq_Out.Value = 66666
    End Sub

    Private Sub Button285_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button285.Click
        Freq_Out.Value = 28500
    End Sub
    Private Sub ButtonChange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonChange.Click
        Dim openfilddlg As New Windows.Forms.OpenFileDialog  ' Créer une instance d'une boîte de dialogue.

        ' The dialog's result is not checked: cancelling leaves FileName at the current path, so
        ' the existence test below keeps the path unchanged.
        openfilddlg.FileName = CheminFFMPEG       ' définir le fichier initial.

        ' pour afficher un objet openfilddlg, utilisez la méthode ShowDialog. Elle la retourne
        ' une valeur DialogResult:OK ou cancel.
        openfilddlg.ShowDialog()

        '        Lire le fichier sélectionnée ( "openfilddlg.FileName").

        If IO.File.Exists(openfilddlg.FileName) Then
            CheminFFMPEG = openfilddlg.FileName
            LabelFFMPEG.Text = CheminFFMPEG
        End If

    End Sub

    Private Sub CheckDith_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckDith.CheckedChanged
        LabelDi.Visible = CheckDith.Checked
        TrackDi.Visible = CheckDith.Checked
        ' The percentage becomes Cv in ButtonTrait_Click, the weight of the error feedback.
        LabelDi.Text = TrackDi.Value & " %"
    End Sub

    Private Sub TrackDi_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackDi.Scroll
        LabelDi.Text = TrackDi.Value & " %"
    End Sub

    ''' <summary>
    ''' Picks the folder that Bffmpeg_Click writes the bitmaps to, Button1_Click reads them from and
    ''' BClear_Click empties.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim openfilddlg As New Windows.Forms.FolderBrowserDialog  ' Créer une instance d'une boîte de dialogue.
        openfilddlg.SelectedPath = CheminListBMP     ' définir le chemin d'accès initial.
        'Affichez le dialogue. 
        If openfilddlg.ShowDialog = DialogResult.OK Then ' déclenchez la boîte de dialogue.
            CheminListBMP = openfilddlg.SelectedPath
            LabelListBMP.Text = CheminListBMP
        End If

    End Sub

End Class
