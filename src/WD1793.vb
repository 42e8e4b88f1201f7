''' <summary>
''' Emulates a floppy disk controller over the in-memory disk image Fd. The CPU writes the track,
''' sector, data and command registers through the wd17xx_*_w routines and reads them back through
''' the wd17xx_*_r routines. Seek and step commands finish at once and only update R_Track and
''' Status. Read and write sector commands set BUSY and DRQ, then move one byte per data-port access
''' between the port and Fd, with Octet as the running position. Write track instead drives a
''' byte-counting state machine in wd17xx_data_w, and every transfer ends only when wd17xx_status_r
''' sees enough bytes or a Force Interrupt arrives.
''' </summary>
Public Module WD1793

    ''' <summary>
    ''' Bit positions within Status, changed through Put_Bit and tested with Is_Bit. Positions 5 and
    ''' 6 reappear under other names in the group below, where DRQ is bit 1 next to BUSY at bit 0.
    ''' </summary>
    Private NOT_READY As Byte = 7
    Private PROTECT As Byte = 6
    Private HEAD_LOADED As Byte = 5
    Private SEEK_ERROR As Byte = 4
    Private CRC_ERROR As Byte = 3
    Private TRACK_00 As Byte = 2
    Private INDEX As Byte = 1
    Private BUSY As Byte = 0
    Private Status, Actual_Face As Byte

    Private WRITE_PROTECT As Byte = 6
    Private RECORD_TYPE As Byte = 5
    Private WRITE_FAULT As Byte = 5
    Private RECORD_NOT_FOUND As Byte = 4
    Private LOST_DATA As Byte = 2
    Private DRQ As Byte = 1

    ''' <summary>
    ''' Byte position within the current sector, advanced by each data-port access. During Write
    ''' track it instead counts bytes within the current phase of the state machine in
    ''' wd17xx_data_w.
    ''' </summary>
    Private Octet As Integer
    Private R_Data, R_Track, R_Sector As Byte
    Private Actual_Commande As Byte
    Private Actual_Step_Direction As Boolean
    Private Track_Status As Byte
    Public Fd(706560) As Byte
    Public Strg_FdC1793 As String = "Test FdC WD1793" & vbCrLf

    ''' <summary>
    ''' Values for Actual_Commande. _ERROR means no transfer is running, so data reads return 0 and
    ''' data writes only latch R_Data.
    ''' </summary>
    Private _ERROR As Byte = 0
    Private _RESTORE As Byte = 1
    Private _SEEK As Byte = 2
    Private _STEP As Byte = 3
    Private _STEPIN As Byte = 4
    Private _STEPOUT As Byte = 5
    Private _READSECTOR As Byte = 6
    Private _WRITESECTOR As Byte = 7
    Private _READADR As Byte = 8
    Private _READTRACK As Byte = 9
    Private _WRITETRACK As Byte = 10
    Private _FORCEINT As Byte = 11


    ''' <summary>
    ''' Each side of a track takes 4608 bytes and each track 9216, with sectors counted from 1. For
    ''' example, face 1, track 2, sector 3, byte 10 gives 4608 + 18432 + 1024 + 10 = 24074.
    ''' </summary>
    Private Function Adresse(ByRef Face As Byte, ByRef Piste As Byte, ByRef Secteur As Byte, ByRef octet As Integer) As Integer

        Adresse = (Face * 256 * 18) + (Piste * 256 * 18 * 2) + ((Secteur - 1) * 512) + octet

    End Function

    ''' <summary>
    ''' Shifts the wanted bit down to position 0 and tests it. Rang is masked to 0-7, so Rang 9
    ''' tests bit 1.
    ''' </summary>
    Private Function Is_Bit(ByRef Octet As Byte, ByVal Rang As Byte) As Boolean
        Dim Octet_Temp As Byte
        Octet_Temp = Octet >> (Rang And &H7)

        If (Octet_Temp And &H1) = 1 Then
            Return (True)
        Else
            Return (False)
        End If

    End Function

    ''' <summary>
    ''' ORs in the mask 1 &lt;&lt; Rang to set the bit, or ANDs with its complement to clear it.
    ''' Octet is changed in place through ByRef, and every Status update in this module goes through
    ''' here.
    ''' </summary>
    Private Sub Put_Bit(ByRef Octet As Byte, ByVal Rang As Byte, ByVal [State] As Boolean)

        Dim Octet_Temp As Byte
        Octet_Temp = 1 << Rang

        If [State] Then
            Octet = Octet Or Octet_Temp
        Else
            Octet_Temp = Not Octet_Temp
            Octet = Octet And Octet_Temp
        End If

    End Sub

    ''' <summary>
    ''' Resets the track to 0, the sector to 1 and Status to 0. Actual_Face is left unchanged.
    ''' </summary>
    Public Sub Init_WD()

        Status = 0
        R_Track = 0
        R_Sector = 1
        R_Data = 0
        R_Track = 0
        R_Sector = 1 'Bidouille
        Octet = 0 'Bidouille
        Actual_Commande = _ERROR
        Actual_Step_Direction = True

    End Sub

    ''' <summary>
    ''' Decodes the command from its high bits. Seek and step commands complete inside this call,
    ''' while read sector, write sector and write track only arm a transfer that the data-port
    ''' routines carry out.
    ''' </summary>
    Public Sub wd17xx_command_w(ByVal Cmd As Byte)

        If uPD765.Demande_Trace_FD Then Strg_FdC1793 = Strg_FdC1793 & "Commande = " & MainForm.Caractere_hex(Cmd) & vbCrLf

        ' *-* Force Interrupt *-*
        If (Cmd And &HF0) = &HD0 Then
            ' This is taken before the BUSY test: it ends a running transfer command, so BUSY and
            ' DRQ drop and the next command is taken.
            Actual_Commande = _FORCEINT
            Put_Bit(Status, BUSY, False)
            Put_Bit(Status, DRQ, False)
        End If

        ' BUSY is set only by ReadCmd, WriteCmd and WriteTrack, so any other command written
        ' during a transfer is dropped until wd17xx_status_r ends that transfer.
        If (Is_Bit(Status, BUSY)) Then
            Exit Sub
        End If

        ' *-* Restore (Seek track 0) *-* 0000 H V r1 r0
        If (Cmd And &HF0) = &H0 Then
            Actual_Commande = _RESTORE
            RestoreCmd()
            If uPD765.Demande_Trace_FD Then Strg_FdC1793 = Strg_FdC1793 & "RESTORE => Octet " & Octet & ", Track " & R_Track & ", Sector " & R_Sector & vbCrLf
        End If

        ' *-* Seek *-* 0001 H V r1 r0
        If (Cmd And &HF0) = &H10 Then
            Actual_Commande = _SEEK
            Seek()
        End If

        ' *-* Step *-* 001T H V r1 r0
        If (Cmd And &HE0) = &H20 Then Actual_Commande = _STEP : StepCmd(Cmd)

        ' *-* Step In *-* 010T H V r1 r0
        If (Cmd And &HE0) = &H40 Then Actual_Commande = _STEPIN : StepSens(1)

        ' *-* Step Out *-* 011T H V r1 r0
        If (Cmd And &HE0) = &H60 Then Actual_Commande = _STEPOUT : StepSens(0)

        ' *-* Read Sector *-* 100m F E 00 *-*
        If (Cmd And &HE0) = &H80 Then Actual_Commande = _READSECTOR : ReadCmd(Cmd)

        ' *-* Write Sector *-* 101m F E P0 *-*
        If (Cmd And &HE0) = &HA0 Then Actual_Commande = _WRITESECTOR : WriteCmd(Cmd)

        ' *-* Read Address *-* 1100 0 E 00 *-*
        If (Cmd And &HF0) = &HC0 Then Actual_Commande = _READADR : MsgBox("Commande non implanté : Read Adress", , "Oups...")

        ' *-* Read Track *-* 1110 0 E 00 *-*
        If (Cmd And &HF0) = &HE0 Then Actual_Commande = _READTRACK : MsgBox("Commande non implanté : Read Track", , "Oups...")

        ' *-* Write Track *-* 1111 0 E P0 *-*
        If (Cmd And &HF0) = &HF0 Then Actual_Commande = _WRITETRACK : WriteTrack()

    End Sub

    Public Sub wd17xx_Side_Select(ByVal Face As Byte)
        'Mise en place de la face

        Actual_Face = Face

    End Sub

    ''' <summary>
    ''' Track_Status 0 and Octet 0 start the state machine in wd17xx_data_w. Status becomes &amp;H27
    ''' at track 0 (bits 0, 1, 2 and 5) and stays so until Track_Status reaches 4.
    ''' </summary>
    Private Sub WriteTrack()

        Track_Status = 0
        Octet = 0
        Status = 0

        Put_Bit(Status, BUSY, True)
        Put_Bit(Status, DRQ, True)
        Put_Bit(Status, HEAD_LOADED, True)
        If R_Track = 0 Then
            Put_Bit(Status, TRACK_00, True)
        Else
            Put_Bit(Status, TRACK_00, False)
        End If

    End Sub

    ''' <summary>
    ''' Targets Actual_Face, R_Track and R_Sector as already set. wd17xx_data_w stores one byte per
    ''' call from offset 0, and the command ends at the first status read after 512 bytes.
    ''' </summary>
    Private Sub WriteCmd(ByRef Cmd As Byte)

        Octet = 0
        R_Sector += 0
        R_Track += 0

        Status = 0
        Put_Bit(Status, BUSY, True)
        Put_Bit(Status, DRQ, True)
        Put_Bit(Status, HEAD_LOADED, True)

        If R_Track = 0 Then
            Put_Bit(Status, TRACK_00, True)
        Else
            Put_Bit(Status, TRACK_00, False)
        End If

    End Sub

    ''' <summary>
    ''' Sets the same Status as WriteCmd, &amp;H23 or &amp;H27 at track 0. wd17xx_data_r then
    ''' returns the sector bytes in order from offset 0.
    ''' </summary>
    Private Sub ReadCmd(ByRef Cmd As Byte)

        Octet = 0
        R_Sector += 0
        R_Track += 0

        Status = 0
        Put_Bit(Status, BUSY, True)
        Put_Bit(Status, DRQ, True)
        Put_Bit(Status, HEAD_LOADED, True)

        If R_Track = 0 Then
            Put_Bit(Status, TRACK_00, True)
        Else
            Put_Bit(Status, TRACK_00, False)
        End If

    End Sub

    ''' <summary>
    ''' Status is left with only DRQ, value 2, and setting _ERROR ends the command at once with no
    ''' transfer.
    ''' </summary>
    Private Sub RestoreCmd()

        Init_WD()

        Status = 0
        Octet = 0
        Put_Bit(Status, DRQ, True)

        Actual_Commande = _ERROR

    End Sub

    ''' <summary>
    ''' Takes its target from the data register. R_Track is assigned before the range check, so a
    ''' target of 70 leaves R_Track at 70 with Status &amp;H12 (SEEK_ERROR and DRQ), while a target
    ''' of 10 gives Status 2.
    ''' </summary>
    Private Sub Seek()

        Actual_Step_Direction = R_Data > R_Track
        R_Track = R_Data
        If R_Track < 69 Then
            R_Track += 0
            Status = 0
            Put_Bit(Status, TRACK_00, R_Track = 0)
            Put_Bit(Status, DRQ, True)
        Else
            Actual_Commande = _ERROR
            Status = 0
            Put_Bit(Status, SEEK_ERROR, True)
            Put_Bit(Status, DRQ, True)
        End If

        Actual_Commande = _ERROR

    End Sub

    ''' <summary>
    ''' Sens 1 tests the limit after incrementing, so stepping from 68 leaves R_Track at 69 with
    ''' SEEK_ERROR set. Sens 0 tests before decrementing, so at track 0 the track stays 0 and
    ''' SEEK_ERROR is set.
    ''' </summary>
    Private Sub StepSens(ByVal Sens As Byte)
        Actual_Step_Direction = (Sens = 1)
        If Sens = 1 Then
            R_Track += 1
            If R_Track < 69 Then
                R_Track += 0
                Status = 0
                Put_Bit(Status, TRACK_00, R_Track = 0)
                Put_Bit(Status, DRQ, True)

            Else
                Actual_Commande = _ERROR
                Status = 0
                Put_Bit(Status, SEEK_ERROR, True)
                Put_Bit(Status, DRQ, True)
            End If
        Else
            If R_Track > 0 Then
                R_Track -= 1
                R_Track += 0
                Status = 0
                Put_Bit(Status, TRACK_00, R_Track = 0)
                Put_Bit(Status, DRQ, True)
            Else
                Actual_Commande = _ERROR
                Status = 0
                Put_Bit(Status, SEEK_ERROR, True)
                Put_Bit(Status, DRQ, True)
            End If
        End If

        If uPD765.Demande_Trace_FD Then Strg_FdC1793 = Strg_FdC1793 & "Step IN/OUT " & Sens & " (1= vers 68, 0 vers 0), ->Track :" & R_Track & vbCrLf

        Actual_Commande = _ERROR

    End Sub

    ''' <summary>
    ''' Repeats the last direction set by Seek, StepSens or Init_WD. Both bound tests widen the byte
    ''' to Integer, so at track 0 the outward test sees -1 and fails without wrapping, and the track
    ''' stays within 0 to 68.
    ''' </summary>
    Private Sub StepCmd(ByVal Cmd As Byte)
        Dim Erreur As Boolean = False
        If (Actual_Step_Direction = True) Then

            If (R_Track + 1 < 69) Then
                R_Track += 1
                Erreur = False
            Else
                Actual_Commande = _ERROR
                Erreur = True
            End If

        Else

            If (R_Track - 1 >= 0) Then
                R_Track -= 1
                Erreur = False
            Else
                Actual_Commande = _ERROR
                Erreur = True
            End If
        End If

        If (Cmd And &H10) = &H10 Then R_Track += 0

        Status = 0
        Put_Bit(Status, TRACK_00, R_Track = 0)
        Put_Bit(Status, SEEK_ERROR, Erreur)
        Put_Bit(Status, DRQ, True)

        Actual_Commande = _ERROR

    End Sub

    Public Sub wd17xx_track_w(ByVal Value As Byte)

        If uPD765.Demande_Trace_FD Then Strg_FdC1793 = Strg_FdC1793 & "Set Track = " & Value & vbCrLf

        R_Track = Value
    End Sub

    ''' <summary>
    ''' Adresse subtracts 1 from the sector, so a value of 0 addresses 512 bytes before sector 1 of
    ''' the same track side.
    ''' </summary>
    Public Sub wd17xx_sector_w(ByVal Value As Byte)

        If uPD765.Demande_Trace_FD Then Strg_FdC1793 = Strg_FdC1793 & "Set Sector = " & Value & vbCrLf

        R_Sector = Value
    End Sub

    ''' <summary>
    ''' Nb_Secteurs counts the sectors written by Write track. Octet_Champ is the byte position
    ''' within the current data field.
    ''' </summary>
    Dim Nb_Secteurs, Octet_Champ As Integer

    ''' <summary>
    ''' Every write is latched into R_Data, whatever command is active, and Seek later uses it as
    ''' its target track.
    ''' </summary>
    Public Sub wd17xx_data_w(ByVal Value As Byte)

        R_Data = Value

        If Actual_Commande = _WRITESECTOR Then
            ' No bound is checked here; the length is enforced only by wd17xx_status_r once Octet
            ' passes 511.
            fd(Octet + Adresse(Actual_Face, R_Track, R_Sector, 0)) = Value
            If uPD765.Demande_Trace_FD Then Strg_FdC1793 = Strg_FdC1793 & "Ecriture data " & Octet & " = " & MainForm.Caractere_hex(Value) & vbCrLf
            Octet += 1
        End If

        If Actual_Commande = _WRITETRACK Then

            'Ecriture piste
            If Track_Status = 2 Then
                ' In state 2, the first 512 bytes of each 567-byte run go to sector R_Sector at
                ' offset Octet_Champ. The other 55 bytes are counted but not stored.
                If Octet_Champ < 512 Then
                    fd(Adresse(Actual_Face, R_Track, R_Sector, Octet_Champ)) = Value
                    If uPD765.Demande_Trace_FD And Octet_Champ = 0 Then Strg_FdC1793 = Strg_FdC1793 & "@ " & Octet_Champ & " => dans disquette! F=" & Actual_Face & " T=" & R_Track & " S=" & R_Sector & " v=" & Value & vbCrLf
                End If
                Octet_Champ += 1
                If Octet_Champ >= 567 Then
                    Nb_Secteurs += 1
                    ' The state-1 block below still runs in this same call, and Octet is
                    ' incremented at the end. Starting at -1 therefore makes the next header byte
                    ' count as position 0.
                    Octet = -1
                    ' Nb_Secteurs starts at 1, so state 4 is reached after nine sectors, matching the
                    ' 4608-byte side.
                    If Nb_Secteurs > 9 Then
                        Track_Status = 4
                    Else
                        Track_Status = 1
                    End If
                End If
            End If

            'Recherche du secteur n
            If Track_Status = 1 Then
                ' The byte at position 18 becomes the sector number for the following data field.
                ' After the state-0 start the first header byte is counted at 1, and after a data
                ' field at 0.
                If Octet = 18 Then
                    R_Sector = Value
                End If
                If Octet >= 58 Then
                    Track_Status = 2
                    Octet_Champ = 0
                    Octet = 0
                End If
            End If

            'Début de la piste
            If Track_Status = 0 Then
                ' Octet counts from 0 to 146, so the 147th byte moves the machine to state 1.
                ' States are tested in the order 2, 1, 0, so that byte is not also handled as a
                ' header byte.
                If Octet >= 146 Then
                    Track_Status = 1
                    Octet = 0
                    Nb_Secteurs = 1
                End If
            End If
            Octet += 1
        End If

    End Sub

    ''' <summary>
    ''' Transfers end here rather than in the data routines. Once 512 bytes have passed, the next
    ''' status read sets _ERROR and returns 0, which clears BUSY and DRQ; Write track ends the same
    ''' way at Track_Status 4.
    ''' </summary>
    Public Function wd17xx_status_r(ByVal Value As Integer) As Byte

        If (Actual_Commande = _READSECTOR Or Actual_Commande = _WRITESECTOR) And Octet > 511 Then
            Actual_Commande = _ERROR
            Status = 0
        End If

        If Actual_Commande = _WRITETRACK And Track_Status = 4 Then
            Actual_Commande = _ERROR
            Status = 0
        End If

        wd17xx_status_r = Status

    End Function

    Public Function wd17xx_track_r(ByVal Value As Integer) As Byte

        wd17xx_track_r = R_Track

    End Function

    Public Function wd17xx_sector_r(ByVal Value As Integer) As Byte

        wd17xx_sector_r = R_Sector

    End Function

    ''' <summary>
    ''' Returns a sector byte only during a read sector, and 0 otherwise. Octet advances on every
    ''' call either way; ReadCmd and WriteCmd reset it.
    ''' </summary>
    Public Function wd17xx_data_r(ByVal Value As Integer) As Byte

        wd17xx_data_r = 0

        If Actual_Commande = _READSECTOR Then
            wd17xx_data_r = fd(Adresse(Actual_Face, R_Track, R_Sector, Octet))
        End If

        If uPD765.Demande_Trace_FD Then Strg_FdC1793 = Strg_FdC1793 & "Lecture data " & Octet & " = " & MainForm.Caractere_hex(wd17xx_data_r) & vbCrLf

        Octet += 1

    End Function

End Module
