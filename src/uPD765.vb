''' <summary>
''' Emulates a second disk controller as a three-phase machine held in Status_uPD. Ecrit_Registre
''' collects command bytes until Longueur_Cmd says the command is complete, and Execution_Cmde
''' dispatches on its low five bits. Lecture_Registre then returns the queued Result bytes and goes
''' back to the command phase after the last one. Data commands stay in the Execute phase and move
''' one byte per NMI through Lecture_DMA or Ecriture_DMA, into Fd0 or Fd1 as chosen by US, at an
''' offset from Adresse that depends on the disk type. Interrupts and NMIs are raised by setting
''' Disc2 flags, and Main, read by Lecture_Status, is &amp;H80 while awaiting command bytes,
''' &amp;HC0 with results pending and 0 during a transfer.
''' </summary>
Public Module uPD765

    Public Enum State_uPD as Integer
        Commande = 1
        Execute
        Resultat
    End Enum

    ''' <summary>
    ''' Chooses the layout in Adresse. HE2 ignores the side and uses 5120 bytes per track, HE8 uses
    ''' 5120 bytes per side, and every other type uses 4608 bytes per side.
    ''' </summary>
    Public Enum Type_Disk as integer
        HE2 = 1
        HE8
        HE7
        HMD
    End Enum

    ''' <summary>
    ''' Layouts of the images for unit 0 (Fd0) and for any other unit number (Fd1).
    ''' </summary>
    Public DiskA_type, DiskB_type as Type_Disk

    ''' <summary>
    ''' Pointeur_lecture is the index of the next result byte the CPU will read. Nb_cmd counts the
    ''' command bytes already stored.
    ''' </summary>
    Private Nb_cmd,Nb_Resu, Pointeur_lecture as Byte
    Private ST0, ST1, ST2, ST3,  NCN, EQT, GPL, STP,  HLT, ND, HUT, SRT,  DTL, SC, D,  US, C, H, R, N as Byte

    Private Main as Byte
    Private Status_uPD as State_uPD

    Public Fd0(819200), Fd1(819200) as Byte

    ''' <summary>
    ''' Command holds the bytes of one command, at most 9 by Longueur_Cmd, and Result holds up to 7
    ''' queued result bytes. PCN holds the current cylinder of each unit, indexed by US.
    ''' </summary>
    Private Command(9), Result(9), PCN(4) as Byte
    ''' <summary>
    ''' Byte position within the current DMA transfer. Each data command resets it to 0, and so does
    ''' the end of each transfer.
    ''' </summary>
    Private Octet_Courant As Integer = 0

    ''' <summary>
    ''' Uses the sector number as given, with no 1 subtracted. For HE8, side 1, track 3, sector 2,
    ''' byte 5 gives 5120 + 30720 + 1024 + 5 = 36869. For HE2 the side is ignored, so track 3,
    ''' sector 2, byte 5 gives 15360 + 1024 + 5 = 16389.
    ''' </summary>
    Private Function Adresse(ByRef Face as Byte, ByRef Piste as byte, ByRef Secteur as byte, ByRef Octet as Integer, TypeDsk as Type_Disk) As Integer

        If TypeDsk = Type_Disk.HE2 Then
            Adresse = (Piste * (2 * 2560)) + (Secteur * 512) + Octet
        ElseIf TypeDsk = Type_Disk.HE8 Then
            Adresse = (Face * (2 * 2560)) + (Piste * 2 * 2560 * 2) + (Secteur * 512) + Octet
        Else
            Adresse = (Face * (2 * 2304)) + (Piste * 2 * 2304 * 2) + (Secteur * 512) + Octet
        End If

    End Function

    Public Strg_FdC765 As String = "Test FdC" & vbCrLf

    Public Strg_SN As String = "Suivi SN76477" & vbCrLf & "Attention, Fréquences approximatives." & vbCrLf

    ''' <summary>
    ''' Low five bits of the first command byte. Besides choosing the handler, it lets Ecriture_DMA
    ''' tell Format a track (&amp;HD) from Write data.
    ''' </summary>
    Dim Cmd As Byte = 0

    Public Demande_Trace_FD As Boolean = False
    Public Demande_Trace_MEA As Boolean = False

    ''' <summary>
    ''' Main at &amp;H80 makes Lecture_Status report readiness for a command byte. Clearing the
    ''' Disc2 flags drops any pending interrupt or NMI.
    ''' </summary>
    Public Sub Init_uPD()

        Status_uPD = State_uPD.Commande
        Nb_cmd = 0
        Nb_Resu = 0
        Cmd = 0
        NCN = 0
        EQT = 0
        GPL = 0
        STP = 0
        HLT = 0
        ND = 0
        HUT = 0
        SRT = 0
        DTL = 0
        SC = 0
        D = 0
        PCN(0) = 0
        PCN(1) = 0
        PCN(2) = 0
        PCN(3) = 0
        ST0 = 0
        ST1 = 0
        ST2 = 0
        ST3 = 0
        C = 0
        H = 0
        R = 0
        N = 0
        Octet_Courant = 0
        Main = &H80

        Disc2.Disc2_NMI = False
        Disc2.Disc2_INT = False

    End Sub

    Private Tempo_INT As New timer

    Public Sub Lance_interrup_uPD()
        If Demande_Trace_FD Then Strg_FdC765 = Strg_FdC765 & " INT Demandée par le uPD ! " & vbCrLf

        Disc2.Disc2_INT = True
    End Sub

    Private Tempo_NMI As New timer

    ''' <summary>
    ''' Data commands pass 160 before the first byte, and the DMA routines pass 20 between bytes.
    ''' </summary>
    Public Sub Lance_NMI_uPD(ByRef Wait_Time As Long)
        Disc2.Disc2_NMI = True
        Disc2.Wait_Time_NMI = Wait_Time
    End Sub

    ''' <summary>
    ''' Returns 0 outside the result phase. After the last queued byte, such as the second of the
    ''' two from Sense interrupt status, the phase returns to command and Main to &amp;H80.
    ''' </summary>
    Public Function Lecture_Registre() As byte

        If Status_uPD <> State_uPD.Resultat Then Return 0

        Lecture_Registre = Result(Pointeur_lecture)
        Pointeur_lecture += 1
        If Pointeur_lecture >= Nb_Resu Then
            Status_uPD = State_uPD.Commande
            Main = &H80
        End If

        If Demande_Trace_FD Then Strg_FdC765 = Strg_FdC765 & "<- " & MainForm.Caractere_hex(Lecture_Registre) & vbCrLf

    End Function

    Public Function Lecture_Status() As byte

        Lecture_Status = Main

    End Function

    ''' <summary>
    ''' Indexed by the low 5 bits of the first byte, giving the total byte count. For example,
    ''' &amp;H03 Specify takes 3, &amp;H06 Read data takes 9, &amp;H08 Sense interrupt takes 1 and
    ''' &amp;H0F Seek takes 3.
    ''' </summary>
    Private Longueur_Cmd() As Byte = {1, 1, 9, 3, 2, 9, 9, 2, 1, 9, 2, 1, 9, 6, 1, 3, 1, 9, 1, 1, 1, 1, 9, 1, 1, 9, 1, 1, 1, 9, 1, 1}

    ''' <summary>
    ''' Specify, Recalibrate and Seek return to the command phase and the Sense commands go to
    ''' results. Read data, Write data and Format a track either set Main to 0 for a transfer or go
    ''' straight to results, so none of them reaches the fallback below.
    ''' </summary>
    Public Sub Execution_Cmde()

        If Demande_Trace_FD Then Strg_FdC765 = Strg_FdC765 & vbCrLf & "   => "

        Select Case Cmd
            Case &H2 : If Demande_Trace_FD Then Strg_FdC765 = Strg_FdC765 & "Read a track" & vbCrLf
            Case &H3 : If Demande_Trace_FD Then Strg_FdC765 = Strg_FdC765 & "Specify" & vbCrLf
                Specify()
            Case &H4 : If Demande_Trace_FD Then Strg_FdC765 = Strg_FdC765 & "Sense Drive Status" & vbCrLf
                Sense_Drive_Status()
            Case &H5 : If Demande_Trace_FD Then Strg_FdC765 = Strg_FdC765 & "Write data" & vbCrLf
                Write_data()
            Case &H6 : If Demande_Trace_FD Then Strg_FdC765 = Strg_FdC765 & "Read data" & vbCrLf
                Read_data()
            Case &H7 : If Demande_Trace_FD Then Strg_FdC765 = Strg_FdC765 & "Recalibrate" & vbCrLf
                Recalibrate()
            Case &H8 : If Demande_Trace_FD Then Strg_FdC765 = Strg_FdC765 & "Sense interrupt status" & vbCrLf
                Sense_interrupt_status()
            Case &H9 : If Demande_Trace_FD Then Strg_FdC765 = Strg_FdC765 & "Write deleted data" & vbCrLf
            Case &HA : If Demande_Trace_FD Then Strg_FdC765 = Strg_FdC765 & "read ID" & vbCrLf
            Case &HC : If Demande_Trace_FD Then Strg_FdC765 = Strg_FdC765 & "Read deleted data" & vbCrLf
            Case &HD : If Demande_Trace_FD Then Strg_FdC765 = Strg_FdC765 & "Format a track" & vbCrLf
                Format_Track()
            Case &HF : If Demande_Trace_FD Then Strg_FdC765 = Strg_FdC765 & "Seek" & vbCrLf
                Seek_Head()
            Case &H11 : If Demande_Trace_FD Then Strg_FdC765 = Strg_FdC765 & "Scan equal" & vbCrLf
            Case &H19 : If Demande_Trace_FD Then Strg_FdC765 = Strg_FdC765 & "Scan low or equal" & vbCrLf
            Case &H1D : If Demande_Trace_FD Then Strg_FdC765 = Strg_FdC765 & "Scan high or equal" & vbCrLf
            Case Else : If Demande_Trace_FD Then Strg_FdC765 = Strg_FdC765 & "Erreur sur commande passée !" & vbCrLf
        End Select

        ' An unknown code, or one only traced above, is still in Execute with Main at &H80: it
        ' queues a single result byte, ST0 = &H80.
        If Status_uPD = State_uPD.Execute And Main = &H80 Then
            ST0 = &H80
            Status_uPD = State_uPD.Resultat
            Main = &HC0
            Result(0) = ST0
            Nb_Resu = 1
            Pointeur_lecture = 0
            Nb_cmd = 0
        End If

    End Sub

    ''' <summary>
    ''' Cmd is recomputed from Command(0) on every byte, and the command runs once the stored count
    ''' reaches its table length. A one-byte command such as Sense interrupt status therefore runs
    ''' on its first byte.
    ''' </summary>
    Public Sub Ecrit_Registre(ByRef Valeur As Byte)

        If Status_uPD <> State_uPD.Commande Then Return

        Command(Nb_cmd) = Valeur
        ' The low 5 bits select the command (bit 4 for the scans), so the MT, MF and SK flag bits
        ' of the first byte are ignored.
        Cmd = Command(0) And &H1F

        If Demande_Trace_FD Then Strg_FdC765 = Strg_FdC765 & MainForm.Caractere_hex(Valeur) & " "

        If Longueur_Cmd(Cmd) = Nb_cmd + 1 Then
            Status_uPD = State_uPD.Execute
            Execution_Cmde()
        Else
            Nb_cmd += 1
        End If

    End Sub

    ''' <summary>
    ''' The high nibble of Command(1) is SRT and the low nibble HUT; bits 7-1 of Command(2) are HLT
    ''' and bit 0 is ND. For example, &amp;HDF gives SRT 13 and HUT 15; no result bytes or interrupt
    ''' follow.
    ''' </summary>
    Public Sub Specify()

        HUT = Command(1) And &HF
        SRT = (Command(1) >> 4) And &HF
        HLT = (Command(2) >> 1) And &H7F
        ND = Command(2) And &H1
        Main = &H80
        ST3 = &H20

        Status_uPD = State_uPD.Commande
        Nb_cmd = 0

    End Sub

    ''' <summary>
    ''' Reports ST0 and the cylinder of the last unit US, then clears bit 1 of ST0. After a Seek,
    ''' the first call therefore returns ST0 = 2 and a second call returns 0.
    ''' </summary>
    Public Sub Sense_interrupt_status()

        Main = &HC0
        Result(0) = ST0
        Result(1) = PCN(US)
        Nb_Resu = 2
        Pointeur_lecture = 0
        Status_uPD = State_uPD.Resultat
        ST0 = ST0 And &HFD
        ST3 = &H28
        Nb_cmd = 0
    End Sub

    ''' <summary>
    ''' Returns ST3 as the previous command left it: &amp;H20 after Specify or Recalibrate, &amp;H28
    ''' after Sense interrupt status or a transfer, and 0 after Seek. It reads no unit from
    ''' Command(1).
    ''' </summary>
    Public Sub Sense_Drive_Status()

        Main = &HC0
        Result(0) = ST3
        Nb_Resu = 1
        Pointeur_lecture = 0
        Status_uPD = State_uPD.Resultat
        Nb_cmd = 0
        ST0 = 0
        SC = 0
    End Sub

    ''' <summary>
    ''' Reads only when C equals PCN(US), as set by a prior Seek or Recalibrate. On a match the
    ''' result bytes are queued before data moves, and Lecture_DMA supplies N*256 bytes, 512 for N =
    ''' 2. On a mismatch ST0 &amp;HFF and ST1 &amp;H4 go straight to results with an interrupt.
    ''' </summary>
    Public Sub Read_data()

        US = Command(1) And &H3
        C = Command(2)
        H = Command(3)
        R = Command(4)
        N = Command(5)
        EQT = Command(6)
        GPL = Command(7)
        DTL = Command(8)

        If PCN(US) = C Then
            Main = &H0
            ST0 = 0
            ST1 = 0
            ST2 = 0
            ST3 = &H28
            Result(0) = ST0
            Result(1) = ST1
            Result(2) = ST2
            Result(3) = C
            Result(4) = H
            Result(5) = R
            Result(6) = N
            Octet_Courant = 0
            Nb_Resu = 7
            Pointeur_lecture = 0
            Status_uPD = State_uPD.Execute
            Nb_cmd = 0
            Lance_NMI_uPD(160)
        Else
            Main = &HC0
            ST0 = &HFF 'Status register 0
            ST1 = &H4 'Status register 1 (Sector not found)
            ST2 = 0 'Status register 2
            ST3 = &H28 'Status register 3
            Result(0) = ST0
            Result(1) = ST1
            Result(2) = ST2
            Result(3) = C
            Result(4) = H
            Result(5) = R
            Result(6) = N
            Nb_Resu = 7
            Pointeur_lecture = 0
            Status_uPD = State_uPD.Resultat
            Nb_cmd = 0
            Lance_interrup_uPD()
        End If

    End Sub

    ''' <summary>
    ''' Sets up like Read_data but skips the cylinder check, so it always enters the transfer phase,
    ''' and Ecriture_DMA then stores N*256 bytes.
    ''' </summary>
    Public Sub Write_data()

        US = Command(1) And &H3
        C = Command(2)
        H = Command(3)
        R = Command(4)
        N = Command(5)
        EQT = Command(6)
        GPL = Command(7)
        DTL = Command(8)

        Main = &H0
        ST0 = 0
        ST1 = 0
        ST2 = 0
        ST3 = &H28
        Result(0) = ST0
        Result(1) = ST1
        Result(2) = ST2
        Result(3) = C
        Result(4) = H
        Result(5) = R
        Result(6) = N
        Octet_Courant = 0
        Nb_Resu = 7
        Pointeur_lecture = 0
        Status_uPD = State_uPD.Execute
        Nb_cmd = 0
        Lance_NMI_uPD(160)

    End Sub

    ''' <summary>
    ''' Sets the cylinder at once and queues no results. The ST0 of 2 and the PCN set here are what
    ''' the next Sense interrupt status returns.
    ''' </summary>
    Public Sub Seek_Head()

        US = Command(1) And &H3
        NCN = Command(2)
        PCN(US) = NCN

        Main = &H80
        Nb_Resu = 0
        Pointeur_lecture = 0
        ST0 = &H2
        ST1 = 0
        ST2 = 0
        ST3 = 0
        Status_uPD = State_uPD.Commande
        Nb_cmd = 0
        Lance_interrup_uPD()
    End Sub

    Public Sub Recalibrate()

        US = Command(1) And &H3
        C = 0
        PCN(US) = 0

        Main = &H80
        ST0 = &H20
        ST1 = 0
        ST2 = 0
        ST3 = &H20
        Status_uPD = State_uPD.Commande
        Nb_cmd = 0
        Lance_interrup_uPD()
    End Sub

    ''' <summary>
    ''' Result bytes 3 to 5 copy C, H and R before any ID bytes arrive, so they hold the previous
    ''' command's values. The transfer then expects SC*4 ID bytes.
    ''' </summary>
    Public Sub Format_Track()

        US = Command(1) And &H3
        N = Command(2)
        SC = Command(3)
        GPL = Command(4)
        D = Command(5)

        Main = &H0
        ST0 = 0
        ST1 = 0
        ST2 = 0
        ST3 = &H28
        Result(0) = ST0
        Result(1) = ST1
        Result(2) = ST2
        Result(3) = C
        Result(4) = H
        Result(5) = R
        Result(6) = N
        Octet_Courant = 0
        Nb_Resu = 7
        Pointeur_lecture = 0
        Status_uPD = State_uPD.Execute
        Nb_cmd = 0
        Lance_NMI_uPD(160)
    End Sub

    ''' <summary>
    ''' Stores one byte per NMI at the address given by H, C and R. A sector holds N*256 bytes,
    ''' which matches the 512-byte slot in Adresse only when N = 2. For Format a track, the bytes
    ''' are the four ID bytes C, H, R and N of each of the SC sectors, and each sector is then
    ''' filled with D.
    ''' </summary>
    Public Sub Ecriture_DMA(ByRef Octet As Byte)

        If Status_uPD <> State_uPD.Execute Then Return

        ' On the fourth ID byte, N*256 bytes of the named sector are filled with D, and that byte
        ' itself is discarded. With SC = 9, 36 bytes are expected and nine sectors are filled.
        If Cmd = &HD Then
            If Octet_Courant Mod 4 = 0 Then C = Octet
            If Octet_Courant Mod 4 = 1 Then H = Octet
            If Octet_Courant Mod 4 = 2 Then R = Octet
            If Octet_Courant Mod 4 = 3 Then
                For i As Integer = 0 To N * 256 - 1
                    If US = 0 Then Fd0(Adresse(H, C, R, i, DiskA_type)) = D Else Fd1(Adresse(H, C, R, i, DiskB_type)) = D
                Next
            End If
        ElseIf US = 0 Then
            Fd0(Adresse(H, C, R, Octet_Courant, DiskA_type)) = Octet
        Else
            Fd1(Adresse(H, C, R, Octet_Courant, DiskB_type)) = Octet
        End If

        Octet_Courant += 1
        ' The transfer ends after SC*4 bytes for Format a track, or N*256 bytes otherwise. Results
        ' were queued at the start, so ending needs only the result phase, Main &HC0 and an
        ' interrupt.
        If Octet_Courant >= If(Cmd = &HD, SC * 4, N * 256) Then
            Octet_Courant = 0
            Status_uPD = State_uPD.Resultat
            Main = &HC0
            Lance_interrup_uPD()
        Else
            Lance_NMI_uPD(20)
        End If

    End Sub

    ''' <summary>
    ''' Returns 0 outside the Execute phase, and otherwise ends after N*256 bytes in the same way as
    ''' Ecriture_DMA.
    ''' </summary>
    Public Function Lecture_DMA() As Byte

        If Status_uPD <> State_uPD.Execute Then Return 0

        If Demande_Trace_FD Then Strg_FdC765 = Strg_FdC765 & "NMI "

        If US = 0 Then
            Lecture_DMA = Fd0(Adresse(H, C, R, Octet_Courant, DiskA_type))
        Else
            Lecture_DMA = Fd1(Adresse(H, C, R, Octet_Courant, DiskB_type))
        End If

        Octet_Courant += 1
        If Octet_Courant >= N * 256 Then
            Octet_Courant = 0
            Status_uPD = State_uPD.Resultat
            Main = &HC0
            Lance_interrup_uPD()
        Else
            Lance_NMI_uPD(20)
        End If

    End Function

End Module
