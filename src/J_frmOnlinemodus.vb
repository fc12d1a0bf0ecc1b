' Drives the settings form for the bus monitor. It unlocks the monitor only after a confirmation,
' fits the processor list and address fields to the chosen system type, keeps three DATA numbers
' distinct, and carries the device number between a buffer field, the device combo box and
' ADwinSystem1. The NachLade handler marks the form as loaded, which switches on the DATA
' duplicate check and copies the buffered device number into ADwinSystem1. Before that, value
' changes made while loading pass unchecked.
Imports JKomponente.J_Form
Imports JKomponente.J_Verwaltung
Imports ADCANdb.main
Public Class J_frmOnlinemodus

    'Damit der Datenspeicher nicht mit dem falschen Wert initialisiert wird. 

    Dim blnGeladen As Boolean = False

    Public Sub New()
        InitializeComponent()
        ' Hooked here rather than with Handles. blnGeladen becomes True only when NachLade is
        ' raised, so the duplicate check stays silent while the fields are being filled.
        AddHandler NachLade, AddressOf J_frmOnlinemodus_NachLade
    End Sub

    Private Sub J_ChbOnlineZulassen_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles J_ChbOnlineZulassen.CheckedChanged
        Dim blnSicher As MsgBoxResult = MsgBoxResult.Yes

        ' The prompt appears only when the box is ticked while this form is the active form. A
        ' tick set while the form is not active skips the prompt and stays checked.
        If Form.ActiveForm Is Me AndAlso J_ChbOnlineZulassen.Checked Then
            blnSicher = MsgBox("Starting the bus monitor may harm your exicisting application." & vbCrLf & _
                            "A fixed adress and the dynamic mode will be activated." & vbCrLf & _
                            "Unit names will be used eyery time." & vbCrLf & _
                            "Do you want to unlock the bus monitor anyway?", MsgBoxStyle.YesNo, "Warning")
        End If

        If J_ChbOnlineZulassen.Checked AndAlso blnSicher = MsgBoxResult.No Then
            ' Unchecking here raises CheckedChanged again. That nested call takes the unchecked
            ' path and disables the menu item.
            J_ChbOnlineZulassen.Checked = False
        End If

        ' The Online menu of the main form follows the final state of the box.
        If Not J_ChbOnlineZulassen.Checked Then
            frmMain.mnuOnline.Enabled = False
        Else
            frmMain.mnuOnline.Enabled = True
        End If
    End Sub

    Private Sub J_CmbADwinSystem_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles J_CmbADwinSystem_BM.SelectedIndexChanged
        If J_CmbADwinSystem_BM.Text = "ADwinPro II" Then
            Dim intIndex As Integer
            ' Index 3 in the four-item lists is T12, which maps to index 1 (T12) in this two-item
            ' list. Any other previous choice falls back to index 0 (T11).
            intIndex = J_CmbProzessor_BM.SelectedIndex
            J_CmbProzessor_BM.Items.Clear()
            J_CmbProzessor_BM.Items.Add("T11")
            J_CmbProzessor_BM.Items.Add("T12")
            J_CmbProzessor_BM.SelectedIndex = 0
            If intIndex = 3 Then
                J_CmbProzessor_BM.SelectedIndex = 1
            End If
            J_CmbProzessor_BM.Enabled = True
            J_nmbModuladresse_BM.Enabled = True
            J_nmbKanalnummer_BM.Enabled = True
        End If
        If J_CmbADwinSystem_BM.Text = "ADwinGold II" Then
            J_CmbProzessor_BM.Items.Clear()
            J_CmbProzessor_BM.Items.Add("T9")
            J_CmbProzessor_BM.Items.Add("T10")
            J_CmbProzessor_BM.Items.Add("T11")
            J_CmbProzessor_BM.Items.Add("T12")
            ' Index 2 is T11. The list is disabled, and J_CmbProzessor_SelectedIndexChanged also
            ' forces it back to 2, so Gold II stays on T11.
            J_CmbProzessor_BM.SelectedIndex = 2
            J_CmbProzessor_BM.Enabled = False
            J_nmbModuladresse_BM.Enabled = False
            J_nmbKanalnummer_BM.Enabled = True
        End If
        If J_CmbADwinSystem_BM.Text = "ADwinGold" Then
            J_CmbProzessor_BM.Items.Clear()
            J_CmbProzessor_BM.Items.Add("T9")
            J_CmbProzessor_BM.Items.Add("T10")
            J_CmbProzessor_BM.Items.Add("T11")
            J_CmbProzessor_BM.Items.Add("T12")
            J_CmbProzessor_BM.SelectedIndex = 0
            J_CmbProzessor_BM.Enabled = False
            J_nmbModuladresse_BM.Enabled = False
            J_nmbKanalnummer_BM.Enabled = True
        End If
        If J_CmbADwinSystem_BM.Text = "ADwinLight" Then
            J_CmbProzessor_BM.Items.Clear()
            J_CmbProzessor_BM.Items.Add("T9")
            J_CmbProzessor_BM.Items.Add("T10")
            J_CmbProzessor_BM.Items.Add("T11")
            J_CmbProzessor_BM.Items.Add("T12")
            J_CmbProzessor_BM.SelectedIndex = 0
            J_CmbProzessor_BM.Enabled = False
            J_nmbModuladresse_BM.Enabled = False
            J_nmbKanalnummer_BM.Enabled = False
        End If
        If J_CmbADwinSystem_BM.Text = "ADwinPro" Then
            Dim intIndex As Integer
            intIndex = J_CmbProzessor_BM.SelectedIndex
            J_CmbProzessor_BM.Items.Clear()
            J_CmbProzessor_BM.Items.Add("T9")
            J_CmbProzessor_BM.Items.Add("T10")
            ' Previous indexes 2 or 3 (T11, T12) have no match in this list and become T10.
            ' Indexes 0 or 1 keep T9 or T10.
            If intIndex >= 2 Then
                J_CmbProzessor_BM.SelectedIndex = 1
            Else
                J_CmbProzessor_BM.SelectedIndex = intIndex

            End If
            J_CmbProzessor_BM.Enabled = True
            J_nmbModuladresse_BM.Enabled = True
            J_nmbKanalnummer_BM.Enabled = True
        End If
    End Sub

    Private Sub J_nmbLongData_IntegerWertHatSichGeaendert(ByVal sender As Object) Handles J_nmbLongData.IntegerWertHatSichGeaendert, J_nmbSpeicherData.IntegerWertHatSichGeaendert, J_nmbFloatData.IntegerWertHatSichGeaendert
        If Not blnGeladen Then Exit Sub
        ' Any equal pair is rejected, for example Long 5 and Float 5. The remembered values are
        ' then written back into the form.
        If J_nmbFloatData.IntegerWert = J_nmbLongData.IntegerWert Or J_nmbFloatData.IntegerWert = J_nmbSpeicherData.IntegerWert Or J_nmbLongData.IntegerWert = J_nmbSpeicherData.IntegerWert Then
            MsgBox("It is not possible to use the same DATA twice.", , "Error")
            'Daten wiederherstellen
            claSetup.SetzeGemerkteWerte(Me)
        End If
    End Sub

    Private Sub J_frmOnlinemodus_NachLade(ByVal Verwaltung As JKomponente.J_Verwaltung)
        blnGeladen = True
        ' Device ComboBox für Button Wizard anpassen
        ADwinSystem1.DeviceNumber = J_nmbDeviceNoBuffer.IntegerWert
    End Sub

    Private Sub J_CmbProzessor_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles J_CmbProzessor_BM.SelectedIndexChanged
        If J_CmbADwinSystem_BM.Text = "ADwinGold II" Then
            ' Setting the index it already holds raises no new SelectedIndexChanged, so this does
            ' not loop.
            J_CmbProzessor_BM.SelectedIndex = 2
        End If
    End Sub

    Private Sub J_CmbDevice_BM_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles J_CmbDevice_BM.SelectedIndexChanged
        ' Keeps ADwinSystem1 and the buffer field in step with the chosen device. The buffer is
        ' what NachLade and the VisibleChanged handler read back.
        ADwinSystem1.DeviceNumber = J_CmbDevice_BM.DeviceNumber
        J_nmbDeviceNoBuffer.IntegerWert = J_CmbDevice_BM.DeviceNumber
    End Sub


    Private Sub J_CmbDevice_BM_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles J_CmbDevice_BM.VisibleChanged
        ' Selects the buffered device number each time visibility changes. If SetDeviceNumber
        ' returns False, an error box is shown.
        If Not J_CmbDevice_BM.SetDeviceNumber(J_nmbDeviceNoBuffer.IntegerWert) Then
            System.Windows.Forms.MessageBox.Show("Device number does not exist.", "Error", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)
        End If
    End Sub
End Class
