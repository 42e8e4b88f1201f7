' Emulates the machine's memory map, I/O ports, screen decoding, cassette recording and SN76477
' sound control, with all state held in shared module fields. The CPU side calls MemR and MemW for
' memory accesses and inb and outb for port accesses. Writes below &H4000 are routed to
' IO_Machine, which switches video banks, sets palette colors, drives the cassette motor and
' output bit, and forwards sound control bits to Mise_A_Jour_Etat, which pushes the whole
' parameter set through Update_Sound. Reads of &H3000 advance the m_CK_signal counter that
' IO_Machine uses to time cassette edges, so recording only measures time while the program polls
' that address. Init_Machine must run first, because it fills the color table and the pin table
' that the other routines index.
Imports System.Drawing.Imaging

Module Hector

    'Structures de définition d'une couleur
    Structure RGBColor
        Dim R As Byte
        Dim G As Byte
        Dim B As Byte
    End Structure

    'Déclaration des Mémoires vives
    Public mem_P0(65535) As Byte
    ''' <summary>
    ''' mem_P1 and mem_P2 hold 16385 bytes each and are read only for addresses below &amp;H4000,
    ''' when ActivRomPage is 1 or 2.
    ''' </summary>
    Public mem_P1(16384) As Byte
    Public mem_P2(16384) As Byte
    ''' <summary>
    ''' Alternative bank for &amp;HC000-&amp;HFFFF, used by MemR and MemW while ActivVideoPage is 1
    ''' and read directly by ScreenPaint for the 240 and 480 pixel modes.
    ''' </summary>
    Public mem_H(65535) As Byte
    ''' <summary>
    ''' Imp has Taille_Imp + 1 slots, and Pt_Imp is the next free slot; outb grows the array by 1000
    ''' entries once Pt_Imp passes Taille_Imp.
    ''' </summary>
    Public Taille_Imp As Long = 1000
    Public Pt_Imp As Long
    Public Imp(Taille_Imp) As Char
    ''' <summary>
    ''' MemR returns entry N for a read of &amp;H3800 + N, so only entries 0 to 7 are read;
    ''' Init_Machine sets those eight to &amp;HFF.
    ''' </summary>
    Public keyboard(8) As Integer

    'Commandes de configuration
    Public ActivRomPage As Integer 'Page de Mem_Rom actuellement utilisée
    Public ActivVideoPage As Integer 'Page mémoire video active

    'Variables utilisées pour l'enregistrement des sons
    Public WAVEOUT(0 To 100000000) As Int16
    ''' <summary>
    ''' Receives one decoded byte per eight bits from Remplir_bit_K7. It is reallocated at full size
    ''' on each new recording and trimmed to the recorded length when saved.
    ''' </summary>
    Public K7OUT(0 To 100000000) As Byte
    Public Enregistre_WAV As Boolean = False 'Permet de lancer ou d'arrêter l'enregistrement des bits de sortie
    Public Enregistre_K7 As Boolean = False 'Permet de lancer ou d'arrêter l'enregistrement des bits de sortie
    ''' <summary>
    ''' True from the moment the motor bit turns on with a record flag set until it turns off again,
    ''' when the buffer is saved.
    ''' </summary>
    Dim Enregistre_en_cours As Boolean = False
    ''' <summary>
    ''' Next free index in WAVEOUT or K7OUT, whichever recording is running; reset to 0 at each
    ''' recording start.
    ''' </summary>
    Dim Position_Enregistre As Integer

    'Ecran et couleurs Utilisée par Hector
    Public Screen As Bitmap 'Création du Bitmap
    ''' <summary>
    ''' ScreenPaint draws 480x225 for 2, 240x225 for 1, and 112x76 from mem_P0 for any other value.
    ''' </summary>
    Public Resolution As Integer

    ''' <summary>
    ''' Entries 0 to 7 are full-intensity colors and 8 to 15 the same colors at half intensity;
    ''' entry 16 is never set.
    ''' </summary>
    Dim Base_Color(16) As RGBColor 'Table des Couleurs de base
    ''' <summary>
    ''' Entries 0 to 3 become palette entries 0 to 3 of each frame ScreenPaint builds, so they only
    ''' take effect on the next repaint.
    ''' </summary>
    Public colors(4) As RGBColor 'Collection de couleurs utilisée
    Public Half_Tone As Boolean 'Half Tone Activé ?
    Dim Palette As ColorPalette 'Palette de l'écran courant

    ''' <summary>
    ''' Output sample levels for the high and low cassette signal in WAVEOUT, kept within the Int16
    ''' range.
    ''' </summary>
    Const Phase_ON As Int16 = 16300 'Valeur max pour Phase du signal
    Const Phase_OFF As Int16 = -16300 'Valeur min pour Phase du signal
    Public SON_WAVEOUT As Int16 '440khz = proportion 2,788159935e-4

    'Variables Spécifiques à Hector
    Public PortA_8255, PortB_8255, PortCl_8255, PortCh_8255 As Byte
    ''' <summary>
    ''' Counts 0 to 127 and advances on every read of &amp;H3000; it is the time base for cassette
    ''' edge durations.
    ''' </summary>
    Dim m_CK_signal As Byte = 0
    ''' <summary>
    ''' Bits 3 to 7 of the last write to &amp;H3000; MemR uses bits 3 to 5 to choose what a read of
    ''' &amp;H3000 returns.
    ''' </summary>
    Public State3000 As Integer 'Mode Mixer SN76477

    ''' <summary>
    ''' Last cassette input value returned by a read of &amp;H3000 while not recording.
    ''' </summary>
    Public Son_K7 As Integer = 0

    ''' <summary>
    ''' Register index selected by port &amp;H02 (0 to 15), used by later writes to port &amp;H00
    ''' and reads of port &amp;HFD.
    ''' </summary>
    Public AYSoundRegister As Long

    ''' <summary>
    ''' Last byte written to &amp;H1000, kept so that a half-tone change on &amp;H1800 can recompute
    ''' colors(2) from it.
    ''' </summary>
    Public colors_0_2 As Integer

    ''' <summary>
    ''' Staging buffer of packed 4-bit pixels that ScreenPaint fills and CopyDataToBitmap copies;
    ''' the largest mode uses 54000 bytes.
    ''' </summary>
    Public gcBufferBits(108000) As Byte
    ''' <summary>
    ''' Three mixer bits sent to the SN76477 mixer inputs; only the low three bits of a write to
    ''' &amp;H3000 set it.
    ''' </summary>
    Public m_ValMixer As Integer
    ''' <summary>
    ''' Two values per pin number: column 0 is used when the matching control flag is False, column
    ''' 1 when it is True.
    ''' </summary>
    Public Table_Pin_Value(0 To 29, 0 To 1) As Double

    ''' <summary>
    ''' Control flags for the sound parameters; Mise_A_Jour_Etat sets entries 0 to 15 and
    ''' Update_Sound reads them, while 16 and 17 are never touched.
    ''' </summary>
    Public m_AU(0 To 17) As Boolean
    Public m_Pot0, m_Pot1 As Byte

    '--------------------------------------------------------------
    ' Lit un octet de la mémoire à partir de l'adresse donnée
    ' Entrée : Addr=Adresse à lire
    ' Sortie  : Octet lu
    '--------------------------------------------------------------
    Public Function MemR(ByRef Adr As Integer) As Integer
        ' Returns the byte seen by the CPU at Adr. The default comes from mem_P0; below &H4000 the
        ' keyboard rows, the &H3000 input or a ROM page can override it, and at &HC000 and above
        ' the video bank can. Adr is ByRef, so an out-of-range address also sets the caller's
        ' variable to 0 and jumps the program counter to 0.
        Dim tVal As Integer
        Dim PortState As Integer
        If Adr >= &H10000 Or Adr < &H0 Then
            MainForm.Proc.regPC = 0
            Adr = 0
        End If
        tVal = mem_P0(Adr) 'Valeur par défaut
        If Adr < &H4000 Then

            ' La Rom Bas ($0000-$3FFF) contient d'autres adresses Impportantes
            If Adr >= &H3800 And Adr <= &H3807 Then
                'Etat de chacune des touches
                tVal = keyboard(Adr - &H3800)
            ElseIf Adr = &H3000 Then
                'Les bit 0 a 2 du port $3000 retourne chaque fois que la
                'cathode est active
                m_CK_signal += 1
                ' m_CK_signal is a Byte counter limited to 128 values, so 127 + 1 wraps to 0;
                ' IO_Machine relies on that range when measuring edge durations.
                If m_CK_signal > 127 Then
                    m_CK_signal = 0
                End If
                ' Bits 3 to 5 of the last &H3000 write select the input. For example, State3000 =
                ' &H90 gives &H10 and returns m_Pot0, while &H38 selects the cassette.
                PortState = State3000 And &H38
                If PortState <> &H38 Then
                    Select Case PortState
                        Case &H8
                            ' Bit 0 of MainForm.m_Action being set reads as 0, otherwise &H80; the
                            ' &H20 case does the same with bit 1.
                            If ((MainForm.m_Action And &H1) <> 0) Then
                                tVal = 0
                            Else
                                tVal = &H80
                            End If
                        Case &H10
                            tVal = m_Pot0
                        Case &H20
                            If ((MainForm.m_Action And &H2) <> 0) Then
                                tVal = 0
                            Else
                                tVal = &H80
                            End If
                        Case &H28
                            tVal = m_Pot1
                        Case Else
                            tVal = 0
                    End Select
                Else
                    'Lecture des bits d'entrée sur cassette
                    If Enregistre_WAV = False And Enregistre_K7 = False Then
                        ' Only while no recording flag is set does the cassette player feed the
                        ' input; during recording the read returns the counter itself.
                        tVal = MainForm.Magneto.Lecture_Port
                        Son_K7 = tVal
                    Else
                        tVal = m_CK_signal
                    End If
                End If
            Else
                'Passage par la banque de PAges ROM
                If ActivRomPage = 1 Then
                    ' mem_P1 and mem_P2 have 16385 entries, and Adr is below &H4000 here, so these
                    ' indexes stay in range.
                    tVal = mem_P1(Adr)
                ElseIf ActivRomPage = 2 Then
                    tVal = mem_P2(Adr)
                End If
            End If
        End If

        'Passage par la banque de PAges Vidéo
        If Adr >= &HC000 AndAlso ActivVideoPage = 1 Then
            ' Checked after every other case, so the video bank wins over mem_P0 for the whole
            ' upper quarter whenever page 1 is active.
            tVal = mem_H(Adr)
        End If
        Return tVal
    End Function

    '--------------------------------------------------------------
    ' Ecrit un octet à une adresse donnée en mémoire
    ' Entrée  : Addr   = Adresse à écrire
    ' Value = Ocetet à écrire
    '--------------------------------------------------------------
    Public Sub MemW(ByRef Adr As Integer, ByRef Value As Byte)
        ' Addresses below &H4000 are never stored; they act as I/O through IO_Machine, which
        ' leaves mem_P0, mem_P1 and mem_P2 unchanged for that range.
        If Adr < &H4000 Then 'Adresse inférieure à 16384 donc IO
            IO_Machine(Adr, Value)
        Else
            If (Adr >= &HC000 And ActivVideoPage = 1) Then
                mem_H(Adr) = Value
            Else
                mem_P0(Adr) = Value
            End If
        End If
    End Sub

    '--------------------------------------------------------------
    ' Ecriture sur les entrées sorties
    ' Entrée  : Addr   = Adresse à écrire
    ' Value = Ocetet à écrire
    '--------------------------------------------------------------
    Sub IO_Machine(ByRef Adr As Integer, ByRef Value As Byte)
        ' Both statics persist across calls: State_Port4000 keeps the previous byte written to
        ' &H1000 for edge detection on bit 7, and Phi_K7 keeps the counter value at the last edge.
        Static State_Port4000 As Byte = 0
        Static Phi_K7 As Byte = 0
        Dim Duree_Phase As Integer

        ' Addresses not listed here, and &H3800-&H3807, are ignored on write.
        Select Case Adr ' On choisit la bonne Adresse id $3800 ou $8000 ou $C000
            ' Addresses 0, &H800, &H804, &H808 and &H80C switch between mem_H (page 1) and mem_P0
            ' (page 0) for &HC000 and above; unless MainForm.Choix is 3, the last three also set
            ' the ScreenPaint mode.
            Case &H800, &H0 '$8000 = Active Page Vidéo 2, $0000 = Page 0 pour Hector 1
                ActivVideoPage = 1
                If MainForm.Choix <> 3 Then
                End If
            Case &H804 'Point Haute Résolution
                ActivVideoPage = 1
                If MainForm.Choix <> 3 Then
                    Resolution = 0
                End If
            Case &H808 'Point Basse Résolution
                ActivVideoPage = 0
                If MainForm.Choix <> 3 Then
                    Resolution = 1
                End If
            Case &H80C 'Mode Logique Logique / Couleur 8 couleurs
                ActivVideoPage = 0
                If MainForm.Choix <> 3 Then
                    Resolution = 0
                End If
            ' Bits 0 to 2 choose colors(0), bits 3 to 5 choose colors(2), bit 6 is the cassette
            ' motor and bit 7 is the cassette output level.
            Case &H1000
                colors_0_2 = Value
                If Half_Tone = True Then
                    ' Half-tone adds 8 to pick the dimmed color. For example, Value &H28 gives
                    ' (&H28 >> 3) And 7 = 5, so Base_Color(5), or Base_Color(13) with half-tone
                    ' on.
                    colors(2) = Base_Color(((colors_0_2 >> 3) And 7) + 8)
                Else
                    colors(2) = Base_Color(((colors_0_2 >> 3) And 7))
                End If
                colors(0) = Base_Color(Value And 7)

                MainForm.Magneto.MotorON = (Value And &H40) <> 0

                ' The motor turning off ends a running recording and saves it. The stop test needs
                ' bit 6 clear and the start test below needs it set, so one write never does both.
                If (Value And &H40) = 0 And Enregistre_en_cours = True Then 'Si le moteur K7 passe à l'arrêt
                    Enregistre_en_cours = False
                    If Enregistre_WAV = True Then
                        Enregistrement_Wave()
                    Else
                        Enregistrement_K7()
                    End If
                End If
                ' A recording starts only when the motor bit is on, a record flag is set and none
                ' is running, so repeated writes with the motor on do not restart it.
                If (((Value And &H40) <> 0) And (Enregistre_WAV = True Or Enregistre_K7 = True) And Enregistre_en_cours = False) Then
                    Enregistre_en_cours = True
                    Position_Enregistre = 0
                    If Enregistre_WAV = True Then
                        ' Reallocating gives a zero-filled buffer at full size again, which also
                        ' undoes the trim done by the previous save.
                        ReDim WAVEOUT(0 To 100000000)
                    Else
                        ReDim K7OUT(0 To 100000000)
                    End If
                End If

                ' Only a change of bit 7 counts as an edge; the duration is the number of counter
                ' ticks since the previous edge.
                If (Value And &H80) <> (State_Port4000 And &H80) Then
                    'PRECEDENT = 00000111, mais SUIVANT = 00000000
                    If m_CK_signal < Phi_K7 Then
                        'Il faut faire un tour du cadran : le compteur prend 128 valeurs (0 à 127)
                        Duree_Phase = (128 - Phi_K7) + m_CK_signal
                    Else
                        'Cas Normal
                        Duree_Phase = m_CK_signal - Phi_K7
                    End If
                    ' Phi_K7 is updated on every edge, even when nothing is being recorded, so the
                    ' first edge of a recording is timed from the last edge seen before it.
                    Phi_K7 = m_CK_signal
                    ' Edges are stored only while a recording runs.
                    If Enregistre_en_cours Then
                        If Enregistre_WAV = True Then
                            Remplir_bit_WAVE((Value And &H80) <> 0, Duree_Phase)
                        Else
                            Remplir_bit_K7((Value And &H80) <> 0, Duree_Phase)
                        End If
                    End If
                End If
                State_Port4000 = Value
            ' Bits 0 to 2 set colors(1), bits 3 to 5 set colors(3), bit 6 is half-tone, and bit 7
            ' inverted becomes MainForm.Bit_Son.
            Case &H1800
                'Sound port
                colors(3) = Base_Color((Value >> 3) And 7)
                colors(1) = Base_Color(Value And 7)
                If (Value And &H40) <> 0 Then Half_Tone = True Else Half_Tone = False
                ' colors(2) is rebuilt from the stored &H1000 byte, so a half-tone change takes
                ' effect without rewriting &H1000.
                If Half_Tone = True Then
                    colors(2) = Base_Color(((colors_0_2 >> 3) And 7) + 8)
                Else
                    colors(2) = Base_Color(((colors_0_2 >> 3) And 7))
                End If
                MainForm.Bit_Son = (Value And &H80) = 0
            ' Each of these eight addresses carries two control flags in bits 7 and 6; see
            ' Mise_A_Jour_Etat.
            Case &H2000, &H2001, &H2002, &H2003 'Initialisation du WDG enveloppes
                Mise_A_Jour_Etat(Adr, Value)
            Case &H2800, &H2801, &H2802, &H2803
                Mise_A_Jour_Etat(Adr, Value)
            Case &H3000 'Commande des MA 76477 Valeur 0 bien effectuée 
                ' Bits 3 to 7 are kept for the input selection in MemR, and only bits 0 to 2 go on
                ' as the mixer value.
                State3000 = Value And &HF8
                Mise_A_Jour_Etat(Adr, Value And 7)   'ON considère que voici la valeur du port 3000
            Case &H3800 To &H3807
                Exit Sub
        End Select
    End Sub

    ''' <summary>
    ''' Turns one cassette edge into Time * 2.797... samples of the level given by State, appended
    ''' at Position_Enregistre.
    ''' </summary>
    Private Sub Remplir_bit_WAVE(ByVal State As Boolean, ByVal Time As Integer)
        Dim n As Integer
        Dim Value As Int64
        Dim Boucle As Integer
        ' The Double product is rounded when stored in the Int64. For example, Time 10 gives
        ' 27.97, so 28 samples.
        Value = Time * 2.797335870599429
        Boucle = Value
        If State = True Then SON_WAVEOUT = Phase_ON Else SON_WAVEOUT = Phase_OFF
        For n = 1 To Boucle
            WAVEOUT(Position_Enregistre) = SON_WAVEOUT
            Position_Enregistre += 1
        Next
    End Sub

    ''' <summary>
    ''' Decodes cassette bits from falling edges only. A low phase of 11 to 15 ticks gives a 1, 3 to
    ''' 10 ticks gives a 0, and anything else is ignored; bits fill a byte from bit 0 upward.
    ''' </summary>
    Private Sub Remplir_bit_K7(ByVal State As Boolean, ByVal time As Integer)
        Dim Bit_State As Boolean
        ' These statics outlive a single recording, so a partly built byte carries over into the
        ' next one.
        Static Phase_K7 As Byte = 0
        Static Octet_Build_K7 As Byte = 0
        ' Starts False and is set True on the first falling edge, so that first edge since the
        ' program started adds no bit.
        Static Ancien_State As Boolean = False
        Dim Valeur_Bit As Byte = 0

        Bit_State = False 'Par défaut on est sur 0
        If State = False Then
            ' Case Is > 15 comes first and does nothing, so long phases are skipped. For example,
            ' time 12 with Phase_K7 = 3 gives Valeur_Bit = 8.
            Select Case time
                Case Is > 15
                Case Is > 10
                    Bit_State = True
                    Valeur_Bit = 2 ^ Phase_K7
                Case Is > 2 'Si on reste plus de deux cycles dans cette phase on positionne 
                    Bit_State = True
                    Valeur_Bit = 0
            End Select

            If Bit_State = True And Ancien_State = True Then
                Octet_Build_K7 = Octet_Build_K7 Or Valeur_Bit
                Phase_K7 = Phase_K7 + 1
                ' After the eighth bit the byte is stored and the build state is cleared. For
                ' example, bits 1,0,1,0,0,0,0,0 in arrival order store &H05.
                If Phase_K7 > 7 Then
                    K7OUT(Position_Enregistre) = Octet_Build_K7
                    Octet_Build_K7 = 0
                    Phase_K7 = 0
                    Position_Enregistre += 1
                End If
            End If
            Ancien_State = True
        End If
    End Sub

    ''' <summary>
    ''' Asks for a file name and writes WAVEOUT as a 44.1 kHz, mono, 16-bit PCM WAV file. A
    ''' cancelled dialog returns without saving, and the recording is lost because IO_Machine has
    ''' already ended it.
    ''' </summary>
    Sub Enregistrement_Wave()
        Dim File As String
        Dim Entete_RIFF As String = "RIFF"
        Dim Type_WAVE As String = "WAVE"
        Dim Bloc_fmt As String = "fmt "
        Dim Longueur_Header_WAVEfmt As Int32 = 16
        Dim Type_de_Format As Int16 = 1 'Audio
        Dim Longueur_Data_Chunk As Int32
        Dim Longueur_Fichier_WAVE_Moins_8 As Int32
        Dim Bloc_data As String
        Dim Frequency As Int32
        Dim Nombre_De_Cannaux As Int16
        Dim Rythme_DATA As Int32
        Dim Quantum_DATA As Int16
        Dim Resolution_Echantillonnage As Int16
        Dim Bits_Par_Echantillon As Int16

        Dim e As Integer

        Dim SaveFileDialogBrowseK7 As New SaveFileDialog()
        SaveFileDialogBrowseK7.Title = "Choisisez un fichier pour l'enregistrement du WAVE"
        SaveFileDialogBrowseK7.Filter = "WAV File|*.wav"
        SaveFileDialogBrowseK7.ShowDialog()

        If SaveFileDialogBrowseK7.FileName = "" Then Exit Sub

        Bits_Par_Echantillon = 16
        File = SaveFileDialogBrowseK7.FileName

        'Fichier TEST.wav, Frequence 44.1Khz, 1 CANNAUX, 16 Bits par échantillons
        Entete_RIFF = "RIFF"
        Longueur_Header_WAVEfmt = 16
        Type_de_Format = 1
        Nombre_De_Cannaux = 1
        Frequency = 44100
        ' Bytes per second = 1 channel * 44100 * 2 bytes = 88200; the block size below is 2 bytes.
        Rythme_DATA = Nombre_De_Cannaux * Frequency * (Bits_Par_Echantillon / 8)
        Quantum_DATA = Nombre_De_Cannaux * (Bits_Par_Echantillon / 8)
        Resolution_Echantillonnage = Bits_Par_Echantillon
        Bloc_data = "data"
        ' The data chunk covers Position_Enregistre + 5 samples of 2 bytes each. For example, 1000
        ' samples give 2010 bytes and a RIFF size of 2010 + 36 = 2046.
        Longueur_Data_Chunk = Nombre_De_Cannaux * (Position_Enregistre + 5) * 2
        Longueur_Fichier_WAVE_Moins_8 = Longueur_Data_Chunk + 44 - 8

        ' An existing file is deleted first because opening it in binary mode would keep any old
        ' bytes past the new end.
        If (Dir(File, FileAttribute.Normal) <> "") Then Kill(File)
        e = FreeFile()

        FileOpen(e, File, OpenMode.Binary)

        ' Each FilePut appends at the current position, so the header fields must be written in
        ' exactly this order to match the WAV layout.
        FilePut(e, Entete_RIFF)
        FilePut(e, Longueur_Fichier_WAVE_Moins_8)
        FilePut(e, Type_WAVE)
        FilePut(e, Bloc_fmt)
        FilePut(e, Longueur_Header_WAVEfmt)
        FilePut(e, Type_de_Format)
        FilePut(e, Nombre_De_Cannaux)
        FilePut(e, Frequency)
        FilePut(e, Rythme_DATA)
        FilePut(e, Quantum_DATA)
        FilePut(e, Resolution_Echantillonnage)
        FilePut(e, Bloc_data)
        FilePut(e, Longueur_Data_Chunk)
        ' Shrinks the buffer so only the recorded part plus the five trailing entries counted in
        ' Longueur_Data_Chunk is written.
        ReDim Preserve WAVEOUT(0 To Position_Enregistre + 4)
        FilePut(e, WAVEOUT)

        FileClose(e)
    End Sub

    ''' <summary>
    ''' Asks for a file name and writes the decoded cassette bytes with no header. A cancelled
    ''' dialog discards the recording.
    ''' </summary>
    Sub Enregistrement_K7()
        Dim SaveFileDialogBrowseK7 As New SaveFileDialog()
        SaveFileDialogBrowseK7.Title = "Choisisez un fichier pour l'enregistrement du fichier K7"
        SaveFileDialogBrowseK7.Filter = "Cassette classique|*.K7|Cassette FORTH|*.FOR"
        SaveFileDialogBrowseK7.ShowDialog()

        If SaveFileDialogBrowseK7.FileName = "" Then Exit Sub
        Dim File As String = SaveFileDialogBrowseK7.FileName
        Dim e As Integer
        If (Dir(File, FileAttribute.Normal) <> "") Then Kill(File)
        e = FreeFile()
        FileOpen(e, File, OpenMode.Binary)
        ' Keeps indexes 0 to Position_Enregistre - 1; with no complete byte recorded the array
        ' becomes empty and the file has zero length.
        ReDim Preserve K7OUT(0 To Position_Enregistre - 1)
        FilePut(e, K7OUT)
        FileClose(e)
    End Sub

    ''' <summary>
    ''' Handles OUT instructions. Only the low 8 bits of the port are decoded, and ports without a
    ''' case are ignored; tstates is unused here.
    ''' </summary>
    Public Sub outb(ByVal Port As Integer, ByVal outbyte As Byte, Optional ByVal tstates As Integer = Nothing)
        Port = Port And &HFF
        If Port < &HF0 Then
            Port = Port
        End If
        Select Case Port
            Case &H0 'AY8910 écriture
                AY.AYWriteReg(AYSoundRegister, outbyte)
                If MainForm.Debug_AY = True Then MainForm.Affiche_Debug_AY()
            Case &H2 'AY8910 registre
                ' Only 4 bits are kept, so the AY register index is always 0 to 15.
                AYSoundRegister = outbyte And &HF
                If MainForm.Debug_AY = True Then MainForm.Affiche_Debug_AY()
            Case &H4 'FD Commande
                If MainForm.Choix = 4 Then WD1793.wd17xx_command_w(outbyte)
            Case &H5 'FD Piste
                If MainForm.Choix = 4 Then WD1793.wd17xx_track_w(outbyte)
            Case &H6 'FD Secteur
                If MainForm.Choix = 4 Then WD1793.wd17xx_sector_w(outbyte)
            Case &H7 'FD Data
                If MainForm.Choix = 4 Then WD1793.wd17xx_data_w(outbyte)
            Case &H8 'Port Disk 2
                ' With MainForm.Choix = 4, bit 5 set selects ROM page 0 and clear selects page 1,
                ' and bit 4 selects side 1 or 0 on WD1793.
                If MainForm.Choix = 4 Then
                    If (outbyte And &H20) = &H20 Then
                        ActivRomPage = 0
                    Else
                        ActivRomPage = 1
                    End If
                    If (outbyte And &H10) = &H10 Then
                        WD1793.wd17xx_Side_Select(1)
                    Else
                        WD1793.wd17xx_Side_Select(0)
                    End If
                End If
            ' Ports &H40 to &H44 choose the ROM page for MemR; &H42 only applies when
            ' MainForm.Choix is 3, and &H44 only when it is 2 or 5.
            Case &H40 'Contrôle général
                ActivRomPage = 0
            Case &H41
                ActivRomPage = 1
                Resolution = 1
            Case &H42
                If MainForm.Choix = 3 Then
                    ActivRomPage = 2
                End If
            Case &H44
                If MainForm.Choix = 2 Or MainForm.Choix = 5 Then
                    ActivRomPage = 2
                End If
            ' Resolution 2 is the 480-pixel mode that ScreenPaint draws.
            Case &H49, &H4B
                If MainForm.Choix = 3 Then
                    Resolution = 2
                End If
            Case &HE0 'MEA8000 / Clavier
                MEA8000.mea8000_w(outbyte, 0)
            Case &HE1
                MEA8000.mea8000_w(outbyte, 1)
            ' Port A is copied to Disc2, or to Arduino when MainForm.Choix is 5, as the byte that
            ' side will read.
            Case &HF0 '8255 Port A
                PortA_8255 = outbyte
                If outbyte = &H30 Then
                End If
                If MainForm.Choix <> 5 Then 'ARDUINO
                    'DISK 2  GESTION+++++++++++   
                    Disc2.Disc2_data_read = PortA_8255
                Else
                    Arduino.Disc2_data_read = PortA_8255
                End If

            Case &HF1
                PortB_8255 = outbyte
            Case &HF2
                ' Only the low nibble is stored. A clear bit 1 clears the write-ready flag and a
                ' clear bit 2 sets the read-ready flag, either on Disc2 or on Arduino.
                PortCl_8255 = outbyte And &HF
                'DISK 2  GESTION-------
                If ((outbyte And 2) = 0) Then
                    If MainForm.Choix <> 5 Then 'ARDUINO
                        Disc2.Disc2_data_w_ready = False
                    Else
                        Arduino.Disc2_data_w_ready = False
                    End If
                End If
                If ((outbyte And 4) = 0) Then
                    If MainForm.Choix <> 5 Then 'ARDUINO
                        Disc2.Disc2_data_r_ready = True
                    Else
                        Arduino.Disc2_data_r_ready = True
                    End If
                End If


            Case &HF3
            Case &HFF 'Extension Coupleur
                ' A clear bit 0 appends port A as a character to Imp. After writing slot 1000
                ' Pt_Imp becomes 1001, which exceeds 1000 and grows the array to 2001 slots.
                If (outbyte And 1) = 0 Then
                    Imp(Pt_Imp) = Chr(PortA_8255)
                    Pt_Imp += 1
                    If Pt_Imp > Taille_Imp Then
                        Taille_Imp = Taille_Imp + 1000
                        ReDim Preserve Imp(Taille_Imp)
                    End If
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Handles IN instructions on the low 8 bits of the port; ports without a case, and disk ports
    ''' when MainForm.Choix is not 4, return 0.
    ''' </summary>
    Public Function inb(ByVal port As Integer) As Integer
        Dim value As Byte = 0
        port = port And &HFF
        Select Case port
            Case &H4 'FD Commande
                If MainForm.Choix = 4 Then value = WD1793.wd17xx_status_r(0)
            Case &H5 'FD Piste
                If MainForm.Choix = 4 Then value = WD1793.wd17xx_track_r(0)
            Case &H6 'FD Secteur
                If MainForm.Choix = 4 Then value = WD1793.wd17xx_sector_r(0)
            Case &H7 'FD Data
                If MainForm.Choix = 4 Then value = WD1793.wd17xx_data_r(0)
            Case &HE0 'MEA8000 / Clavier
                value = MEA8000.mea8000_r(0)
            Case &HE1
                value = MEA8000.mea8000_r(1)
            Case &HF0
                value = PortA_8255
            Case &HF1
                ' Reading port B takes the byte offered by Disc2 or Arduino and clears its
                ' write-ready flag, so each byte is consumed once; MainForm.Choix 4 returns 0.
                If MainForm.Choix <> 4 Then 'ARDUINO
                    If MainForm.Choix <> 5 Then 'ARDUINO
                        PortB_8255 = Disc2.Disc2_data_write
                        Disc2.Disc2_data_w_ready = False
                    Else
                        PortB_8255 = Arduino.Disc2_data_write
                        Arduino.Disc2_data_w_ready = False
                    End If
                    value = PortB_8255
                End If
            Case &HF2
                ' Bit 4 reports write-ready and bit 5 read-ready. For example, a low nibble of 3
                ' with only write-ready set returns 3 + 16 = 19.
                value = PortCl_8255 And &HF
                If MainForm.Choix <> 4 Then 'ARDUINO
                    If MainForm.Choix <> 5 Then 'ARDUINO
                        If Disc2.Disc2_data_w_ready = True Then value = value + 16
                        If Disc2.Disc2_data_r_ready = True Then value = value + 32
                    Else
                        If Arduino.Disc2_data_w_ready = True Then value = value + 16
                        If Arduino.Disc2_data_r_ready = True Then value = value + 32
                    End If
                End If
            Case &HF3
                value = 0
            Case &HFD
                ' Returns the AY register last selected through port &H02.
                Return AY.AYPSG.Regs(CInt(AYSoundRegister))
        End Select
        inb = value
    End Function

    ''' <summary>
    ''' Builds a new Bitmap and copies w * h / 2 bytes into it, two 4-bit pixels per byte. Rows of
    ''' 240, 120 and 56 bytes for the three ScreenPaint widths are multiples of 4, so the stride
    ''' equals the row length and one flat copy lines the rows up.
    ''' </summary>
    Public Function CopyDataToBitmap(ByVal w As Integer, ByVal h As Integer, ByRef data() As Byte, ByRef f As PixelFormat) As Bitmap
        Dim bmp As New Bitmap(w, h, f)
        Dim bmData As New BitmapData

        'lock it to an array and copy your values
        bmData = bmp.LockBits(New Rectangle(0, 0, bmp.Width, bmp.Height), ImageLockMode.WriteOnly, f)
        System.Runtime.InteropServices.Marshal.Copy(data, 0, bmData.Scan0, w * h / 2)
        'release the lock
        bmp.UnlockBits(bmData)
        Return bmp
    End Function

    ''' <summary>
    ''' Rebuilds Screen from video memory for the current Resolution, applies colors(0) to colors(3)
    ''' as its palette and asks the display to repaint. Octet_En_Cours starts at 0 and runs through
    ''' gcBufferBits in output order.
    ''' </summary>
    Public Sub ScreenPaint()
        Dim Vignette As Integer 'Vignette en cours de traitement
        Dim Couleur1, Couleur2 As Byte 'Deux couleurs primaires en cours
        Dim Octet_En_Cours As Integer
        Dim Numero_Octet As Integer
        Dim a As Integer
        Dim realAdrHLH As Integer

        ' The previous frame's bitmap is released before a new one replaces it.
        If Screen IsNot Nothing Then Screen.Dispose()
        ' The two 225-line modes read 60 bytes per row from mem_H starting at &HC000, with rows 64
        ' bytes apart; the last row starts at &HF800, which gives 225 rows.
        Select Case Resolution
            Case 2 'Hi res 480x225 coul monochrome
                realAdrHLH = 49152
                Do 'Tttes les lignes à l'affichage
                    Numero_Octet = 0
                    Do 'Tous les 60 Octet de la ligne
                        Vignette = mem_H(Numero_Octet + realAdrHLH)
                        For a = 0 To 3
                            'Couleur1 est à droit et Couleur2 à gauche par vignette
                            Couleur1 = (Vignette And 1) << 1
                            ' Each source byte yields 8 pixels, one bit each, shifted to value 0
                            ' or 2, so this mode only shows palette entries 0 and 2.
                            Vignette = (Vignette And Not (1)) >> 1
                            Couleur2 = (Vignette And 1) << 1
                            Vignette = (Vignette And Not (1)) >> 1
                            ' The first bit goes to the high nibble, the leftmost pixel in 4-bit
                            ' indexed format. For example, byte 6 gives &H02 first: bit 0 (0) on
                            ' the left and bit 1 (1, so 2) on the right.
                            gcBufferBits(Octet_En_Cours) = Couleur2 + (Couleur1 << 4)
                            Octet_En_Cours += 1
                        Next
                        Numero_Octet += 1
                    Loop Until Numero_Octet > 59
                    realAdrHLH += 64
                Loop Until realAdrHLH > &HF800
                Screen = CopyDataToBitmap(480, 225, gcBufferBits, PixelFormat.Format4bppIndexed) 'Creation de l'image deux pixel par octet
            Case 1 'Low res 240x225 coul
                realAdrHLH = 49152
                Do 'Tttes les lignes 
                    Numero_Octet = 0
                    Do
                        Vignette = mem_H(Numero_Octet + realAdrHLH)
                        ' Each byte holds four 2-bit pixels, read from bit 0 upward. For example,
                        ' &HE4 produces &H01 then &H23, so the pixels are 0, 1, 2, 3 from left to
                        ' right.
                        Couleur1 = (Vignette And &H3) 'On prend le Couleur1
                        Vignette = (Vignette And Not (3)) >> 2
                        Couleur2 = (Vignette And &H3) 'On prend le Couleur2
                        Vignette = (Vignette And Not (3)) >> 2
                        gcBufferBits(Octet_En_Cours) = Couleur2 + (Couleur1 << 4)
                        Couleur1 = (Vignette And &H3)
                        Vignette = (Vignette And Not (3)) >> 2
                        Couleur2 = (Vignette And &H3)
                        gcBufferBits(Octet_En_Cours + 1) = Couleur2 + (Couleur1 << 4)
                        Octet_En_Cours += 2
                        Numero_Octet += 1
                    Loop Until Numero_Octet > 59
                    realAdrHLH += 64
                Loop Until realAdrHLH > &HF800
                Screen = CopyDataToBitmap(240, 225, gcBufferBits, PixelFormat.Format4bppIndexed) 'Creation de l'image deux pixel par octet

            Case Else 'Low res 112x76
                ' This mode reads mem_P0 from &H4000 in rows of 28 bytes, 32 bytes apart, giving
                ' 112 pixels per row.
                realAdrHLH = &H4000 'Introduction de l'offset mémoire
                Do
                    Numero_Octet = 0
                    Do
                        Vignette = mem_P0(Numero_Octet + realAdrHLH)                 'On prend un Octet
                        Couleur1 = (Vignette And &H3)                                'On prend le Couleur1
                        Vignette = (Vignette And Not (3)) >> 2                        'On Décale de deux à droite
                        Couleur2 = (Vignette And &H3)                                'Et on prend le Couleur2
                        Vignette = (Vignette And Not (3)) >> 2                        'On Décale de deux à droite
                        gcBufferBits(Octet_En_Cours) = Couleur2 + (Couleur1 << 4)   'On place les deux pixels dans l'octet image
                        Couleur1 = (Vignette And &H3)                                'On Prend le couleur1
                        Vignette = (Vignette And Not (3)) >> 2                        'On Décale de deux à droite
                        Couleur2 = (Vignette And &H3)                                'Et on prend le Couleur2
                        gcBufferBits(Octet_En_Cours + 1) = Couleur2 + (Couleur1 << 4)     'On boucle sur Couleur2
                        Octet_En_Cours += 2                                          'Place dans l'octet de sortie Octet_En_Cours
                        Numero_Octet += 1
                    Loop Until Numero_Octet > 27               'Lit 28 Octet dans la ligne
                    realAdrHLH += 32
                Loop Until realAdrHLH > &H49A0                  'Pour tout le buffer     
                Screen = CopyDataToBitmap(112, 76, gcBufferBits, PixelFormat.Format4bppIndexed) 'Creation de l'image deux pixel par octet
        End Select

        ' The Palette getter returns a copy, so the edited entries only take effect once it is
        ' assigned back to Screen.Palette.
        Palette = Screen.Palette
        Palette.Entries(0) = Color.FromArgb(255, colors(0).R, colors(0).G, colors(0).B)
        Palette.Entries(1) = Color.FromArgb(255, colors(1).R, colors(1).G, colors(1).B)
        Palette.Entries(2) = Color.FromArgb(255, colors(2).R, colors(2).G, colors(2).B)
        Palette.Entries(3) = Color.FromArgb(255, colors(3).R, colors(3).G, colors(3).B)
        Screen.Palette = Palette
        ' Invalidate only queues a repaint of the display control; the drawing happens later in
        ' the form's paint handling.
        MainForm.hectorDisplay.Invalidate()
    End Sub


    ''' <summary>
    ''' Fills the 16-color table, resets the current colors and keyboard rows, and initialises the
    ''' SN76477 and MEA8000 state. Other routines index Base_Color and Table_Pin_Value, so this must
    ''' run before them.
    ''' </summary>
    Public Sub Init_Machine()
        Dim i As Integer

        '------------- Les couleurs -----------------
        i = 0 : Base_Color(i).R = 0 : Base_Color(i).G = 0 : Base_Color(i).B = 0    'Black
        i = 1 : Base_Color(i).R = 255 : Base_Color(i).G = 0 : Base_Color(i).B = 0    'Red
        i = 2 : Base_Color(i).R = 0 : Base_Color(i).G = 255 : Base_Color(i).B = 0    'Green
        i = 3 : Base_Color(i).R = 255 : Base_Color(i).G = 255 : Base_Color(i).B = 0    'Yellow
        i = 4 : Base_Color(i).R = 0 : Base_Color(i).G = 0 : Base_Color(i).B = 255    'Blue 
        i = 5 : Base_Color(i).R = 255 : Base_Color(i).G = 0 : Base_Color(i).B = 255    'Magenta 
        i = 6 : Base_Color(i).R = 0 : Base_Color(i).G = 255 : Base_Color(i).B = 255    'Cyan
        i = 7 : Base_Color(i).R = 255 : Base_Color(i).G = 255 : Base_Color(i).B = 255    'White 
        ' Entries 8 to 15 repeat 0 to 7 at intensity 128, which is where the + 8 for half-tone in
        ' IO_Machine lands.
        i = 8 : Base_Color(i).R = 0 : Base_Color(i).G = 0 : Base_Color(i).B = 0    'Black
        i = 9 : Base_Color(i).R = 128 : Base_Color(i).G = 0 : Base_Color(i).B = 0    'Red/2
        i = 10 : Base_Color(i).R = 0 : Base_Color(i).G = 128 : Base_Color(i).B = 0    'Green /2
        i = 11 : Base_Color(i).R = 128 : Base_Color(i).G = 128 : Base_Color(i).B = 0    'Yellow /2
        i = 12 : Base_Color(i).R = 0 : Base_Color(i).G = 0 : Base_Color(i).B = 128    'Blue  /2
        i = 13 : Base_Color(i).R = 128 : Base_Color(i).G = 0 : Base_Color(i).B = 128    'Magenta /2
        i = 14 : Base_Color(i).R = 0 : Base_Color(i).G = 128 : Base_Color(i).B = 128    'Cyan /2
        i = 15 : Base_Color(i).R = 128 : Base_Color(i).G = 128 : Base_Color(i).B = 128    'White /2

        ' Start-up colors: palette entry 0 is black and entries 1 to 3 are white until IO_Machine
        ' writes new colors.
        colors(3) = Base_Color(7)
        colors(2) = Base_Color(7)
        colors(1) = Base_Color(7)
        colors(0) = Base_Color(0)
        Half_Tone = False

        ' All eight rows start at &HFF, and MemR returns them unchanged for reads of
        ' &H3800-&H3807.
        keyboard(0) = &HFF
        keyboard(1) = &HFF
        keyboard(2) = &HFF
        keyboard(3) = &HFF
        keyboard(4) = &HFF
        keyboard(5) = &HFF
        keyboard(6) = &HFF
        keyboard(7) = &HFF

        Init_Value_SN76477_Hector()

        ' Set after Init_Value_SN76477_Hector has cleared it, so the next Update_Sound sends the
        ' pin 9 column 1 value; the call below still sends column 0.
        m_AU(14) = True
        SN76477.sn76477_enable_w(m_Pin_Value(9, False))
        MEA8000.mea8000_init_tables()
        MEA8000.DEVICE_RESET_MEA8000()
    End Sub

    ''' <summary>
    ''' Loads both values of each SN76477 pin used here and clears all flags and the mixer, so that
    ''' an Update_Sound call right after this sends the column 0 value for every pin.
    ''' </summary>
    Public Sub Init_Value_SN76477_Hector()
        Table_Pin_Value(7, 1) = SN76477.RES_K(180)
        Table_Pin_Value(7, 0) = SN76477.RES_K(142)
        Table_Pin_Value(8, 0) = SN76477.CAP_U(0.47)
        Table_Pin_Value(8, 1) = SN76477.CAP_U(1.47)
        Table_Pin_Value(10, 1) = SN76477.RES_K(180) * 0.9
        Table_Pin_Value(10, 0) = SN76477.RES_K(32.054)
        Table_Pin_Value(21, 0) = SN76477.CAP_U(0.035)
        Table_Pin_Value(21, 1) = SN76477.CAP_U(0.9)
        Table_Pin_Value(20, 1) = SN76477.RES_K(300.0)
        Table_Pin_Value(20, 0) = SN76477.RES_K(50)
        Table_Pin_Value(17, 1) = SN76477.CAP_N(59.4)
        Table_Pin_Value(17, 0) = SN76477.CAP_N(6.4)
        Table_Pin_Value(18, 1) = SN76477.RES_K(500)
        Table_Pin_Value(18, 0) = SN76477.RES_K(115)
        Table_Pin_Value(16, 0) = 0.33
        Table_Pin_Value(16, 1) = 1.48
        Table_Pin_Value(19, 0) = 0
        Table_Pin_Value(19, 1) = 1.48
        Table_Pin_Value(22, 0) = 0
        Table_Pin_Value(22, 1) = 1
        Table_Pin_Value(23, 0) = 0
        Table_Pin_Value(23, 1) = 5
        Table_Pin_Value(9, 0) = 1
        Table_Pin_Value(9, 1) = 0
        Table_Pin_Value(11, 0) = SN76477.RES_K(100)
        Table_Pin_Value(11, 1) = SN76477.RES_K(75)
        Table_Pin_Value(6, 0) = SN76477.CAP_U(0.39)
        Table_Pin_Value(6, 1) = SN76477.CAP_U(0.6)
        Table_Pin_Value(5, 1) = SN76477.RES_K(3.3)
        Table_Pin_Value(5, 0) = SN76477.RES_K(1.76)
        Table_Pin_Value(4, 0) = SN76477.RES_K(47)
        Table_Pin_Value(12, 0) = SN76477.RES_K(100)
        Table_Pin_Value(3, 0) = 0
        Table_Pin_Value(1, 0) = 0
        Table_Pin_Value(1, 1) = 1
        Table_Pin_Value(28, 0) = 0
        Table_Pin_Value(28, 1) = 1
        ' Entries 0 to 15 are the flags set through &H2000-&H2003 and &H2800-&H2803; clearing them
        ' makes m_Pin_Value pick column 0.
        m_AU(0) = False
        m_AU(1) = False
        m_AU(2) = False
        m_AU(3) = False
        m_AU(4) = False
        m_AU(5) = False
        m_AU(6) = False
        m_AU(7) = False
        m_AU(8) = False
        m_AU(9) = False
        m_AU(10) = False
        m_AU(11) = False
        m_AU(12) = False
        m_AU(13) = False
        m_AU(14) = False
        m_AU(15) = False
        m_ValMixer = 0
        SN76477.sample_rate = MainForm.SampleRate
        ' Passes -1 to both capacitor-voltage inputs; the meaning of that value is up to SN76477.
        SN76477.sn76477_slf_cap_voltage_w(-1)
        SN76477.sn76477_attack_decay_cap_voltage_w(-1)
        SN76477.sn76477_enable_w(m_Pin_Value(9, False))
    End Sub

    ''' <summary>
    ''' Picks a pin's value from Table_Pin_Value: column 1 when State is True, column 0 otherwise.
    ''' The function declares no return type, so it returns Object.
    ''' </summary>
    Function m_Pin_Value(ByRef Pin_Number As Integer, ByVal State As Boolean)
        If State = True Then
            Return Table_Pin_Value(Pin_Number, 1)
        Else
            Return Table_Pin_Value(Pin_Number, 0)
        End If
    End Function

    ''' <summary>
    ''' Sends every SN76477 parameter on each call, each chosen by m_Pin_Value from its pin and
    ''' control flag, so the chip always reflects the full current flag set.
    ''' </summary>
    Sub Update_Sound()
        With MainForm
            ' Mixer bit 2 goes to input A, bit 0 to B and bit 1 to C. For example, m_ValMixer = 5
            ' sends A = 1, B = 1, C = 0.
            SN76477.sn76477_mixer_a_w((m_ValMixer And &H4) >> 2)
            SN76477.sn76477_mixer_b_w((m_ValMixer And &H1))
            SN76477.sn76477_mixer_c_w((m_ValMixer And &H2) >> 1)
            If m_AU(12) Then
                SN76477.sn76477_vco_res_w(m_Pin_Value(18, m_AU(10)))
            Else
                SN76477.sn76477_vco_res_w(m_Pin_Value(18, m_AU(10)))
            End If
            SN76477.sn76477_vco_cap_w(m_Pin_Value(17, m_AU(2)))
            SN76477.sn76477_pitch_voltage_w(m_Pin_Value(19, m_AU(15)))
            SN76477.sn76477_vco_voltage_w(m_Pin_Value(16, m_AU(15)))
            SN76477.sn76477_vco_w(m_Pin_Value(22, m_AU(12)))
            SN76477.sn76477_slf_res_w(m_Pin_Value(20, m_AU(9)))
            SN76477.sn76477_slf_cap_w(m_Pin_Value(21, m_AU(1)))
            SN76477.sn76477_one_shot_cap_voltage_w(m_Pin_Value(23, m_AU(13)))
            SN76477.sn76477_amplitude_res_w(m_Pin_Value(11, m_AU(5)))
            SN76477.sn76477_attack_res_w(m_Pin_Value(10, m_AU(8)))
            SN76477.sn76477_decay_res_w(m_Pin_Value(7, m_AU(11)))
            SN76477.sn76477_attack_decay_cap_w(m_Pin_Value(8, m_AU(0)))
            SN76477.sn76477_noise_filter_res_w(m_Pin_Value(5, m_AU(4)))
            SN76477.sn76477_noise_filter_cap_w(m_Pin_Value(6, m_AU(3)))
            ' Pins 4 and 12 always use their column 0 value, since no flag controls them.
            SN76477.sn76477_noise_clock_res_w(m_Pin_Value(4, False))
            SN76477.sn76477_feedback_res_w(m_Pin_Value(12, False))
            SN76477.sn76477_envelope_1_w(m_Pin_Value(1, m_AU(6)))
            SN76477.sn76477_envelope_2_w(m_Pin_Value(28, m_AU(7)))
            SN76477.sn76477_enable_w(m_Pin_Value(9, m_AU(14)))
        End With
    End Sub

    ''' <summary>
    ''' Decodes a sound control write: at &amp;H2000-&amp;H2003 and &amp;H2800-&amp;H2803 the Nth
    ''' address sets m_AU(N) from bit 7 and m_AU(N + 8) from bit 6. For example, &amp;HC0 written to
    ''' &amp;H2802 sets m_AU(6) and m_AU(14).
    ''' </summary>
    Sub Mise_A_Jour_Etat(ByRef Adresse As Integer, ByRef Value As Byte)
        Select Case Adresse
            Case &H2000
                m_AU(0) = (Value And &H80) = &H80
                m_AU(8) = (Value And &H40) = &H40

            Case &H2001
                m_AU(1) = (Value And &H80) = &H80
                m_AU(9) = (Value And &H40) = &H40

            Case &H2002
                m_AU(2) = (Value And &H80) = &H80
                m_AU(10) = (Value And &H40) = &H40

            Case &H2003
                m_AU(3) = (Value And &H80) = &H80
                m_AU(11) = (Value And &H40) = &H40

            Case &H2800
                m_AU(4) = (Value And &H80) = &H80
                m_AU(12) = (Value And &H40) = &H40

            Case &H2801
                m_AU(5) = (Value And &H80) = &H80
                m_AU(13) = (Value And &H40) = &H40

            Case &H2802
                m_AU(6) = (Value And &H80) = &H80
                m_AU(14) = (Value And &H40) = &H40


            Case &H2803
                m_AU(7) = (Value And &H80) = &H80
                m_AU(15) = (Value And &H40) = &H40

            Case &H3000
                ' While the force-mixer checkbox is ticked, writes leave m_ValMixer unchanged.
                If MainForm.CheckForceMixer.Checked = False Then
                    m_ValMixer = Value And &H7
                End If

        End Select
        ' Runs for every address, so the whole chip state is pushed again on each write, then
        ' shown with the envelope mode that Update_Sound has just set.
        Update_Sound()
        Aff_AU()

    End Sub

    ''' <summary>
    ''' Copies the flags, mixer value and current envelope mode into the debug controls, but only
    ''' while MainForm.Debug_SN is True.
    ''' </summary>
    Public Sub Aff_AU()
        With MainForm
            If .Debug_SN = True Then

                .CheckAU0.Checked = m_AU(0)
                .CheckAU1.Checked = m_AU(1)
                .CheckAU2.Checked = m_AU(2)
                .CheckAU3.Checked = m_AU(3)
                .CheckAU4.Checked = m_AU(4)
                .CheckAU5.Checked = m_AU(5)
                .CheckAU6.Checked = m_AU(6)
                .CheckAU7.Checked = m_AU(7)
                .CheckAU8.Checked = m_AU(8)
                .CheckAU9.Checked = m_AU(9)
                .CheckAU10.Checked = m_AU(10)
                .CheckAU11.Checked = m_AU(11)
                .CheckAU12.Checked = m_AU(12)
                .CheckAU13.Checked = m_AU(13)
                .CheckAU14.Checked = m_AU(14)
                .CheckAU15.Checked = m_AU(15)


                .CheckAU1.Checked = m_AU(1)
                .CheckAU1.Checked = m_AU(1)
                .CheckAU1.Checked = m_AU(1)
                .CheckAU1.Checked = m_AU(1)
                .NumericMixer.Value = m_ValMixer
                .NumericEnveloppe.Value = SN76477.envelope_mode
            End If


        End With
    End Sub

    ''' <summary>
    ''' Returns the value of SN76477.STREAM_UPDATE, converted to Int16.
    ''' </summary>
    Public Function Son_Sn76477() As Int16
        Return SN76477.STREAM_UPDATE()
    End Function

End Module
