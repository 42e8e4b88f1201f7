''' <summary>
''' Displays the print output that the Hector code collects, which is Hector.Imp up to the count
''' Hector.Pt_Imp, in a text box. It can also discard that output or save it to disk. Each handler
''' reads or resets the same shared count.
''' </summary>
Public Class Imprimante

    Private Sub BSortie_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BSortie.Click
        Me.Close()
    End Sub

    Private Sub Imprimante_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As Long
        Me.RichTextBox1.Clear()
        ' A count of zero skips the loop, leaving the box empty.
        For i = 0 To Hector.Pt_Imp - 1
            Me.RichTextBox1.AppendText(Hector.Imp(i))
        Next
    End Sub

    Private Sub BEfface_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BEfface.Click
        ' Only the count is reset; the old Imp entries stay, but every reader stops at Pt_Imp.
        Hector.Pt_Imp = 0
        Me.RichTextBox1.Clear()
    End Sub

    Private Sub BSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BSave.Click
        Dim info As IO.FileInfo
        ' With Pt_Imp at 0 the upper bound is -1, giving an empty array and therefore an empty
        ' file.
        Dim octet(CInt(Hector.Pt_Imp) - 1) As Byte
        Dim f As Integer
        Dim FichierSelect As New SaveFileDialog()

        FichierSelect.DefaultExt = "TXT"
        FichierSelect.AddExtension = False
        FichierSelect.Filter = "Impression Hector (*.TXT)|*.TXT"
        FichierSelect.Title = "Choisir un nom de fichier pour enregistrer le listing"

        ' An empty name also abandons the save.
        If FichierSelect.ShowDialog() = DialogResult.Cancel Or Len(FichierSelect.FileName) = 0 Then Exit Sub
        info = New IO.FileInfo(FichierSelect.FileName)
        If IO.File.Exists(info.FullName) = True Then IO.File.Delete(info.FullName)

        For f = 0 To Hector.Pt_Imp - 1
            ' Each entry becomes one byte, so Asc needs values from 0 to 255.
            octet(f) = Asc(Hector.Imp(f))
        Next
        ' False replaces any existing content instead of appending to it.
        My.Computer.FileSystem.WriteAllBytes(FichierSelect.FileName, octet, False)

    End Sub

End Class
