
' Saves the current track layout as a line-oriented text file of Key=Value records. First it
' recomputes station data, track counts, single-track numbering and switch numbering, so the saved
' numbers match the grid. It then writes the header settings, one fixed-width record per occupied
' grid cell, and the east and west end-track lists. Last, it clears the changed flag.
Partial Public Class PlanEx_Main
    Public Shared Sub P56_EditTeileAusgeben()

        P24_BahnstBerechnen()
        P59_AnzGleiseAktualisieren()
        P61_EinzelGleisNumerierung()
        P64_WeichenNumerierung()

        ' The file goes into the Anlagen_20 subfolder and is named after the layout.
        ' FileMode.Create overwrites any file of that name.
        GlAnl_PfadName = Pfad_PlanEx & "Anlagen_20\" & GlAnl_Name & ".plx"
        ' The Mid statement overwrites the start of Anlage_Version in place with the program
        ' version. It never lengthens the string, so at most 26 characters, and no more than
        ' either string's length, are replaced.
        Mid(Anlage_Version, 1, 26) = Pgm_Version

        Dim AnlDatei As New IO.FileStream(GlAnl_PfadName, IO.FileMode.Create)
        ' Because the writer is declared As Object, its WriteLine and Close calls are late-bound.
        Dim StreamAnl As Object = New IO.StreamWriter(AnlDatei)
        Dim Zeile As String
        ' The Finally block closes the writer even if a write throws. There is no Catch, so the
        ' exception still reaches the caller.
        Try


        Zeile = "Name=" & GlAnl_Name
        StreamAnl.WriteLine(Zeile)
        Zeile = "Stil=" & GlAnl_Stil
        StreamAnl.WriteLine(Zeile)
        Zeile = "StilId=" & GlAnl_StilId
        StreamAnl.WriteLine(Zeile)
        Zeile = "Oberleitung=" & GlAnl_Oberleitung
        StreamAnl.WriteLine(Zeile)
        ' Each format string fixes a field's width. For example, a height of 42 is written as
        ' "000042" and an angle of 7.5 as "7.50". The decimal separator follows the current
        ' culture.
        Zeile = "GlHoehe=" & GlAnl_GlHoehe.ToString("000000")
        StreamAnl.WriteLine(Zeile)
        Zeile = "Winkel=" & GlAnl_Winkel.ToString("#0.00")
        StreamAnl.WriteLine(Zeile)
        Zeile = "Abstand=" & GlAnl_Abstand.ToString("##0.00")
        StreamAnl.WriteLine(Zeile)
        Zeile = "Radius=" & GlAnl_Radius.ToString("#000")
        StreamAnl.WriteLine(Zeile)
        Zeile = "LaengeObj=" & GlAnl_LaengeObj.ToString("0000.00")
        StreamAnl.WriteLine(Zeile)
        Zeile = "LaengeBahnst=" & GlAnl_LaengeBahnst.ToString("0000.00")
        StreamAnl.WriteLine(Zeile)
        Zeile = "LaengeMax=" & GlAnl_LaengeMax.ToString("0000.00")
        StreamAnl.WriteLine(Zeile)
        Zeile = "LaengeWarnKz=" & GlAnl_LaengeWarnKz
        StreamAnl.WriteLine(Zeile)
        Zeile = "LaengeWarnung=" & GlAnl_LaengeWarnung.ToString("0000.00")
        StreamAnl.WriteLine(Zeile)
        Zeile = "BreiteMax=" & GlAnl_BreiteMax.ToString("0000.00")
        StreamAnl.WriteLine(Zeile)
        Zeile = "BreiteWarnKZ=" & GlAnl_BreiteWarnKz
        StreamAnl.WriteLine(Zeile)
        Zeile = "BreiteWarnung=" & GlAnl_BreiteWarnung.ToString("0000.00")
        StreamAnl.WriteLine(Zeile)
        Zeile = "GlxLow=" & Glx_Low.ToString("000")
        StreamAnl.WriteLine(Zeile)
        Zeile = "GlxHigh=" & Glx_High.ToString("000")
        StreamAnl.WriteLine(Zeile)
        Zeile = "GlyLow=" & Gly_Low.ToString("000")
        StreamAnl.WriteLine(Zeile)
        Zeile = "GlyHigh=" & Gly_High.ToString("000")
        StreamAnl.WriteLine(Zeile)
        Zeile = "Posx=" & Posx.ToString("000")
        StreamAnl.WriteLine(Zeile)
        Zeile = "Posy=" & Posy.ToString("000")
        StreamAnl.WriteLine(Zeile)
        Zeile = "PosxAlt=" & Posx_Alt.ToString("000")
        StreamAnl.WriteLine(Zeile)
        Zeile = "PosyAlt=" & Posy_Alt.ToString("000")
        StreamAnl.WriteLine(Zeile)

        Zeile = "AnzGleiseAkt=" & GlAnl_AnzGleiseAkt.ToString("0000")
        StreamAnl.WriteLine(Zeile)
        Zeile = "LaengeAkt=" & GlAnl_LaengeAkt.ToString("0000.000")
        StreamAnl.WriteLine(Zeile)
        Zeile = "BreiteAkt=" & GlAnl_BreiteAkt.ToString("0000.000")
        StreamAnl.WriteLine(Zeile)
        Zeile = "AnzBahnst=" & GlAnl_AnzBahnst_XAchse.ToString("000")
        StreamAnl.WriteLine(Zeile)
        Zeile = "AnzSX=" & AnzSX_Aktuell.ToString("000")
        StreamAnl.WriteLine(Zeile)
        Zeile = "AnzSY=" & AnzSY_Aktuell.ToString("000")
        StreamAnl.WriteLine(Zeile)
        Zeile = "BauAuspraegung=" & BauAuspraegung.ToString("0")
        StreamAnl.WriteLine(Zeile)

        Zeile = "SigNameE=" & SigName_E
        StreamAnl.WriteLine(Zeile)
        Zeile = "SigNameA=" & SigName_A
        StreamAnl.WriteLine(Zeile)
        Zeile = "SigNameKoE=" & SigName_KoE
        StreamAnl.WriteLine(Zeile)
        Zeile = "SigNameKoA=" & SigName_KoA
        StreamAnl.WriteLine(Zeile)
        Zeile = "SigNameUnsi=" & SigName_Unsi
        StreamAnl.WriteLine(Zeile)
        Zeile = "GBSDiAnalogie=" & GlAnl_GBS_DiPlaAnalogie
        StreamAnl.WriteLine(Zeile)
        Zeile = "Version=" & Anlage_Version
        StreamAnl.WriteLine(Zeile)

        ' This template fixes the column of every value. The Mid calls below overwrite only the
        ' placeholders, so the key names stay and every record has the same layout. "GleisSymbol="
        ' is 12 characters, so the X value sits in columns 15–17 and the Y value in 21–23.
        Zeile = "GleisSymbol=X=nnn,Y=nnn,Sym=nn,Ausr=n,Mark=n,Fehl=nnn,StartZiel=nnn,AlsZielDefiniert=n,Knoten=xxxxxxxxxxxx,WeicheNr=nnn,AlsStartDefiniert=n,Laterne=xxxx----,GleisNr=nnnnn,GlNrImBlock=nnnnn,DKWLat=A,DKWLatNr=nnnn"
        ' Byte counters are enough for 0 to 100. The grid arrays need at least 101 entries per
        ' dimension.
        Dim x As Byte
        Dim y As Byte

        For x = 0 To 100
            For y = 0 To 100

                ' &HFF marks an empty cell, and only occupied cells are written. A cell at (3,7)
                ' starts its record with "X=003,Y=007".
                If GlAnl_GleisSymbol(x, y) <> &HFF Then

                    Mid(Zeile, 15, 3) = x.ToString("000")
                    Mid(Zeile, 21, 3) = y.ToString("000")
                    Mid(Zeile, 29, 2) = GlAnl_GleisSymbol(x, y).ToString("00")
                    Mid(Zeile, 37, 1) = GlAnl_Ausrichtung(x, y).ToString("0")
                    Mid(Zeile, 44, 1) = GlAnl_Markiert(x, y).ToString("0")
                    Mid(Zeile, 51, 3) = GlAnl_FehlerNr(x, y).ToString("000")

                    Mid(Zeile, 65, 3) = GlAnl_StartZiel(x, y).ToString("000")
                    ' The boolean target flag is written as "1" or "0".
                    If GlAnl_Ziel(x, y) Then
                        Mid(Zeile, 86, 1) = "1"
                    Else
                        Mid(Zeile, 86, 1) = "0"
                    End If


                    ' Mid copies at most 12 characters and only as many as the source has. Any
                    ' uncovered positions keep whatever the shared line held from the previous
                    ' record.
                    Mid(Zeile, 95, 12) = GlAnl_Knoten(x, y)

                    Mid(Zeile, 117, 3) = GlAnl_LfdWeicheId(x, y).ToString("000")
                    ' Any positive start value is written as "1".
                    If GlAnl_Start(x, y) > 0 Then
                        Mid(Zeile, 139, 1) = "1"
                    Else
                        Mid(Zeile, 139, 1) = "0"
                    End If

                    ' The same partial-overwrite rule applies here: up to 8 characters are copied.
                    Mid(Zeile, 149, 8) = GlAnl_Laterne(x, y)
                    Mid(Zeile, 166, 5) = GlAnl_GleisNummer(x, y).ToString("00000")
                    Mid(Zeile, 184, 5) = GlAnl_GleisNrBlock(x, y).ToString("00000")

                    Mid(Zeile, 197, 1) = GlAnl_DKWLat(x, y)
                    Mid(Zeile, 208, 4) = GlAnl_DKWLatNr(x, y).ToString("0000")


                    ' Zeile is reused for every cell rather than rebuilt from the template.
                    StreamAnl.WriteLine(Zeile)
                End If

            Next
        Next


        ' Endgleise-Auflistung
        For x = 0 To 100
            ' Each record holds the index and the stored value, both three digits, for example
            ' "EndGleiseOst=005,012".
            If GlAnl_EndGleiseOst(x) <> &HFF Then
                Zeile = "EndGleiseOst=" & x.ToString("000") & "," & GlAnl_EndGleiseOst(x).ToString("000")
                StreamAnl.WriteLine(Zeile)
            End If
        Next

        For x = 0 To 100
            If GlAnl_EndGleiseWest(x) <> &HFF Then
                Zeile = "EndGleiseWest=" & x.ToString("000") & "," & GlAnl_EndGleiseWest(x).ToString("000")
                StreamAnl.WriteLine(Zeile)
            End If
        Next


        Finally
            ' Closing the writer flushes the buffered lines and releases the file.
            StreamAnl.Close()
        End Try

        ' This line is reached only after a successful write, so a failed save leaves the layout
        ' marked as changed.
        KzVeraendert = False


    End Sub


End Class
