''' <summary>
''' Moves one service-plan row behind another (PlanEx_Main.FormMoveDiePlaZeile). The caller only
''' redraws the list afterwards, so the rows are reordered here; DiPla_Index stays unchanged.
''' The instance is shared and created before any data exists: set up in Load only.
''' </summary>
Public Class Form15

    ''' <summary>
    ''' Row 100 is the work slot of the move. It is free while fewer than 100 rows exist, since
    ''' the row being built sits at DiPla_Index.
    ''' </summary>
    Private Const Tmp As Short = 100

    Private Sub Form15_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        TextBox1.Text = ""
        TextBox2.Text = ""
        TextBox1.Select()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' --- OK

        Dim q, z, i, zNeu As Short

        If Not (P01_Zahl(TextBox1.Text, q) And P01_Zahl(TextBox2.Text, z)) Then
            P02_Meldung("E-F15-P0101")
            Exit Sub
        End If
        ' Quelle 1..DiPla_Index, Ziel 0..DiPla_Index (0 = vor die erste Zeile)
        If q < 1 Or q > DiPla_Index Then
            P02_Meldung("E-F15-TB101")
            TextBox1.Select()
            Exit Sub
        End If
        If z > DiPla_Index Then
            P02_Meldung("E-F15-TB102")
            TextBox2.Select()
            Exit Sub
        End If
        If z = q Then
            P02_Meldung("E-F15-BU101")
            Exit Sub
        End If
        ' Without a free work slot (full plan with a row under construction) nothing is moved.
        If DiPla_Index >= Tmp And DiPla_StartGleis(Tmp) <> 255 Then
            Beep()
            Exit Sub
        End If

        ' 0-based: row q-1 goes to position zNeu, the rows between move up or down by one.
        q -= 1S
        If q < z Then zNeu = z - 1S Else zNeu = z
        If zNeu <> q Then
            P84_DienstplanZeileUbertragen(q, Tmp)
            If q < zNeu Then
                For i = q To zNeu - 1S
                    P84_DienstplanZeileUbertragen(i + 1S, i)
                Next
            Else
                For i = q To zNeu + 1S Step -1
                    P84_DienstplanZeileUbertragen(i - 1S, i)
                Next
            End If
            P84_DienstplanZeileUbertragen(Tmp, zNeu)
            ' Work slot back to "no row".
            DiPla_StartGleis(Tmp) = 255
            For i = 0 To 7
                DiPla_ZielGleise(Tmp, i) = 255
            Next
            KzVeraendert = True
        End If

        Me.Close()

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' --- Abbrechen
        Me.Close()
    End Sub

    ''' <summary>
    ''' True for 1 to 3 digits only; the value is returned in Wert.
    ''' </summary>
    Private Function P01_Zahl(ByVal Eingabe As String, ByRef Wert As Short) As Boolean
        Dim t As String = Trim(Eingabe)
        If t.Length = 0 Or t.Length > 3 Then Return False
        For Each c As Char In t
            If c < "0"c Or c > "9"c Then Return False
        Next
        Wert = CShort(t)
        Return True
    End Function

    Private Sub P02_Meldung(ByVal Code As String)
        P98_FehlerBehandlungGrundstellen()
        Fehl_Art = "E"c
        Fehl_Code = Code
        P99_FehlerBehandlung()
    End Sub

End Class
