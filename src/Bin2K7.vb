''' <summary>
''' Assembles a cassette image in memory, one block per click, and writes it to a .K7 file. The
''' combo box sets Type_Bloc and shows only the inputs that block type needs. ButtonAjout reads
''' those inputs, adds the block's size to Taille, grows K7 to match, and appends the bytes through
''' PushOctet and PushWord, which advance PointeurK7. Blocks accumulate until ButtonSave writes the
''' PointeurK7 bytes written and resets the buffer, or ButtonClear discards them. The helper dialog
''' can fill the FE fields and sets Resol_EC and Page_EC, which only appear in the Historik text.
''' </summary>
Public Class Bin2K7


    ''' <summary>
    ''' Holds the two-character block code taken from the combo box; it stays Nothing until a type
    ''' is chosen, which ButtonAjout checks before building anything.
    ''' </summary>
    Dim Type_Bloc As String

    'Pour la construction du fichier K7 final
    Dim K7() As Byte
    ''' <summary>
    ''' It also counts the bytes appended since the last clear or save.
    ''' </summary>
    Dim PointeurK7 As Integer 'Pointeur dans le tableau du fichier K7
    ''' <summary>
    ''' Sum of the sizes of all blocks added so far; each new block adds its size here before K7 is
    ''' grown.
    ''' </summary>
    Dim Taille As Integer = 0 ' Taille du fichier K7

    ' Le tableau de données à traiter (ou venant du binaire)
    Dim Buff As Byte()

    ' Pour construire les blocs
    Dim Adr_Charg, Adr_Lanc, Adr_Pile, F_Long As UInt16
    ''' <summary>
    ''' Fill byte written by FE blocks.
    ''' </summary>
    Dim Octet As Byte

    ''' <summary>
    ''' Only hides the form, so the blocks built so far stay in K7 if the form is shown again.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Visible = False
    End Sub

    ''' <summary>
    ''' Same steps as Buttonopen_Click: shows the open dialog and copies the chosen file name, or
    ''' the error marker, into TextBox_Binary.
    ''' </summary>
    Private Sub File_Binary_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        OpenFileDialogBinairy.ShowDialog()
        TextBox_Binary.Text = OpenFileDialogBinairy.FileName
        If Not System.IO.File.Exists(TextBox_Binary.Text) Then
            TextBox_Binary.Text = "error..."
        End If
    End Sub

    Private Sub ComboBoxTypeBloc_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxTypeBloc.SelectedIndexChanged

        ' Only the first two characters count, so the combo entries must begin with FF, FE or FD;
        ' any other text matches no case and leaves every control as it is.
        Type_Bloc = Microsoft.VisualBasic.Left(ComboBoxTypeBloc.Text, 2) ' Type de bloc FF, FE ou FD

        ' FF needs a load address and a binary file, FE a load address, a count and a fill byte
        ' (the helper can supply them), and FD the launch and stack addresses.
        Select Case Type_Bloc
            Case "FF"
                Label_Adr_Charg.Visible = True
                Label_Long.Visible = False
                Label_Adr_Lanc.Visible = False
                Label_Adr_Pile.Visible = False
                Label_Binary.Visible = True
                Label_Octet.Visible = False
                TextBox_Adr_Charg.Visible = True
                TextBox_Long.Visible = False
                TextBox_Adr_Lanc.Visible = False
                TextBox_Adr_Pile.Visible = False
                TextBox_Binary.Visible = True
                TextBox_Octet.Visible = False
                ButtonHelper.Visible = False
                Buttonopen.Visible = True
            Case "FE"
                Label_Adr_Charg.Visible = True
                Label_Long.Visible = True
                Label_Adr_Lanc.Visible = False
                Label_Adr_Pile.Visible = False
                Label_Binary.Visible = False
                Label_Octet.Visible = True
                TextBox_Adr_Charg.Visible = True
                TextBox_Long.Visible = True
                TextBox_Adr_Lanc.Visible = False
                TextBox_Adr_Pile.Visible = False
                TextBox_Binary.Visible = False
                TextBox_Octet.Visible = True
                ButtonHelper.Visible = True
                Buttonopen.Visible = False
            Case "FD"
                Label_Adr_Charg.Visible = False
                Label_Long.Visible = False
                Label_Adr_Lanc.Visible = True
                Label_Adr_Pile.Visible = True
                Label_Binary.Visible = False
                Label_Octet.Visible = False
                TextBox_Adr_Charg.Visible = False
                TextBox_Long.Visible = False
                TextBox_Adr_Lanc.Visible = True
                TextBox_Adr_Pile.Visible = True
                TextBox_Binary.Visible = False
                TextBox_Octet.Visible = False
                ButtonHelper.Visible = False
                Buttonopen.Visible = False
        End Select
    End Sub

    ''' <summary>
    ''' Set by the helper dialog and shown in the history only; nothing here writes them into the K7
    ''' data.
    ''' </summary>
    Public Resol_EC As String = "HR" ' Résolution d'encodage 40 car/ligne ou 80 car /ligne
    Public Page_EC As String = "Prg" ' Page d'encodage en cours

    Private Sub Bin2K7_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PointeurK7 = 0
        ReDim K7(0)
        Resol_EC = "HR"
        Page_EC = "Prg"
    End Sub

    Private Function Lecture_Binary() As Boolean
        ' Détermine la longueur du fichier
        Dim fichierinfo As New System.IO.FileInfo(TextBox_Binary.Text)
        ' 49151 is the largest length accepted; a larger file aborts the FF block before any byte
        ' is added.
        If fichierinfo.Length > 49151 Then
            'Taille de fichier incorrecte
            MsgBox("Taille de fichier trop importante ! sortie !", MsgBoxStyle.Exclamation, "Pas possible, trop gros")
            Return False
        End If
        ' Overwrites the length typed in TextBox_Long, so for FF blocks the file size alone
        ' decides the block length.
        F_Long = fichierinfo.Length

        'Lecture  
        ReDim Buff(F_Long - 1)
        ' ReadAllBytes returns a new array that replaces the one just dimensioned, so Buff holds
        ' exactly the file's bytes.
        Buff = My.Computer.FileSystem.ReadAllBytes(TextBox_Binary.Text)
        Return True
    End Function

    ''' <summary>
    ''' Writes one byte at the cursor and advances it; the caller must have grown K7 first, since
    ''' the array is not extended here.
    ''' </summary>
    Private Sub PushOctet(ByVal Octet As Byte)
        K7(PointeurK7) = Octet
        PointeurK7 += 1
    End Sub

    ''' <summary>
    ''' Little-endian: the low byte comes first, so &amp;H1234 is stored as &amp;H34 then &amp;H12.
    ''' </summary>
    Private Sub PushWord(ByVal Word As UInt16)
        PushOctet(Word And 255)
        PushOctet((Word >> 8) And 255)
    End Sub

    ''' <summary>
    ''' Each click appends one block after any earlier ones; every block starts with &amp;H05, two
    ''' 16-bit words and the type byte.
    ''' </summary>
    Private Sub ButtonAjout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAjout.Click
        ' Création des différents blocs
        Dim Long_Bloc As UInt16 = 0
        Dim nbjeux, Reste As UInt16
        nbjeux = 0 : Reste = 0

        ' Vérifie que le type de bloc est renseigné 
        If IsNothing(Type_Bloc) Then
            MsgBox("Selectionnez d'abord un type de bloc !", MsgBoxStyle.OkOnly, "Error")
            Exit Sub
        End If

        ' Remplissage des données de base
        Adr_Charg = MainForm.Conv_Strg_To_Int(TextBox_Adr_Charg.Text)
        ' All five boxes are converted whatever the type; only the values the chosen block uses
        ' are written.
        Adr_Lanc = MainForm.Conv_Strg_To_Int(TextBox_Adr_Lanc.Text)
        Adr_Pile = MainForm.Conv_Strg_To_Int(TextBox_Adr_Pile.Text)
        Octet = MainForm.Conv_Strg_To_Int(TextBox_Octet.Text)
        F_Long = MainForm.Conv_Strg_To_Int(TextBox_Long.Text)

        If Type_Bloc = "FF" Then

            ' Checked before reading, so a missing file stops the click without changing K7 or
            ' Taille.
            If Not System.IO.File.Exists(TextBox_Binary.Text) Then
                MsgBox("Pas de fichier trouvé !!" + vbCrLf + "désolé...", MsgBoxStyle.Exclamation, "Pas possible, pas trouvé")
                TextBox_Binary.Text = "error..."
                Exit Sub
            End If

        End If
        ' Choix en fonction du type de bloc choisi
        Dim i As Integer
        Select Case Type_Bloc
            Case "FF"
                If Not Lecture_Binary() Then Exit Sub 'lecture du fichier binaire dans Buff()
                Historik.AppendText("Bloc FF, @charg=" + MainForm.Caractere_hex4(Adr_Charg) + " Longueur=" + MainForm.Caractere_hex4(F_Long))
                'Calcul de la longueur en octets du bloc
                nbjeux = F_Long >> 8
                ' Splits the length into full 256-byte chunks and a remainder. Each full chunk
                ' costs 257 bytes (a length byte plus the data), the remainder costs Reste+1, and
                ' the header 6. For F_Long=600: nbjeux=2, Reste=88, Long_Bloc=6+514+89=609.
                Reste = F_Long - (nbjeux * 256)
                If Reste <> 0 Then
                    Long_Bloc = 6 + nbjeux * 257 + Reste + 1
                Else
                    Long_Bloc = 6 + nbjeux * 257
                End If

                ' The size is added and K7 grown before any push, so PointeurK7 stays inside the
                ' array.
                Taille += Long_Bloc
                ReDim Preserve K7(Taille)

                PushOctet(&H5) ' Préambule
                PushWord(Adr_Charg)
                PushWord(F_Long)
                PushOctet(&HFF)
                ' A length byte precedes each 256-byte chunk. It is 0 when at least 256 bytes
                ' remain (a full chunk), otherwise the remaining count. For 600 bytes the markers
                ' are 0, 0 and 88, at i=0, 256 and 512.
                For i = 0 To F_Long - 1 ' Remplissage des données
                    If (i And 255) = 0 Then
                        If F_Long - i >= 256 Then
                            PushOctet(0)
                        Else
                            PushOctet(F_Long - i)
                        End If
                    End If
                    PushOctet(Buff(i))
                Next

            Case "FD"
                Historik.AppendText("Bloc FD, @pile=" + MainForm.Caractere_hex4(Adr_Pile) + " @lancement=" + MainForm.Caractere_hex4(Adr_Lanc))

                ' An FD block is six bytes: the preamble, the launch address, the stack address
                ' and the type byte.
                Taille += 6
                ReDim Preserve K7(Taille)
                PushOctet(&H5)
                PushWord(Adr_Lanc)
                PushWord(Adr_Pile)
                PushOctet(&HFD)

            Case "FE"
                ' Here the value from TextBox_Long is the repeat count, not a data length.
                Historik.AppendText("Bloc FE, @Chargement=" + MainForm.Caractere_hex4(Adr_Charg) + " Nombre de duplication=" + F_Long.ToString + "(dec)")

                ' Eight bytes: the preamble, the load address, the count and &HFE, then a constant
                ' 1 and the fill byte.
                Taille += 8
                ReDim Preserve K7(Taille)
                PushOctet(&H5)
                PushWord(Adr_Charg)
                PushWord(F_Long)
                PushOctet(&HFE)
                PushOctet(1)
                PushOctet(Octet)

        End Select

        ' Resol_EC and Page_EC are the values last set by the helper; they are reported here, not
        ' encoded.
        Historik.AppendText(vbCrLf + "     => Page : " + Page_EC + ", Résolution en cours :" + Resol_EC + " (si changements créés avec HELP!)" + vbCrLf)
        Historik.AppendText(vbCrLf + "     => Taille =" + Taille.ToString + vbCrLf)

    End Sub

    ''' <summary>
    ''' Also resets the page and resolution set by the helper, which ButtonSave leaves as they are.
    ''' </summary>
    Private Sub ButtonClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonClear.Click
        ' Efface tous les blocs 
        ReDim K7(0)
        PointeurK7 = 0
        Taille = 0
        Resol_EC = "HR"
        Page_EC = "Prg"
        Historik.Text = "Recommencez !" + vbCrLf
    End Sub

    Private Sub ButtonSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSave.Click
        ' PointeurK7 is zero right after a clear or a save, so there is nothing to write.
        If PointeurK7 < 1 Then
            MsgBox("Créez d'abord des blocs !", MsgBoxStyle.OkOnly, "Erreur !")
            Exit Sub
        End If
        Dim d As New SaveFileDialog
        Dim userchoice As MsgBoxResult

        d.Filter = "Fichier à sauvegarder (*.K7)|*.K7"
        d.Title = "Choisir un nom de fichier pour enregistrer le fichier K7"
        userchoice = d.ShowDialog
        ' Cancel and vbCancel share the value 2, so cancelling keeps the blocks for a later try.
        If userchoice = vbCancel Then Exit Sub

        ' An existing file of that name is removed before writing.
        If System.IO.File.Exists(d.FileName) Then
            System.IO.File.Delete(d.FileName)
        End If

        ' Enregistrement du fichier K7. K7 has one byte more than the blocks (its upper bound is
        ' Taille); that last 0 would read as the length byte of a 256-byte block, so only the
        ' PointeurK7 bytes written are saved.
        ReDim Preserve K7(PointeurK7 - 1)
        My.Computer.FileSystem.WriteAllBytes(d.FileName, K7, False)

        ' After a save the buffer starts over, but Resol_EC and Page_EC keep their values.
        ReDim K7(0)
        PointeurK7 = 0
        Taille = 0
        Historik.Text = "Vous pouvez recommencez !" + vbCrLf
    End Sub

    ''' <summary>
    ''' Opens the helper modally; its address, byte and count are copied into the FE fields only
    ''' when it returns OK.
    ''' </summary>
    Private Sub ButtonHelper_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelper.Click
        Dim BinFileHelper As New Bin2K7_Helper

        If BinFileHelper.ShowDialog = Windows.Forms.DialogResult.OK Then
            TextBox_Adr_Charg.Text = BinFileHelper.Adr_Ch
            TextBox_Octet.Text = BinFileHelper.Oct
            TextBox_Long.Text = BinFileHelper.Nb

            ' Maps the helper's load address string to the page and resolution reported in the
            ' history; any other address leaves both unchanged.
            Select Case BinFileHelper.Adr_Ch
                Case "0800"
                    Resol_EC = "HR"
                    Page_EC = "Vidéo"
                Case "0808"
                    Resol_EC = "HR"
                    Page_EC = "Prg"
                Case "080C"
                    Resol_EC = "BR" 'basse résolution
                    Page_EC = "Prg"
                Case "0804"
                    Resol_EC = "BR" 'basse résolution
                    Page_EC = "Vidéo"
            End Select
        End If

    End Sub

    ''' <summary>
    ''' When no existing file is chosen, the box shows the error marker, which then fails the
    ''' existence check in ButtonAjout.
    ''' </summary>
    Private Sub Buttonopen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Buttonopen.Click
        OpenFileDialogBinairy.ShowDialog()
        TextBox_Binary.Text = OpenFileDialogBinairy.FileName
        If Not System.IO.File.Exists(TextBox_Binary.Text) Then
            TextBox_Binary.Text = "error..."
        End If
    End Sub

End Class
