' Console commands as step functions that Execute_Commande calls once per cycle, each using
' Pas_Fonction as its step and returning True when done. File commands build paths from Directory
' through Chemin_Fichier, which throws for anything resolving outside SD/, so their Catch blocks
' lead to the 'File exist?' step 98. Memory commands send an order byte, then length and address
' high byte first, then move data with Envoi_Octet or Lit_Octet indexed by Pointeur; the V forms
' set the &H80 bit of the order. VIDEO and Play pace their payload on values read back from
' Disc2_data_read instead of those helpers.
Partial Public Module Arduino
    Private Function LOAD() As Boolean
        ' Static, so the address and the file read in step 1 survive the later calls that send
        ' them.
        Static Adresse As Int32
        Static Fichier() As Byte
        Static Fichier_Adr_H As Byte
        Static Fichier_Adr_L As Byte
        Static Fichier_lgr_H As Byte
        Static Fichier_lgr_L As Byte
        Dim Ordre As Byte
        LOAD = False
        Select Case Pas_Fonction
            Case 0
                Pas_Fonction += 1
                Pointeur = 0
                ' The address bytes are fixed before anything is sent: &H4200 gives &H42 and &H00.
                Adresse = MainForm.Conv_Strg_To_Int(Param_Fonction(2))
                Fichier_Adr_H = (Adresse >> 8)
                Fichier_Adr_L = Adresse And 255
            Case 1 'Commande LOAD
                Dim phrase As String = "File name : " & Param_Fonction(1)
                If Ecrit_Ligne(phrase) Then
                    Pas_Fonction += 1
                    Try
                        ' The file is read only once the name line is fully written; a path
                        ' outside SD/ throws in Chemin_Fichier and leads to step 98.
                        Fichier = FileIO.FileSystem.ReadAllBytes(Chemin_Fichier(Param_Fonction(1)))
                        ' The file must fit below 65536: at &HF000 (61440) up to 4096 bytes pass,
                        ' and a larger file goes to step 99 before any byte is sent.
                        If Fichier.Length > (65536 - Adresse) Then
                            Pas_Fonction = 99
                            Exit Select
                        End If
                        Fichier_lgr_H = Fichier.Length >> 8
                        Fichier_lgr_L = Fichier.Length And 255
                    Catch
                        Pas_Fonction = 98
                    End Try
                End If
            Case 2 ' Envoi Adresse
                Dim phrase As String = "Adress to load (video): " & Hex(Adresse)
                If Ecrit_Ligne(phrase) Then
                    Pas_Fonction += 1
                End If
            Case 3 ' Envoi Commande
                ' The header runs through steps 3 to 7: order, length high and low, address high
                ' and low, each step waiting for Envoi_Octet's True.
                If PVideo Then
                    Ordre = &H82
                Else
                    Ordre = &H2
                End If
                If Envoi_Octet(Ordre) Then Pas_Fonction += 1
            Case 4 ' Envoi Longueur H
                If Envoi_Octet(Fichier_lgr_H) Then Pas_Fonction += 1
            Case 5 ' Envoi Longueur L
                If Envoi_Octet(Fichier_lgr_L) Then Pas_Fonction += 1
            Case 6 ' Envoi adresse H

                If Envoi_Octet(Fichier_Adr_H) Then Pas_Fonction += 1
            Case 7 ' ENvoi Adr_L
                If Envoi_Octet(Fichier_Adr_L) Then Pas_Fonction += 1
                ' Runs on every call of this step; the address bytes were stored in step 0, so
                ' clearing Adresse does not change what is sent.
                Adresse = 0
            Case 8 'Envoi memoire
                ' An empty file ends with its header: the machine expects no byte.
                If Pointeur >= Fichier.Length Then Pas_Fonction += 1 : Exit Select
                ' Pointeur moves only after Envoi_Octet accepts a byte, so a pending byte is
                ' offered again; for a 3-byte file, indexes 0, 1 and 2 go out, then step 9.
                If Envoi_Octet(Fichier(Pointeur)) Then
                    Pointeur += 1
                    If Pointeur >= Fichier.Length Then Pas_Fonction += 1
                End If
            Case 9
                ' Leaves Pas_Fonction at 10; the next Analyse_Commande clears it.
                Pas_Fonction += 1
                LOAD = True
            Case 98
                Dim phrase As String = "File exist?"
                If Ecrit_Ligne(phrase) Then
                    Pas_Fonction = 0
                    LOAD = True
                End If
            Case 99
                Dim phrase As String = "Error file too big!"
                If Ecrit_Ligne(phrase) Then
                    Pas_Fonction = 0
                    LOAD = True
                End If
            Case Else
        End Select

    End Function

    ''' <summary>
    ''' Sends order &amp;H3 (or &amp;H83 with PVideo), then the length and address. It then reads
    ''' Longueur bytes back and writes them to the file.
    ''' </summary>
    Private Function SAVE() As Boolean
        Static Adresse As Int32
        Static Longueur As Int32
        Static Fichier() As Byte
        Static Fichier_Adr_H As Byte
        Static Fichier_Adr_L As Byte
        Static Fichier_lgr_H As Byte
        Static Fichier_lgr_L As Byte
        Dim Ordre As Byte
        SAVE = False
        Select Case Pas_Fonction
            Case 0
                Pas_Fonction += 1
                Pointeur = 0
                Adresse = MainForm.Conv_Strg_To_Int(Param_Fonction(2))
                Fichier_Adr_H = (Adresse >> 8)

                Fichier_Adr_L = Adresse And 255
                ' The length comes from the third argument, and its high and low bytes are split
                ' like the address.
                Longueur = MainForm.Conv_Strg_To_Int(Param_Fonction(3))
                Fichier_lgr_H = (Longueur >> 8)
                Fichier_lgr_L = Longueur And 255
                ' The area must end at 65535 at most, so &HF000 + &H2000 fails and &HFFF0 + &H10
                ' passes. Step 99 follows directly from here, so nothing is sent.
                If Longueur + Adresse > 2 ^ 16 Then Pas_Fonction = 99
                ' Byte(Longueur - 1) holds exactly Longueur bytes, so a length of 0 gives an empty
                ' array.
                Fichier = New Byte(Longueur - 1) {}
            Case 1 'Commande SAVE
                If PVideo Then
                    Ordre = &H83
                Else
                    Ordre = &H3
                End If
                If Envoi_Octet(Ordre) Then Pas_Fonction += 1

            Case 2 ' Envoi Longueur H
                If Envoi_Octet(Fichier_lgr_H) Then Pas_Fonction += 1

            Case 3 ' Envoi Longueur L
                If Envoi_Octet(Fichier_lgr_L) Then Pas_Fonction += 1

            Case 4 ' Envoi adresse H

                If Envoi_Octet(Fichier_Adr_H) Then Pas_Fonction += 1
            Case 5 ' ENvoi Adr_L
                If Envoi_Octet(Fichier_Adr_L) Then Pas_Fonction += 1
                Adresse = 0
            Case 6 'Reception memoire

                ' A zero length ends here: the machine sends no byte.
                If Pointeur >= Longueur Then Pas_Fonction += 1 : Exit Select
                ' Lit_Octet fills the array element passed ByRef, and Pointeur moves only once a
                ' byte has actually arrived.
                If Lit_Octet(Fichier(Pointeur)) Then
                    Pointeur += 1
                    If Pointeur >= Longueur Then Pas_Fonction += 1
                End If

            Case 7
                ' The step is advanced before the write so that a failure can replace it with 98.
                Pas_Fonction += 1

                Try

                    ' Append is False, so an existing file of that name is replaced; a path
                    ' outside SD/ or a failed write goes to step 98.
                    FileIO.FileSystem.WriteAllBytes(Chemin_Fichier(Param_Fonction(1)), Fichier, False)
                Catch
                    Pas_Fonction = 98
                End Try
            Case 8
                Pas_Fonction = 0
                SAVE = True

            Case 98
                Dim phrase As String = "File exist?"
                If Ecrit_Ligne(phrase) Then
                    Pas_Fonction = 0
                    SAVE = True
                End If
            Case 99
                Dim phrase As String = "Memory area too big!"
                If Ecrit_Ligne(phrase) Then
                    Pas_Fonction = 0
                    SAVE = True
                End If
            Case Else
        End Select

    End Function

    ''' <summary>
    ''' Sends Player.bin to &amp;H8000 with the plain LOAD order, then streams the named film in
    ''' four-byte groups paced by values appearing in Disc2_data_read, and ends with two text lines.
    ''' </summary>
    Private Function VIDEO() As Boolean
        Dim Adresse As Integer
        Static Player() As Byte
        Static Player_H As Byte
        Static Player_L As Byte
        Static PlayerL_H As Byte
        Static PlayerL_L As Byte
        VIDEO = False
        Select Case Pas_Fonction
            Case 0
                Pas_Fonction += 1
                Pointeur = 0
                ' Adresse is local, so only Player_H and Player_L keep &H80 and &H00 for later
                ' calls.
                Adresse = &H8000
                Player_H = Adresse >> 8
                Player_L = Adresse And 255
            Case 1
                Pas_Fonction += 1
                Try
                    ' Read from the working folder, not through Directory or Chemin_Fichier; a
                    ' failure goes to step 97.
                    Player = FileIO.FileSystem.ReadAllBytes("Player.bin")
                    PlayerL_H = Player.Length >> 8
                    PlayerL_L = Player.Length And 255
                Catch
                    Pas_Fonction = 97
                End Try
            Case 2 'Commande LOAD

                ' Same header as a non-video LOAD: order &H2, length high and low, address high
                ' and low.
                If Envoi_Octet(&H2) Then Pas_Fonction += 1
            Case 3 ' Envoi Longueur H
                If Envoi_Octet(PlayerL_H) Then Pas_Fonction += 1
            Case 4 ' Envoi Longueur L
                If Envoi_Octet(PlayerL_L) Then Pas_Fonction += 1
            Case 5 ' Envoi adresse H

                If Envoi_Octet(Player_H) Then Pas_Fonction += 1
            Case 6 ' ENvoi Adr_L
                If Envoi_Octet(Player_L) Then Pas_Fonction += 1
                Adresse = 0
            Case 7 'Envoi memoire
                If Envoi_Octet(Player(Pointeur)) Then
                    Pointeur += 1
                    If Pointeur >= Player.Length Then Pas_Fonction += 1
                End If
            Case 8

                Pas_Fonction += 1
                Pointeur = 0
            Case 9
                Dim phrase As String = "Film name : " & Param_Fonction(1)

                If Ecrit_Ligne(phrase) Then
                    Pas_Fonction += 1
                    Try
                        ' Player is reused for the film, replacing the binary already sent.
                        Player = FileIO.FileSystem.ReadAllBytes(Chemin_Fichier(Param_Fonction(1)))
                    Catch
                        Pas_Fonction = 98
                    End Try
                End If
                ' Tested on every call of step 9; after the read, an empty film file replaces step
                ' 10 with 98.
                If Player.Length < 1 Then Pas_Fonction = 98
            Case 10
                ' One byte, 13, is sent before streaming; step 11 only passes through.
                If Envoi_Octet(13) Then
                    Pas_Fonction += 1
                    Rang_Groupe = 0
                End If
            Case 11
                Pas_Fonction += 1

            Case 12

                ' Group bytes are written straight into Disc2_data_write without raising
                ' Disc2_data_w_ready; positions 1, 2 and 3 wait for Disc2_data_read to show 3, 2
                ' and 1, and position 0 of later groups waits for 4.
                Select Case Rang_Groupe
                    Case 0 ' On attend la sequence FE.xx.xx.xx - ON envoi quand meme le playerL_H
                        ' A group of four starts only if the film holds all of it.
                        If Pointeur + 4 > Player.Length Then Pas_Fonction += 1 : Exit Select
                        ' Only the first group starts through Envoi_Octet. With a 10-byte film,
                        ' groups start at 0 and 4, and at 8 the size test ends the stream with the
                        ' last 2 bytes not sent.
                        If Pointeur = 0 Then
                            If Envoi_Octet(Player(Pointeur)) Then
                                Pointeur += 1
                                Rang_Groupe = 1
                            End If
                        Else


                            ' &HEE stays in the output while waiting for 4 with the flag clear,
                            ' then the group's first byte replaces it.
                            Disc2_data_write = &HEE
                            If Disc2_data_w_ready = False And Disc2_data_read = &H4 Then
                                Disc2_data_write = Player(Pointeur)
                                Pointeur += 1
                                Rang_Groupe = 1
                            End If
                        End If
                    Case 1
                        ' Position 1 also needs the out-flag clear; positions 2 and 3 test only
                        ' the value read.
                        If Disc2_data_w_ready = False And Disc2_data_read = 3 Then
                            Disc2_data_write = Player(Pointeur)
                            Pointeur += 1
                            Rang_Groupe += 1
                        End If


                    Case 2
                        If Disc2_data_read = 2 Then
                            Disc2_data_write = Player(Pointeur)
                            Pointeur += 1
                            Rang_Groupe += 1
                        End If


                    Case 3
                        If Disc2_data_read = 1 Then
                            Disc2_data_write = Player(Pointeur)

                            Pointeur += 1
                            ' The end is tested on the fourth byte of a group and before the
                            ' next one, so the stream runs in whole groups of four.
                            If Pointeur >= Player.Length Then Pas_Fonction += 1
                            Rang_Groupe = 0
                        End If

                End Select

            Case 13
                Dim phrase As String = "Fin de la video!" & vbLf
                If Ecrit_Ligne(phrase) Then Pas_Fonction += 1
            Case 14
                Dim phrase As String = "Ceci est une demonstration, 'presque' a l'identique de la realite MAIS les  timing ne sont pas respectes !" & vbCrLf & "Ils dependent de votre PC !" & vbCrLf & "PS : En basse resolution cela ce  " & "     termine par un reset..." & vbCrLf
                If Ecrit_Ligne(phrase) Then
                    Pas_Fonction = 0
                    VIDEO = True

                End If
            ' 97 is reached only when Player.bin fails to load, 98 when the film file fails or is
            ' empty.
            Case 97
                Dim phrase As String = "File player.bin exist?"
                If Ecrit_Ligne(phrase) Then
                    Pas_Fonction = 0
                    VIDEO = True

                End If
            Case 98
                Dim phrase As String = "File exist?"
                If Ecrit_Ligne(phrase) Then
                    Pas_Fonction = 0
                    VIDEO = True

                End If
            Case 99
                Dim phrase As String = "Error file too big!"
                If Ecrit_Ligne(phrase) Then
                    Pas_Fonction = 0
                    VIDEO = True
                End If


        End Select

    End Function
    ''' <summary>
    ''' Lists the top-level entries of Directory one per line, with pen 2 before folders and pen 3
    ''' before other entries, and sets pen 2 once the list ends.
    ''' </summary>
    Private Function DIR() As Boolean
        Static FolderExist As Boolean
        Static File_Dir() As String
        DIR = False
        Select Case Pas_Fonction
            Case 0
                Dim phrase As String = "Execution de la commande DIR"
                If Ecrit_Ligne(phrase) Then Pas_Fonction += 1
            Case 1
                Try
                    ' A failure to list becomes the single entry 'error', which is printed and
                    ' then ends the list.
                    File_Dir = System.IO.Directory.GetFileSystemEntries(Directory, "*.*", System.IO.SearchOption.TopDirectoryOnly)
                Catch
                    ReDim File_Dir(0)
                    File_Dir(0) = "error"
                End Try
                Pas_Fonction += 1
                ' Starts at -1 so the first pass of step 2 lands on entry 0.
                Pointeur = -1
            Case 2
                Pointeur += 1
                ' Past the end, 4 plus the increment below gives step 5; otherwise step 3. With
                ' two entries Pointeur goes to 0, then 1, and 2 ends the list.
                If Pointeur >= File_Dir.Length Then
                    Pas_Fonction = 4
                Else
                    ' Backslashes become '/', and the folder test and the printed line both use
                    ' the rewritten path.
                    File_Dir(Pointeur) = Replace(File_Dir(Pointeur), "\", "/")
                    FolderExist = System.IO.Directory.Exists(File_Dir(Pointeur))
                End If

                Pas_Fonction += 1
            Case 3 ' Regarde si c'est un repertoire ou non
                If FolderExist Then
                    If Pen(2) Then Pas_Fonction += 1
                Else
                    If Pen(3) Then Pas_Fonction += 1
                End If
            Case 4 ' ECriture
                If Ecrit_Ligne(File_Dir(Pointeur)) Then
                    Pas_Fonction = 2
                    ' For the 'error' entry the list ends here rather than through step 2.
                    If File_Dir(0) = "error" Then Pas_Fonction = 5
                End If
            Case 5 ' fin de liste : retour en blanc
                If Pen(2) Then
                    Pas_Fonction = 0
                    DIR = True
                End If

        End Select

    End Function
    Private Function CD() As Boolean
        ' Built from Directory, so 'CD GAMES' in 'SD/' gives 'SD/GAMES/'; a result outside SD/
        ' leaves Directory unchanged, and the command ends in one call.
        Dim Nouveau As String = Directory & Param_Fonction(1) & "/"

        If Dans_SD(Nouveau) Then Directory = Nouveau
        CD = True
    End Function

    Private Function Dans_SD(ByVal Chemin As String) As Boolean
        Try
            ' Both paths are resolved against the working folder, so '..' parts are removed before
            ' the prefix test and 'SD/../x' is refused. The root keeps its trailing separator, so
            ' a sibling folder such as 'SD2/' does not match. Any exception from GetFullPath gives
            ' False.
            Dim Racine As String = System.IO.Path.GetFullPath("SD/")
            Dim Complet As String = System.IO.Path.GetFullPath(Chemin)
            Return Complet.StartsWith(Racine, System.StringComparison.OrdinalIgnoreCase)
        Catch
            Return False
        End Try
    End Function

    Private Function Chemin_Fichier(ByVal Nom As String) As String
        Dim Chemin As String = Directory & "/" & Nom
        ' Throwing makes a name outside SD/ take each caller's Catch path, the same as a missing
        ' file.
        If Not Dans_SD(Chemin) Then Throw New System.IO.FileNotFoundException()
        Return Chemin
    End Function
    Private Function CD__() As Boolean
        Dim slash As Integer

        ' The search starts two characters before the end to skip the trailing '/': 'SD/GAMES/'
        ' finds index 2 and becomes 'SD/'. In 'SD/' no earlier '/' is found, so the result is -1
        ' and the root stays.
        slash = Directory.LastIndexOf("/", Directory.Length - 2)
        If slash > 0 Then Directory = Microsoft.VisualBasic.Left(Directory, slash + 1)
        CD__ = True
    End Function


    ''' <summary>
    ''' Prints the file's raw bytes through Ecrit_Caractere, control codes included, with no line
    ''' break added.
    ''' </summary>
    Private Function Type_File() As Boolean
        Static File_Type() As Byte
        Type_File = False
        Select Case Pas_Fonction
            Case 0
                Pas_Fonction += 1
                Pointeur = 0
            Case 1 'Commande Type file
                Dim phrase As String = "Type File name : " & Param_Fonction(1)
                If Ecrit_Ligne(phrase) Then
                    Pas_Fonction += 1
                    Try
                        File_Type = FileIO.FileSystem.ReadAllBytes(Chemin_Fichier(Param_Fonction(1)))

                    Catch
                        Pas_Fonction = 98
                    End Try
                End If


            Case 2 'Envoi memoire
                ' An empty file sends nothing.
                If Pointeur >= File_Type.Length Then Pas_Fonction += 1 : Exit Select
                ' Pointeur moves only after the character is placed, so a waiting byte is offered
                ' again.
                If Ecrit_Caractere(File_Type(Pointeur)) Then
                    Pointeur += 1
                    If Pointeur >= File_Type.Length Then Pas_Fonction += 1
                End If
            Case 3
                ' Leaves Pas_Fonction at 4; the next Analyse_Commande clears it.
                Pas_Fonction += 1
                Type_File = True
            Case 98
                Dim phrase As String = "File exist?"
                If Ecrit_Ligne(phrase) Then
                    Pas_Fonction = 0
                    Type_File = True
                End If
            Case 99
                Dim phrase As String = "Error file too big!"
                If Ecrit_Ligne(phrase) Then
                    Pas_Fonction = 0
                    Type_File = True
                End If
            Case Else
        End Select

    End Function
    ''' <summary>
    ''' Reached for an unknown word or more than three arguments; step 1 ends without clearing
    ''' Pas_Fonction, which the next Analyse_Commande does.
    ''' </summary>
    Private Function REDO() As Boolean
        REDO = False
        Select Case Pas_Fonction
            Case 0
                Dim phrase As String = "Commande inconnue" & vbCrLf
                If Ecrit_Phrase(phrase) Then Pas_Fonction += 1
            Case 1
                REDO = True
        End Select

    End Function

    ''' <summary>
    ''' Reached when a known word has the wrong argument count; the message carries its own CR LF
    ''' because Ecrit_Phrase adds none.
    ''' </summary>
    Private Function SYNTAXE() As Boolean
        SYNTAXE = False
        Select Case Pas_Fonction
            Case 0
                Dim phrase As String = "Syntax Error" & vbCrLf
                If Ecrit_Phrase(phrase) Then Pas_Fonction += 1
            Case 1
                SYNTAXE = True
                Pas_Fonction = 0

        End Select

    End Function
    Private Function GO() As Boolean
        Dim Adresse As Int32
        Static Fichier_Adr_H As Byte
        Static Fichier_Adr_L As Byte
        GO = False
        Select Case Pas_Fonction
            Case 0
                Adresse = MainForm.Conv_Strg_To_Int(Param_Fonction(1))
                Fichier_Adr_H = (Adresse >> 8)
                Fichier_Adr_L = Adresse And 255
                Pas_Fonction += 1
            Case 1 'Commande GO
                ' Order &H0 then the address high byte first, so &H4200 goes out as &H00, &H42,
                ' &H00.
                If Envoi_Octet(&H0) Then Pas_Fonction += 1
            Case 2 ' Envoi Adresse H
                If Envoi_Octet(Fichier_Adr_H) Then Pas_Fonction += 1

            Case 3 ' Envoi Adresse L
                If Envoi_Octet(Fichier_Adr_L) Then
                    Pas_Fonction = 0
                    GO = True
                End If

        End Select

    End Function
    ''' <summary>
    ''' Prints a line, converts the two arguments, then sends a fixed six-byte sequence from &amp;HB
    ''' to &amp;H44 through Envoi_Octet.
    ''' </summary>
    Private Function CODE() As Boolean
        Dim Adresse As Int32
        Static PasS As Integer = 0
        Static Fichier_Adr_H As Byte
        Static Fichier_Adr_L As Byte
        Static Fichier_lgr_L As Byte
        CODE = False
        Select Case Pas_Fonction
            Case 0
                Dim phrase As String = "Execution de la commande CODE"
                If Ecrit_Ligne(phrase) Then Pas_Fonction += 1
            Case 1  'Preparation donn
                Adresse = MainForm.Conv_Strg_To_Int(Param_Fonction(1))
                Fichier_Adr_H = (Adresse >> 8)
                Fichier_Adr_L = Adresse And 255
                Fichier_lgr_L = MainForm.Conv_Strg_To_Int(Param_Fonction(2))
                Pas_Fonction += 1
            Case 2 ' Commande de code : 
                If Envoi_Octet(&HB) Then Pas_Fonction += 1
            Case 3 ' Envoi Adresse H
                If Envoi_Octet(&H21) Then Pas_Fonction += 1
            Case 4 'Envoi length code
                If Envoi_Octet(&H10) Then Pas_Fonction += 1
            Case 5 'Envoi microcode
                If Envoi_Octet(&H81) Then Pas_Fonction += 1
            Case 6 'Envoi microcode (le 4002)
                If Envoi_Octet(&H1) Then Pas_Fonction += 1
            Case 7 'Envoi microcode (le 4004)
                If Envoi_Octet(&H44) Then Pas_Fonction += 1
            Case 8
                Pas_Fonction = 0
                CODE = True

            Case Else
        End Select

    End Function


    ''' <summary>
    ''' A single byte, 1, then done on the next call.
    ''' </summary>
    Private Function RESETCMD() As Boolean
        RESETCMD = False

        Select Case Pas_Fonction
            Case 0
                If Envoi_Octet(1) Then Pas_Fonction += 1
            Case 1
                Pas_Fonction = 0
                RESETCMD = True
            Case Else
        End Select


    End Function
    ''' <summary>
    ''' Order &amp;H9, or &amp;H89 with PVideo, then address high, address low and the value:
    ''' address &amp;H4200 with value &amp;H7F sends &amp;H09, &amp;H42, &amp;H00, &amp;H7F.
    ''' </summary>
    Private Function Poke() As Boolean
        Dim Adresse As Integer
        Dim Ordre As Byte
        Static Poke_H As Byte
        Static Poke_L As Byte
        Static Poke_V As Byte
        Poke = False
        Select Case Pas_Fonction
            Case 0
                If PVideo Then
                    Dim phrase As String = "Execution de la commande VPOKE"
                    If Ecrit_Ligne(phrase) Then Pas_Fonction += 1
                Else
                    Dim phrase As String = "Execution de la commande POKE"
                    If Ecrit_Ligne(phrase) Then Pas_Fonction += 1
                End If
            Case 1  'Preparation donn
                Adresse = MainForm.Conv_Strg_To_Int(Param_Fonction(1))
                Poke_H = (Adresse >> 8)
                Poke_L = Adresse And 255
                Poke_V = MainForm.Conv_Strg_To_Int(Param_Fonction(2))
                Pas_Fonction += 1
            Case 2 ' Commande de poke : 
                If PVideo Then
                    Ordre = &H89
                Else
                    Ordre = &H9
                End If
                If Envoi_Octet(Ordre) Then Pas_Fonction += 1
            Case 3 ' Envoi Adresse H
                If Envoi_Octet(Poke_H) Then Pas_Fonction += 1
            Case 4 ' Envoi 
                If Envoi_Octet(Poke_L) Then Pas_Fonction += 1
            Case 5 ' Envoi 
                If Envoi_Octet(Poke_V) Then Pas_Fonction += 1
            Case 6 ' Envoi 
                Pas_Fonction = 0
                Poke = True
            Case Else
        End Select
    End Function
    Private Function Peek() As Boolean
        Dim Ordre As Byte
        ' Static, so the address parsed in step 1 is still there for the result line in step 6.
        Static Adresse As Integer
        Static Peek_H As Byte
        Static Peek_L As Byte
        Static Peek_V As Byte
        Peek = False
        Select Case Pas_Fonction
            Case 0
                If PVideo Then
                    Dim phrase As String = "Execution de la commande VPEEK"
                    If Ecrit_Ligne(phrase) Then Pas_Fonction += 1
                Else
                    Dim phrase As String = "Execution de la commande PEEK"
                    If Ecrit_Ligne(phrase) Then Pas_Fonction += 1
                End If
            Case 1  'Preparation donn
                Adresse = MainForm.Conv_Strg_To_Int(Param_Fonction(1))
                Peek_H = (Adresse >> 8)
                Peek_L = Adresse And 255
                Pas_Fonction += 1
            Case 2 ' Commande de peek : 
                If PVideo Then
                    Ordre = &H8A
                Else
                    Ordre = &HA
                End If
                If Envoi_Octet(Ordre) Then Pas_Fonction += 1
            Case 3 ' Envoi Adresse H
                If Envoi_Octet(Peek_H) Then Pas_Fonction += 1
            Case 4 ' Envoi 
                If Envoi_Octet(Peek_L) Then Pas_Fonction += 1
            Case 5 ' Lecture 
                ' Waits for one reply byte after the order and address bytes.
                If Lit_Octet(Peek_V) Then Pas_Fonction += 1
            Case 6

                'ecriture resultat
                If PVideo Then
                    ' Hex prints no leading zero: address &H4200 with reply 5 shows ' PEEK(4200)
                    ' =5'.
                    Dim phrase As String = " VPEEK(" & Hex(Adresse) & ") =" & Hex(Peek_V)
                    If Ecrit_Ligne(phrase) Then Pas_Fonction += 1
                Else
                    Dim phrase As String = " PEEK(" & Hex(Adresse) & ") =" & Hex(Peek_V)
                    If Ecrit_Ligne(phrase) Then Pas_Fonction += 1
                End If

            Case 7

                Pas_Fonction = 0
                Peek = True
            Case Else
        End Select


    End Function

    Private Function HELP() As Boolean
        ' This local hides the module's Carac, so the key read here leaves OneCycle's echo state
        ' as it was.
        Dim Carac As Byte
        HELP = False
        Select Case Pas_Fonction
            Case 0
                Dim phrase As String = "Available commands are:"
                If Ecrit_Ligne(phrase) Then Pas_Fonction += 1
            Case 1
                If Pen(3) Then Pas_Fonction += 1
            Case 2
                Dim phrase As String = "POKE ADR VAL  : write VAL at ADR"
                If Ecrit_Ligne(phrase) Then Pas_Fonction += 1
            Case 3
                Dim phrase As String = "VPOKE ADR VAL : write video page"
                If Ecrit_Ligne(phrase) Then Pas_Fonction += 1
            Case 4
                Dim phrase As String = "PEEK ADR      : Read memory"
                If Ecrit_Ligne(phrase) Then Pas_Fonction += 1
            Case 5
                Dim phrase As String = "VPEEK ADR     : Read video memory"
                If Ecrit_Ligne(phrase) Then Pas_Fonction += 1
            Case 6
                Dim phrase As String = "LOAD file AD  : load file>memory"
                If Ecrit_Ligne(phrase) Then Pas_Fonction += 1
            Case 7
                Dim phrase As String = "VLOAD file ADR: file>video memory"
                If Ecrit_Ligne(phrase) Then Pas_Fonction += 1
            Case 8
                Dim phrase As String = "SAVE file Adr Len : save memory>file"
                If Ecrit_Ligne(phrase) Then Pas_Fonction += 1
            Case 9
                Dim phrase As String = "VSAVE file ADR Len: >video memory"
                If Ecrit_Ligne(phrase) Then Pas_Fonction += 1
            Case 10
                Dim phrase As String = "TYPE file     : Display file"
                If Ecrit_Ligne(phrase) Then Pas_Fonction += 1
            Case 11
                Dim phrase As String = "DIR           : List current directory"
                If Ecrit_Ligne(phrase) Then Pas_Fonction += 1

            Case 12
                Dim phrase As String = "CD nnnn       : enter in directory"
                If Ecrit_Ligne(phrase) Then Pas_Fonction += 1
            Case 13
                Dim phrase As String = "CD..          : up directory"
                If Ecrit_Ligne(phrase) Then Pas_Fonction += 1
            Case 14
                Dim phrase As String = "DEL           : delete file"
                If Ecrit_Ligne(phrase) Then Pas_Fonction += 1
            Case 15
                Dim phrase As String = "GO  ADR       : Launch at ADR"
                If Ecrit_Ligne(phrase) Then Pas_Fonction += 1
            Case 16
                Dim phrase As String = "CLS           : Clear The Screen"
                If Ecrit_Ligne(phrase) Then Pas_Fonction += 1
            Case 17
                Dim phrase As String = "RESET         : RESET Hector"
                If Ecrit_Ligne(phrase) Then Pas_Fonction += 1
            Case 18
                Dim phrase As String = "HELP          : Here we are!"
                If Ecrit_Ligne(phrase) Then Pas_Fonction += 1
            Case 19
                Dim phrase As String = " All data in hexa!"
                If Ecrit_Ligne(phrase) Then Pas_Fonction += 1
            Case 20
                If Pen(1) Then Pas_Fonction += 1
            Case 21
                Dim phrase As String = "Example" & vbCrLf & "LOAD B3X 4200 adress are always 4200"
                If Ecrit_Ligne(phrase) Then Pas_Fonction += 1
            Case 22
                Dim phrase As String = "Press any key..."

                If Ecrit_Phrase(phrase) Then Pas_Fonction += 1
            Case 23
                ' Recup_Caractere returns True only once a key byte arrives, so the listing stays
                ' paused until then.
                If Recup_Caractere(Carac) Then Pas_Fonction += 1
            Case 24
                If Pen(3) Then Pas_Fonction += 1
            Case 25
                Dim phrase As String = vbCrLf & "VIDEO xxx.vid : play video file"
                If Ecrit_Ligne(phrase) Then Pas_Fonction += 1
            Case 26
                If Pen(1) Then Pas_Fonction += 1
            Case 27
                Dim phrase As String = " ->Example"
                If Ecrit_Ligne(phrase) Then Pas_Fonction += 1
            Case 28
                Dim phrase As String = "VIDEO BICHE.VID "
                If Ecrit_Ligne(phrase) Then Pas_Fonction += 1
            Case 29
                If Pen(3) Then Pas_Fonction += 1

            Case 30
                Dim phrase As String = "play xxx.snd : play sound file"
                If Ecrit_Ligne(phrase) Then Pas_Fonction += 1
            Case 31
                If Pen(1) Then Pas_Fonction += 1
            Case 32
                Dim phrase As String = " ->Example"
                If Ecrit_Ligne(phrase) Then Pas_Fonction += 1
            Case 33
                Dim phrase As String = "PLAY LEJ.SND "
                If Ecrit_Ligne(phrase) Then Pas_Fonction += 1
            Case 34
                If Pen(2) Then Pas_Fonction += 1
            Case 35
                Dim phrase As String = vbCrLf & "Have FUN !!! " & vbCrLf & "dev_user"
                If Ecrit_Ligne(phrase) Then
                    HELP = True
                    Pas_Fonction = 0
                End If


            Case Else
                ' Any step without a case ends the command at once.
                HELP = True

        End Select

    End Function

    Private Function CLS() As Boolean
        CLS = False
        Select Case Pas_Fonction
            Case 0

                ' A single order &H4; ending any other step also clears the counter.
                If Envoi_Octet(&H4) Then
                    Pas_Fonction = 0
                    CLS = True
                End If
            Case Else
                Pas_Fonction = 0
                CLS = True
        End Select

    End Function


    ''' <summary>
    ''' Sends the named file one byte at a time after two &amp;HF orders, pacing each byte on an
    ''' echo that alternates between &amp;H44 and &amp;H54, then prints the elapsed time and a rate.
    ''' </summary>
    Private Function Play() As Boolean
        Static TempsD As DateTime
        Static TempsF As DateTime
        Static Compteur As ULong = 0
        Static Pointeur_Max As ULong = 0
        Static Chaine As String
        Static Start_Detect As Byte = &HFF
        Static Fichier() As Byte
        Play = False
        Select Case Pas_Fonction
            Case 0 'Commande PLAY
                Dim phrase As String = "Execution de la commande PLAY : " & vbCrLf & "File name : " & Param_Fonction(1)
                If Ecrit_Ligne(phrase) Then
                    Pointeur = 0
                    Pas_Fonction += 1
                    Try
                        Fichier = FileIO.FileSystem.ReadAllBytes(Chemin_Fichier(Param_Fonction(1)))
                        Pointeur_Max = Fichier.Length
                        ' Files under 6 bytes go to step 99 and are not sent.
                        If Pointeur_Max < 6 Then Pas_Fonction = 99
                    Catch
                        Pas_Fonction = 98
                    End Try
                End If

            Case 1 ' Commande "Play" 
                If Envoi_Octet(&HF) Then
                    Pas_Fonction += 1
                    TempsD = Now
                End If
            Case 2 ' Envoi CMD 
                If Envoi_Octet(&HF) Then
                    Pointeur = 0
                    Pas_Fonction += 1
                    TempsD = Now
                    ' Timing restarts here so that it covers only the streaming; &H54 is offered
                    ' first and &H44 is the echo awaited.
                    Start_Detect = &H54
                End If
            Case 3 ' 
                ' Each call offers Start_Detect again. When the awaited echo arrives with the flag
                ' clear, the next file byte replaces it and the roles flip: after &H54 the code
                ' awaits &H44, then &H54.
                Disc2_data_write = Start_Detect
                Dim lEcho As Byte
                If Start_Detect = &H54 Then
                    lEcho = &H44
                Else
                    lEcho = &H54
                End If
                If Disc2_data_w_ready = False And Disc2_data_read = lEcho Then
                    Start_Detect = lEcho
                    Disc2_data_write = Fichier(Pointeur)

                    Pointeur += 1
                    ' Streaming stops after the first byte sent with bit 0 set, or at the
                    ' end of the file.
                    If (Disc2_data_write And 1) = 1 Or Pointeur >= Pointeur_Max Then Pas_Fonction += 1

                End If

            Case 4
                TempsF = Now
                Dim delta As TimeSpan
                delta = TempsF - TempsD
                ' A zero duration prints '???', so the rate never divides by zero.
                If delta.Ticks > 0 Then
                    ' Ticks are 100 ns, so bytes times 10,000,000 over ticks is bytes per second:
                    ' a 100000-byte file over 2 s (20,000,000 ticks) gives 50000. The byte count
                    ' used is the file length Pointeur_Max.
                    Chaine = "Temps mis :" & delta.ToString() & "  soit : " & Pointeur_Max.ToString & vbCrLf & " Freq =" & Int(Pointeur_Max * 10000000 / delta.Ticks)
                    Chaine &= vbCrLf & "Sur Hector reel Freq = 59169 hz"
                Else
                    Chaine = "???"
                End If
                Pas_Fonction += 1
            Case 5
                If Ecrit_Ligne(Chaine) Then

                    Pointeur = 0
                    Pas_Fonction += 1
                End If

            Case 6 'Fin
                Pas_Fonction = 0
                Compteur = 0
                Play = True

            Case 98
                Dim phrase As String = "File exist?"
                If Ecrit_Ligne(phrase) Then
                    Pas_Fonction = 0
                    Play = True
                End If
            Case 99
                Dim phrase As String = "Error file too big!"
                If Ecrit_Ligne(phrase) Then
                    Pas_Fonction = 0
                    Play = True
                End If
            Case Else
        End Select

    End Function

    Private Function Batch() As Boolean
        ' Always returns False.
        Batch = False
    End Function

    Private Function DEL() As Boolean
        DEL = False
        Select Case Pas_Fonction
            Case 0
                Try
                    ' Deletes in one call; a name outside SD/ or a failed delete goes to 'File
                    ' exist?', and step 1 ends without clearing Pas_Fonction, which
                    ' Analyse_Commande does.
                    FileIO.FileSystem.DeleteFile(Chemin_Fichier(Param_Fonction(1)))

                    Pas_Fonction += 1

                Catch
                    Pas_Fonction = 98
                End Try

            Case 1
                DEL = True
            Case 98 ' fichier introuvable
                Dim phrase As String = "File exist?"
                If Ecrit_Ligne(phrase) Then
                    Pas_Fonction = 0
                    DEL = True
                End If
            Case Else
        End Select
    End Function
End Module
