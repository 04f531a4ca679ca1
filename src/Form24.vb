''' <summary>
''' Meldung der fehlgeschlagenen Block-Versionskontrolle (Form12_Automatic.P96). Form12_Automatic.Ftext
''' wählt den Text, FDetails schaltet "Details" frei: die Kennung der PlanEx-Anlage (Plx_Kennung)
''' gegen die Kennungen, die P95 aus den Blöcken der EEP-Anlage gesammelt hat (VersKon_*).
''' Setzt nichts; der Aufrufer bricht danach ab.
''' </summary>
Public Class Form24

    Private Sub Form24_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim Text1 As String

        Select Case Form12_Automatic.Ftext
            Case 1
                Text1 = "Die PlanEx-Anlage wurde seit der letzten Bearbeitung nicht exportiert."
            Case 2
                Text1 = "Die Anzahl der Gleis-Blöcke in der EEP-Anlage stimmt nicht mit dem Export der PlanEx-Anlage überein."
            Case 3
                Text1 = "Die Anzahl der SKA-Blöcke in der EEP-Anlage stimmt nicht mit dem Export der PlanEx-Anlage überein."
            Case 4
                Text1 = "Die Anzahl der SKG-Blöcke (GBS) in der EEP-Anlage stimmt nicht mit dem Export der PlanEx-Anlage überein."
            Case 6
                Text1 = "Mindestens ein Gleis-Block der EEP-Anlage stammt nicht aus dem letzten Export der PlanEx-Anlage."
            Case 7
                Text1 = "Mindestens ein SKA-Block der EEP-Anlage stammt nicht aus dem letzten Export der PlanEx-Anlage."
            Case 8
                Text1 = "Mindestens ein SKG-Block (GBS) der EEP-Anlage stammt nicht aus dem letzten Export der PlanEx-Anlage."
            Case Else
                Text1 = "Die Versionskontrolle der Blöcke ist fehlgeschlagen."
        End Select
        Label1.Text = Text1 & vbCrLf & vbCrLf & "Die Anlage muss erneut exportiert und in die EEP-Anlage eingesetzt werden. Die Automatik wird nicht eingebaut!"

        Button1.Enabled = Form12_Automatic.FDetails
        ListBox1.Visible = False
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        'Details: Kennung der PlanEx-Anlage gegen die Kennungen der Blöcke
        ListBox1.Items.Clear()
        ListBox1.Items.Add("Kennung der PlanEx-Anlage: " & Form12_Automatic.Plx_Kennung)
        P01_ListeAnzeigen("Gleis-Blöcke", Mid(Anlage_Version, 51, 2), Form12_Automatic.VersKon_Gleise, Form12_Automatic.VersKon_Gleise_Ind)
        P01_ListeAnzeigen("SKA-Blöcke", Mid(Anlage_Version, 54, 2), Form12_Automatic.VersKon_SKA, Form12_Automatic.VersKon_SKA_Ind)
        If GBS_Gewuenscht Then
            P01_ListeAnzeigen("SKG-Blöcke", Mid(Anlage_Version, 57, 2), Form12_Automatic.VersKon_SKG, Form12_Automatic.VersKon_SKG_Ind)
        End If
        ListBox1.Visible = True
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Eine Liste: Anzahl in der EEP-Anlage gegen die Anzahl aus dem Export (Anlage_Version),
    ''' dann jede Kennung, abweichende markiert.
    ''' </summary>
    Private Sub P01_ListeAnzeigen(ByVal Titel As String, ByVal Soll As String, ByVal Liste() As String, ByVal Anzahl As Byte)
        ListBox1.Items.Add("")
        ListBox1.Items.Add(Titel & " in der EEP-Anlage: " & Anzahl.ToString & "   (Export: " & Soll & ")")
        For i As Integer = 0 To Anzahl - 1
            If Liste(i) = Form12_Automatic.Plx_Kennung Then
                ListBox1.Items.Add("   " & (i + 1).ToString("00") & ": " & Liste(i))
            Else
                ListBox1.Items.Add("   " & (i + 1).ToString("00") & ": " & Liste(i) & "   <- abweichend")
            End If
        Next i
    End Sub

End Class
