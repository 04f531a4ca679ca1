''' <summary>
''' Kontakte ermitteln: zu einer Key-Ident-Nr. (Weiche/Signal der EEP-Anlage) die Kontakte suchen,
''' die sie schalten. Liest die gewählte EEP-Anlage GlAnl_EEPAnlage (.anl3) so, wie Form12_Automatic
''' sie liest und schreibt: ein Gleis- oder Meldung-Element trägt das Attribut Key_Id und als
''' Kind-Element &lt;KontaktZiel&gt;n&lt;/KontaktZiel&gt;; ein Kontakt-Element verweist mit seinem
''' Attribut KontaktZiel (KonParmName(26)) auf diese Nummer. Schreibt nichts.
''' </summary>
Public Class Form19

    Private Sub Form19_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        With ListView1
            .Clear()
            .Columns.Add("Gleis-ID", 110, HorizontalAlignment.Center)
            .Columns.Add("Position", 110, HorizontalAlignment.Center)
            .Columns.Add("Stellung", 90, HorizontalAlignment.Center)
            .Columns.Add("Route", 90, HorizontalAlignment.Center)
            .Columns.Add("Filter", 160, HorizontalAlignment.Left)
        End With
        Label2.Text = ""
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        'Suchen
        Dim KeyId As Integer
        Dim Ziel As String

        ListView1.Items.Clear()
        Label2.Text = ""

        If Not Integer.TryParse(Trim(TextBox1.Text), KeyId) OrElse KeyId < 0 Then
            P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "E"c
            Fehl_Code = "E-F19-P9900"
            Fehl_Detail = True
            P99_FehlerBehandlung()
            Exit Sub
        End If

        Ziel = P01_KontaktZielSuchen(KeyId)
        If Ziel Is Nothing Then
            P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "H"c
            Fehl_Code = "H-F19-P9901"
            Fehl_Detail = True
            P99_FehlerBehandlung()
            Exit Sub
        End If

        If Ziel <> "" Then
            Label2.Text = "Kontaktziel-Nr.: " & Ziel
            P02_KontakteListen(Ziel)
        End If
        If ListView1.Items.Count = 0 Then
            P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "H"c
            Fehl_Code = "H-F19-P9902"
            Fehl_Detail = True
            P99_FehlerBehandlung()
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Gibt die KontaktZiel-Nummer des Gleis- oder Meldung-Elements mit dieser Key_Id zurück,
    ''' "" wenn es kein eigenes KontaktZiel hat, Nothing wenn es die Key_Id nicht gibt. Nur ein
    ''' direktes Kind-Element zählt, damit das KontaktZiel einer Meldung im Gleis nicht greift.
    ''' </summary>
    Private Function P01_KontaktZielSuchen(ByVal KeyId As Integer) As String
        Dim Leser As New System.Xml.XmlTextReader(GlAnl_EEPAnlage)
        Leser.XmlResolver = Nothing
        Dim Tiefe As Integer = -1
        Dim Wert As Integer
        Dim Ergebnis As String = Nothing

        While Leser.Read()
            If Leser.NodeType = System.Xml.XmlNodeType.Element Then
                If Tiefe < 0 Then
                    If (Leser.Name = "Gleis" Or Leser.Name = "Meldung") AndAlso Integer.TryParse(Leser.GetAttribute("Key_Id"), Wert) AndAlso Wert = KeyId Then
                        Ergebnis = ""
                        If Leser.IsEmptyElement Then Exit While
                        Tiefe = Leser.Depth
                    End If
                ElseIf Leser.Name = "KontaktZiel" And Leser.Depth = Tiefe + 1 Then
                    Ergebnis = Trim(Leser.ReadElementString())
                    Exit While
                End If
            ElseIf Leser.NodeType = System.Xml.XmlNodeType.EndElement And Leser.Depth = Tiefe Then
                Exit While
            End If
        End While
        Leser.Close()
        Return Ergebnis
    End Function

    ''' <summary>
    ''' Listet jedes Kontakt-Element, dessen Attribut KontaktZiel gleich Ziel ist, mit der GleisID
    ''' des Gleises, auf dem es liegt.
    ''' </summary>
    Private Sub P02_KontakteListen(ByVal Ziel As String)
        Dim Leser As New System.Xml.XmlTextReader(GlAnl_EEPAnlage)
        Leser.XmlResolver = Nothing
        Dim GleisId As String = ""

        While Leser.Read()
            If Leser.NodeType = System.Xml.XmlNodeType.Element Then
                Select Case Leser.Name
                    Case "Gleis"
                        GleisId = Leser.GetAttribute("GleisID") & ""
                    Case "Kontakt"
                        If Trim(Leser.GetAttribute("KontaktZiel")) = Ziel Then
                            Dim Zeile As New ListViewItem(GleisId)
                            Zeile.SubItems.Add(Leser.GetAttribute("Position") & "")
                            Zeile.SubItems.Add(Leser.GetAttribute("SetValue") & "")
                            Zeile.SubItems.Add(Leser.GetAttribute("Route") & "")
                            Zeile.SubItems.Add(Leser.GetAttribute("NameFilter") & "")
                            ListView1.Items.Add(Zeile)
                        End If
                End Select
            End If
        End While
        Leser.Close()
    End Sub

End Class
