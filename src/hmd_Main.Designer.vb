<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class hmd_Main
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ButtonQuit = New System.Windows.Forms.Button()
        Me.ButtonOpen = New System.Windows.Forms.Button()
        Me.openFileDialogueHMD = New System.Windows.Forms.OpenFileDialog()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LblFicHMD = New System.Windows.Forms.Label()
        Me.TextBoxOffset = New System.Windows.Forms.TextBox()
        Me.Resultat = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TextBoxSector = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TextBoxPiste = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TextBoxFace = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Lecture = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Value = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.RichTextBox2 = New System.Windows.Forms.RichTextBox()
        Me.ButtonK7 = New System.Windows.Forms.Button()
        Me.ButtonSave = New System.Windows.Forms.Button()
        Me.ButtonNewHMD = New System.Windows.Forms.Button()
        Me.RichTextBox3 = New System.Windows.Forms.RichTextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.SaveFileDialogHMD = New System.Windows.Forms.SaveFileDialog()
        Me.ButtonMEP_K7 = New System.Windows.Forms.Button()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.CheckHector1 = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ButtonQuit
        '
        Me.ButtonQuit.Location = New System.Drawing.Point(1028, 391)
        Me.ButtonQuit.Name = "ButtonQuit"
        Me.ButtonQuit.Size = New System.Drawing.Size(119, 23)
        Me.ButtonQuit.TabIndex = 0
        Me.ButtonQuit.Text = "Quitter"
        Me.ButtonQuit.UseVisualStyleBackColor = True
        '
        'ButtonOpen
        '
        Me.ButtonOpen.Location = New System.Drawing.Point(513, 315)
        Me.ButtonOpen.Name = "ButtonOpen"
        Me.ButtonOpen.Size = New System.Drawing.Size(146, 23)
        Me.ButtonOpen.TabIndex = 1
        Me.ButtonOpen.Text = "Choix fichier HMD"
        Me.ButtonOpen.UseVisualStyleBackColor = True
        '
        'openFileDialogueHMD
        '
        Me.openFileDialogueHMD.FileName = "MiniDisc.HMD"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(559, 347)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(85, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Fichier en cours:"
        '
        'LblFicHMD
        '
        Me.LblFicHMD.AutoSize = True
        Me.LblFicHMD.Location = New System.Drawing.Point(559, 369)
        Me.LblFicHMD.Name = "LblFicHMD"
        Me.LblFicHMD.Size = New System.Drawing.Size(0, 13)
        Me.LblFicHMD.TabIndex = 2
        '
        'TextBoxOffset
        '
        Me.TextBoxOffset.Location = New System.Drawing.Point(126, 391)
        Me.TextBoxOffset.Name = "TextBoxOffset"
        Me.TextBoxOffset.Size = New System.Drawing.Size(47, 20)
        Me.TextBoxOffset.TabIndex = 3
        Me.TextBoxOffset.Text = "0"
        '
        'Resultat
        '
        Me.Resultat.AutoSize = True
        Me.Resultat.Location = New System.Drawing.Point(338, 357)
        Me.Resultat.Name = "Resultat"
        Me.Resultat.Size = New System.Drawing.Size(39, 13)
        Me.Resultat.TabIndex = 4
        Me.Resultat.Text = "Label2"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(67, 391)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(35, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Offset"
        '
        'TextBoxSector
        '
        Me.TextBoxSector.Location = New System.Drawing.Point(126, 364)
        Me.TextBoxSector.Name = "TextBoxSector"
        Me.TextBoxSector.Size = New System.Drawing.Size(47, 20)
        Me.TextBoxSector.TabIndex = 3
        Me.TextBoxSector.Text = "1"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(67, 364)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(38, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Sector"
        '
        'TextBoxPiste
        '
        Me.TextBoxPiste.Location = New System.Drawing.Point(126, 331)
        Me.TextBoxPiste.Name = "TextBoxPiste"
        Me.TextBoxPiste.Size = New System.Drawing.Size(47, 20)
        Me.TextBoxPiste.TabIndex = 3
        Me.TextBoxPiste.Text = "0"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(67, 331)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(30, 13)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Piste"
        '
        'TextBoxFace
        '
        Me.TextBoxFace.Location = New System.Drawing.Point(126, 300)
        Me.TextBoxFace.Name = "TextBoxFace"
        Me.TextBoxFace.Size = New System.Drawing.Size(47, 20)
        Me.TextBoxFace.TabIndex = 3
        Me.TextBoxFace.Text = "0"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(67, 300)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(31, 13)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "Face"
        '
        'Lecture
        '
        Me.Lecture.Location = New System.Drawing.Point(261, 352)
        Me.Lecture.Name = "Lecture"
        Me.Lecture.Size = New System.Drawing.Size(63, 25)
        Me.Lecture.TabIndex = 5
        Me.Lecture.Text = "Lecture"
        Me.Lecture.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(338, 334)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(33, 13)
        Me.Label6.TabIndex = 4
        Me.Label6.Text = "offset"
        '
        'Value
        '
        Me.Value.AutoSize = True
        Me.Value.Location = New System.Drawing.Point(389, 357)
        Me.Value.Name = "Value"
        Me.Value.Size = New System.Drawing.Size(39, 13)
        Me.Value.TabIndex = 4
        Me.Value.Text = "Label2"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(389, 334)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(47, 13)
        Me.Label8.TabIndex = 4
        Me.Label8.Text = "Contenu"
        '
        'RichTextBox1
        '
        Me.RichTextBox1.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RichTextBox1.Location = New System.Drawing.Point(7, 34)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.ReadOnly = True
        Me.RichTextBox1.Size = New System.Drawing.Size(525, 258)
        Me.RichTextBox1.TabIndex = 6
        Me.RichTextBox1.Text = ""
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(545, 9)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(155, 13)
        Me.Label7.TabIndex = 4
        Me.Label7.Text = "Directory :  disquette / cassette"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(22, 9)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(38, 13)
        Me.Label9.TabIndex = 4
        Me.Label9.Text = "Sector"
        '
        'RichTextBox2
        '
        Me.RichTextBox2.Location = New System.Drawing.Point(538, 34)
        Me.RichTextBox2.Name = "RichTextBox2"
        Me.RichTextBox2.ReadOnly = True
        Me.RichTextBox2.Size = New System.Drawing.Size(184, 258)
        Me.RichTextBox2.TabIndex = 6
        Me.RichTextBox2.Text = ""
        '
        'ButtonK7
        '
        Me.ButtonK7.Location = New System.Drawing.Point(813, 391)
        Me.ButtonK7.Name = "ButtonK7"
        Me.ButtonK7.Size = New System.Drawing.Size(146, 23)
        Me.ButtonK7.TabIndex = 1
        Me.ButtonK7.Text = "Lire fichier K7"
        Me.ButtonK7.UseVisualStyleBackColor = True
        '
        'ButtonSave
        '
        Me.ButtonSave.Location = New System.Drawing.Point(665, 391)
        Me.ButtonSave.Name = "ButtonSave"
        Me.ButtonSave.Size = New System.Drawing.Size(146, 23)
        Me.ButtonSave.TabIndex = 1
        Me.ButtonSave.Text = "Enregistrement fichier HMD"
        Me.ButtonSave.UseVisualStyleBackColor = True
        '
        'ButtonNewHMD
        '
        Me.ButtonNewHMD.Location = New System.Drawing.Point(513, 391)
        Me.ButtonNewHMD.Name = "ButtonNewHMD"
        Me.ButtonNewHMD.Size = New System.Drawing.Size(146, 23)
        Me.ButtonNewHMD.TabIndex = 1
        Me.ButtonNewHMD.Text = "New fichier HMD"
        Me.ButtonNewHMD.UseVisualStyleBackColor = True
        '
        'RichTextBox3
        '
        Me.RichTextBox3.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RichTextBox3.Location = New System.Drawing.Point(728, 34)
        Me.RichTextBox3.Name = "RichTextBox3"
        Me.RichTextBox3.ReadOnly = True
        Me.RichTextBox3.Size = New System.Drawing.Size(428, 322)
        Me.RichTextBox3.TabIndex = 6
        Me.RichTextBox3.Text = ""
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(756, 2)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(90, 13)
        Me.Label10.TabIndex = 4
        Me.Label10.Text = "Contenu cassette"
        '
        'ButtonMEP_K7
        '
        Me.ButtonMEP_K7.Location = New System.Drawing.Point(813, 362)
        Me.ButtonMEP_K7.Name = "ButtonMEP_K7"
        Me.ButtonMEP_K7.Size = New System.Drawing.Size(146, 25)
        Me.ButtonMEP_K7.TabIndex = 5
        Me.ButtonMEP_K7.Text = "Mise en place K7"
        Me.ButtonMEP_K7.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(763, 20)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(336, 14)
        Me.Label11.TabIndex = 7
        Me.Label11.Text = "00 01 02 03 04 05 06 07 08 09 0A 0B 0C 0D 0E 0F"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(28, 20)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(336, 14)
        Me.Label12.TabIndex = 7
        Me.Label12.Text = "00 01 02 03 04 05 06 07 08 09 0A 0B 0C 0D 0E 0F"
        '
        'CheckHector1
        '
        Me.CheckHector1.AutoSize = True
        Me.CheckHector1.Location = New System.Drawing.Point(973, 364)
        Me.CheckHector1.Name = "CheckHector1"
        Me.CheckHector1.Size = New System.Drawing.Size(183, 17)
        Me.CheckHector1.TabIndex = 8
        Me.CheckHector1.Text = "Ajouter passage BR (HECTOR 1)"
        Me.CheckHector1.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label22)
        Me.GroupBox1.Controls.Add(Me.Label21)
        Me.GroupBox1.Controls.Add(Me.Label20)
        Me.GroupBox1.Controls.Add(Me.Label18)
        Me.GroupBox1.Controls.Add(Me.Label19)
        Me.GroupBox1.Controls.Add(Me.Label17)
        Me.GroupBox1.Controls.Add(Me.Label16)
        Me.GroupBox1.Controls.Add(Me.Label15)
        Me.GroupBox1.Controls.Add(Me.Label14)
        Me.GroupBox1.Controls.Add(Me.Label13)
        Me.GroupBox1.Location = New System.Drawing.Point(7, 420)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(1140, 98)
        Me.GroupBox1.TabIndex = 9
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Aide ..."
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.Location = New System.Drawing.Point(924, 83)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(213, 12)
        Me.Label22.TabIndex = 0
        Me.Label22.Text = "auteur@mail.example (AB_FR) 01/11/11 - 01/01/2016"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(888, 64)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(124, 13)
        Me.Label21.TabIndex = 0
        Me.Label21.Text = "disquette (+BP Lecture !)"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(888, 45)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(188, 13)
        Me.Label20.TabIndex = 0
        Me.Label20.Text = "premet de visualiser les secteurs d'une"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(888, 26)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(178, 13)
        Me.Label18.TabIndex = 0
        Me.Label18.Text = "FACE/PISTE/SECTEUR/OFFSET :"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(551, 64)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(311, 13)
        Me.Label19.TabIndex = 0
        Me.Label19.Text = "5) Si c'est un programme BR cocher la case Ajouter passage BR"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(551, 45)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(220, 13)
        Me.Label17.TabIndex = 0
        Me.Label17.Text = "4) Enregistrer le fichier HMD (ne pas oublier !)"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(551, 26)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(299, 13)
        Me.Label16.TabIndex = 0
        Me.Label16.Text = "3) Mettre les données K7 dans la disquette (Mise en place K7)"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(15, 64)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(181, 13)
        Me.Label15.TabIndex = 0
        Me.Label15.Text = "2) Choisir un fichier K7 (lire fichier K7)"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(15, 45)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(374, 13)
        Me.Label14.TabIndex = 0
        Me.Label14.Text = "1) Chager ou créer un fichier Disquette (choix fichier HMD / New fichier HMD)"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(15, 26)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(525, 13)
        Me.Label13.TabIndex = 0
        Me.Label13.Text = "Ce soft permet de passer d'un fichier K7 à un fichier dans une disquette au forma" & _
    "t HMD pour Hector Mini Disc "
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(179, 303)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(28, 13)
        Me.Label23.TabIndex = 10
        Me.Label23.Text = "(0-1)"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(179, 334)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(34, 13)
        Me.Label24.TabIndex = 11
        Me.Label24.Text = "(0-68)"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(179, 364)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(34, 13)
        Me.Label25.TabIndex = 12
        Me.Label25.Text = "(1-10)"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(179, 394)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(40, 13)
        Me.Label26.TabIndex = 13
        Me.Label26.Text = "(0-511)"
        '
        'hmd_Main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1170, 519)
        Me.Controls.Add(Me.Label26)
        Me.Controls.Add(Me.Label25)
        Me.Controls.Add(Me.Label24)
        Me.Controls.Add(Me.Label23)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.CheckHector1)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.RichTextBox3)
        Me.Controls.Add(Me.RichTextBox2)
        Me.Controls.Add(Me.RichTextBox1)
        Me.Controls.Add(Me.ButtonMEP_K7)
        Me.Controls.Add(Me.Lecture)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.TextBoxFace)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.TextBoxPiste)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TextBoxSector)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Value)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Resultat)
        Me.Controls.Add(Me.TextBoxOffset)
        Me.Controls.Add(Me.LblFicHMD)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ButtonK7)
        Me.Controls.Add(Me.ButtonSave)
        Me.Controls.Add(Me.ButtonNewHMD)
        Me.Controls.Add(Me.ButtonOpen)
        Me.Controls.Add(Me.ButtonQuit)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "hmd_Main"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "HMD Manager"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButtonQuit As System.Windows.Forms.Button
    Friend WithEvents ButtonOpen As System.Windows.Forms.Button
    Friend WithEvents openFileDialogueHMD As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents LblFicHMD As System.Windows.Forms.Label
    Friend WithEvents TextBoxOffset As System.Windows.Forms.TextBox
    Friend WithEvents Resultat As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TextBoxSector As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TextBoxPiste As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TextBoxFace As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Lecture As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Value As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents RichTextBox2 As System.Windows.Forms.RichTextBox
    Friend WithEvents ButtonK7 As System.Windows.Forms.Button
    Friend WithEvents ButtonSave As System.Windows.Forms.Button
    Friend WithEvents ButtonNewHMD As System.Windows.Forms.Button
    Friend WithEvents RichTextBox3 As System.Windows.Forms.RichTextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents SaveFileDialogHMD As System.Windows.Forms.SaveFileDialog
    Friend WithEvents ButtonMEP_K7 As System.Windows.Forms.Button
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents CheckHector1 As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
End Class
