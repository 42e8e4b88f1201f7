''' <summary>
''' Dialog whose buttons each fill three public strings (start address, value, count) and close with
''' OK, so the caller should read Adr_Ch, Oct and Nb only after an OK result. Cancel closes without
''' touching them, leaving whatever an earlier choice stored.
''' </summary>
Public Class Bin2K7_Helper

    ' Variable globales
    Public Adr_Ch As String
    Public Nb As String
    Public Oct As String


    Private Sub OK_Button_Click(sender As System.Object, e As System.EventArgs)
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(sender As System.Object, e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub


    ''' <summary>
    ''' Shared exit for every choice: stores the three strings as given, with no checking, then
    ''' closes.
    ''' </summary>
    Private Sub Set_Leave(ByVal Adr As String, ByVal Value As String, ByVal Lgt As String)
        Adr_Ch = Adr
        Oct = Value
        Nb = Lgt
        ' DialogResult is set before Close so the caller sees OK rather than the default result.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
        Exit Sub
    End Sub

    ' Centrale HR page PROGRAMME 0x0808
    Private Sub Button_HR_P_Click(sender As System.Object, e As System.EventArgs) Handles Button_HR_P.Click
        Call Set_Leave("0808", "1", "1")
    End Sub

    ' Centrale HR page VIDEO 0x0800
    Private Sub Button_HR_V_Click(sender As System.Object, e As System.EventArgs) Handles Button_HR_V.Click
        Call Set_Leave("0800", "1", "1")
    End Sub

    ' Centrale BR page PROGRAMME 0x080C
    Private Sub Button_BR_P_Click(sender As System.Object, e As System.EventArgs) Handles Button_BR_P.Click
        Call Set_Leave("080C", "1", "1")
    End Sub

    ' Centrale BR page VIDEO 0x0804
    Private Sub Button_BR_V_Click(sender As System.Object, e As System.EventArgs) Handles Button_BR_V.Click
        Call Set_Leave("0804", "1", "1")
    End Sub

    ' Définition couleur 0 ET 2
    Private Sub Button_C0C2_Click(sender As System.Object, e As System.EventArgs) Handles Button_C0C2.Click
        Dim Couleurs As Byte
        ' And 7 keeps each index within 0–7 (an empty selection, -1, becomes 7); C0 fills the low
        ' three bits and C2 the next three, e.g. 2 and 5 give 2 + 40 = 42, sent as "2A".
        Couleurs = ((ComboBoxC0.SelectedIndex And 7) + ((ComboBoxC2.SelectedIndex And 7) << 3))
        Call Set_Leave("1000", Hex(Couleurs), "1")

    End Sub

    ' Définition couleur 1 ET 3
    Private Sub ButtonC1C3_Click(sender As System.Object, e As System.EventArgs) Handles ButtonC1C3.Click
        Dim Couleurs As Byte
        Couleurs = ((ComboBoxC1.SelectedIndex And 7) + ((ComboBoxC3.SelectedIndex And 7) << 3))
        ' Adds bit 6 on top of the two 3-bit fields; the sum stays at most 127, so the Byte cannot
        ' overflow.
        If (CheckBoxHT.Checked) Then Couleurs += 64
        Call Set_Leave("1800", Hex(Couleurs), "1")
    End Sub

    ' Génération BANDE décorative HAUTE
    Private Sub ButtonBandH_Click(sender As System.Object, e As System.EventArgs) Handles ButtonBandH.Click
        Call Set_Leave("C000", "11", "1900")
    End Sub

    ' Génération BANDE décorative BASSE
    Private Sub ButtonDecoB_Click(sender As System.Object, e As System.EventArgs) Handles ButtonDecoB.Click
        Call Set_Leave("DF00", "22", "1900")
    End Sub

    Private Sub ButtonCls_Click(sender As System.Object, e As System.EventArgs) Handles ButtonCls.Click
        ' Starts at the same address as the upper band, with value 0 and a larger count.
        Call Set_Leave("C000", "0", "3800")
    End Sub

End Class
