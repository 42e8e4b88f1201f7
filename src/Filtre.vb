''' <summary>
''' Lets the user edit the ten coefficients held in MainForm.h. On load, h(0) to h(9) are copied
''' into ten numeric controls, and the preset buttons overwrite only those controls. OK and Apply
''' both go through Load_Param, which writes the control values back and recomputes
''' MainForm.Filtre_KhMoyen. Cancel closes without writing, so only values already sent with Apply
''' remain.
''' </summary>
Public Class Filtre
    '================================================================================================================
    '                                                  Sous-routines
    '================================================================================================================
    Private Sub Load_Param()
        ' On acquiert les valeurs saisies dans le filtre
        ' -----------------------------------------------
        MainForm.h(0) = Num_H_0.Value
        MainForm.h(1) = Num_H_1.Value
        MainForm.h(2) = Num_H_2.Value
        MainForm.h(3) = Num_H_3.Value
        MainForm.h(4) = Num_H_4.Value
        MainForm.h(5) = Num_H_5.Value
        MainForm.h(6) = Num_H_6.Value
        MainForm.h(7) = Num_H_7.Value
        MainForm.h(8) = Num_H_8.Value
        MainForm.h(9) = Num_H_9.Value
        '
        ' Calcul du filtre la moyenne
        ' ----------------------------
        MainForm.Filtre_KhMoyen = 0
        ' The result is a plain sum of h(0) through h(Filtre_Prof) inclusive, with no division.
        ' For example, with Filtre_Prof = 3 and the Button10_12 preset it is 1734+700+797+863 =
        ' 4094. It stays 0 if Filtre_Prof is negative.
        For compteur As Integer = 0 To MainForm.Filtre_Prof
            MainForm.Filtre_KhMoyen += MainForm.h(compteur)
        Next compteur
    End Sub
    '================================================================================================================
    '                                                  Evènements
    '================================================================================================================
    Private Sub ButtonOK_Click(sender As System.Object, e As System.EventArgs) Handles ButtonOK.Click
        ' The coefficients are stored before the dialog closes so MainForm sees the new values and
        ' sum.
        Load_Param()
        Me.Close()
    End Sub

    Private Sub Filtre_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' The controls start from MainForm's current coefficients, so opening and pressing OK
        ' without edits leaves h unchanged.
        Num_H_0.Value = MainForm.h(0)
        Num_H_1.Value = MainForm.h(1)
        Num_H_2.Value = MainForm.h(2)
        Num_H_3.Value = MainForm.h(3)
        Num_H_4.Value = MainForm.h(4)
        Num_H_5.Value = MainForm.h(5)
        Num_H_6.Value = MainForm.h(6)
        Num_H_7.Value = MainForm.h(7)
        Num_H_8.Value = MainForm.h(8)
        Num_H_9.Value = MainForm.h(9)
    End Sub

    Private Sub ButtonCancel_Click(sender As System.Object, e As System.EventArgs) Handles ButtonCancel.Click
        ' Nothing is written back here, but changes already sent by Apply stay in MainForm.
        Me.Close()
    End Sub

    Private Sub Button10_12_Click(sender As System.Object, e As System.EventArgs) Handles Button10_12.Click
        ' Like every preset, this set is symmetric (h(i) = h(9-i)) and only reaches MainForm after
        ' OK or Apply.
        Num_H_0.Value = 1734
        Num_H_1.Value = 700
        Num_H_2.Value = 797
        Num_H_3.Value = 863
        Num_H_4.Value = 899
        Num_H_5.Value = 899
        Num_H_6.Value = 863
        Num_H_7.Value = 797
        Num_H_8.Value = 700
        Num_H_9.Value = 1734
    End Sub

    Private Sub Button15_18_Click(sender As System.Object, e As System.EventArgs) Handles Button15_18.Click
        ' Symmetric preset, filled into the controls only.
        Num_H_0.Value = 2080
        Num_H_1.Value = 1860
        Num_H_2.Value = 2413
        Num_H_3.Value = 2844
        Num_H_4.Value = 3075
        Num_H_5.Value = 3075
        Num_H_6.Value = 2844
        Num_H_7.Value = 2413
        Num_H_8.Value = 1860
        Num_H_9.Value = 2080
    End Sub

    Private Sub Button6_7_Click(sender As System.Object, e As System.EventArgs) Handles Button6_7.Click
        ' Symmetric preset, filled into the controls only.
        Num_H_0.Value = 1575
        Num_H_1.Value = 221
        Num_H_2.Value = 229
        Num_H_3.Value = 234
        Num_H_4.Value = 238
        Num_H_5.Value = 238
        Num_H_6.Value = 234
        Num_H_7.Value = 229
        Num_H_8.Value = 221
        Num_H_9.Value = 1575
    End Sub

    Private Sub Button22_25_Click(sender As System.Object, e As System.EventArgs) Handles Button22_25.Click
        ' Symmetric preset, filled into the controls only.
        Num_H_0.Value = 1476
        Num_H_1.Value = 4452
        Num_H_2.Value = 5670
        Num_H_3.Value = 8137
        Num_H_4.Value = 9102
        Num_H_5.Value = 9102
        Num_H_6.Value = 8137
        Num_H_7.Value = 5670
        Num_H_8.Value = 4452
        Num_H_9.Value = 1476
    End Sub

    Private Sub ButtonApply_Click(sender As System.Object, e As System.EventArgs) Handles ButtonApply.Click
        ' Writes h and recomputes Filtre_KhMoyen while leaving the dialog open for further edits.
        Load_Param()
    End Sub
End Class
