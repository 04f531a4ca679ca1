Imports System.Drawing
Imports System.Drawing.Image
Imports System.Drawing.Graphics
Imports System.Drawing.SystemIcons

Partial Public Class PlanEx_Main

#Region "Menue: Datei>Neu"
    ''' <summary>
    ''' P26: starts a new layout. If the current one has unsaved changes, it first asks through the
    ''' error dialog with the options Ja/Nein, and on Ja it fills the edit area and writes the
    ''' layout file. It then resets the layout and the copy and rotate symbols, shows the "Neu"
    ''' dialog modally, and refreshes the display fields from the globals afterwards.
    ''' </summary>
    Public Shared Sub P26_MenueNeu(ByRef Form1 As Form1_EditMain)

        ' KzVeraendert is set True after edits, for example at the end of P30, so the save prompt
        ' appears only when something has changed.
        If KzVeraendert Then

            'Fehlerbehandlung bei nicht gespeichertem Lageplan
            P98_FehlerBehandlungGrundstellen()
            ' P98 resets the error fields first, so only the values set here reach P99;
            ' Fehl_Inserts(0) carries the layout name into the message.
            Fehl_Art = "F"c
            Fehl_Code = "F-C01-P2600"
            Fehl_Inserts(0) = GlAnl_Name

            Fehl_KzOpt1 = True
            Fehl_TextOpt1 = "Ja"
            Fehl_KzOpt2 = True
            Fehl_TextOpt2 = "Nein"
            P99_FehlerBehandlung()

            ' Fehl_RetOpt1 is read right after P99 returns and reports whether the first option,
            ' "Ja", was chosen; with "Nein" the changes are discarded by the reset below.
            If Fehl_RetOpt1 Then
                'Bereich "Edit" befüllen
                P12_EditBereichFuellen(Form1)

                'lageplan speichern
                GlAnl_PfadName = Pfad_PlanEx + "Anlagen_20\" + GlAnl_Name + ".plx"
                ' GlAnl_PfadName is set just before this call, so the file goes to Pfad_PlanEx +
                ' "Anlagen_20\" + name + ".plx"; because of the plain concatenation, Pfad_PlanEx
                ' has to end with a path separator.
                P51_AnlagenDateiSchreiben(Form1)
            End If
        End If

        'Soll-Status für Statistik speichern
        P11_EditBereichGrundst(Form1)

        'Alle Gleise löschen
        P00_GrundstGleisanlage(Form1)

        'Kopier-Symbole in Grundstellung bringen
        P09_KopierSymboleGrundst(Form1)

        'Dreh-Symbole in Grundstellung bringen
        P14_DrehSymboleGrundst(Form1)

        'Bereich "Statistik" befüllen
        Form1.TextBox5.Text = (GlAnl_LaengeObj / 100).ToString("##0.0000")

        ' Heights and lengths are held in hundredths and divided by 100 for display; for example,
        ' 1250 shows as 12.50. Before the dialog the preset height Vor_GlHoehe is shown, and
        ' afterwards GlAnl_GlHoehe.
        Form1.TextBox7.Text = Format((Vor_GlHoehe / 100), "###0.00")
        Form1.TextBox8.Text = GlAnl_Stil

        'Maske "Neu" anzeigen
        Dim Form2_EditNeu As New Form2_EditNeu
        ' ShowDialog blocks until the form closes, and the dialog may change the layout globals;
        ' that is why TextBox5, TextBox7 and TextBox8 are written again below.
        Form2_EditNeu.ShowDialog()

        'Bereich "Winkel.Abstand.Radius" befüllen
        P65_BlockParameterLesen(GlAnl_Winkel, GlAnl_Abstand, GlAnl_Radius, 1)
        Form1.TextBox1.Text = Format(GlAnl_LaengeBahnst, "###0.000")
        ' TextBox2 shows distance/angle/radius; for example, 4.5, 30 and 600 become
        ' "4.5/30.0/600".
        Form1.TextBox2.Text = GlAnl_Abstand.ToString("#0.0") + "/" + GlAnl_Winkel.ToString("#0.0") + "/" + GlAnl_Radius.ToString("###0")
        ' The length is shown here with three decimals, while the value written before the dialog
        ' used four.
        Form1.TextBox5.Text = Format((GlAnl_LaengeObj / 100), "0.000")
        Form1.TextBox7.Text = Format((GlAnl_GlHoehe / 100), "###0.00")
        Form1.TextBox8.Text = GlAnl_Stil
        Form1.GroupBox5.Refresh()
        ' The group box caption takes the layout name, which may have been set by the dialog.
        Form1.GroupBox4.Text = GlAnl_Name
        Form1.GroupBox4.Refresh()

    End Sub
#End Region

#Region "Subroutine zum Bilden des Freischaltcodes"
    ''' <summary>
    ''' P2701: builds a machine fingerprint from the hex hash codes of OS name, platform, UI
    ''' culture, OS version, system drive size, user names, the authentication flag and three
    ''' environment variables. It then builds the shared key CIDSLG and XOR-encodes the fingerprint
    ''' with P2702. CIDA receives the raw encoded characters, not hex.
    ''' </summary>
    Public Shared Sub P2701_FSCodeErmitteln(ByRef CIDA As String)
        Dim CID As String = ""
        Dim CIDC As String = ""
        ' Hex does not pad, so each part is one to eight hex digits and the total length varies;
        ' for example, a hash of 255 adds only "FF".
        CID = CID + Hex(My.Computer.Info.OSFullName.GetHashCode)
        CID = CID + Hex(My.Computer.Info.OSPlatform.GetHashCode)
        CID = CID + Hex(My.Computer.Info.InstalledUICulture.GetHashCode)
        CID = CID + Hex(My.Computer.Info.OSVersion.GetHashCode)
        CID = CID + Hex(My.Computer.FileSystem.GetDriveInfo(Environ("SYSTEMDRIVE")).TotalSize.GetHashCode)
        CID = CID + Hex(My.User.Name.GetHashCode)
        CID = CID + Hex(My.User.CurrentPrincipal.Identity.Name.GetHashCode)
        CID = CID + Hex(My.User.IsAuthenticated.GetHashCode)
        CID = CID + Hex(Environ("SYSTEMROOT").GetHashCode)
        CID = CID + Hex(Environ("NUMBER_OF_PROCESSORS").GetHashCode)
        CID = CID + Hex(Environ("PROCESSOR_ARCHITECTURE").GetHashCode)
        ' The last part is the hash of everything appended so far, so it changes whenever any
        ' earlier part changes.
        CID = CID + Hex(CID.GetHashCode)

        ' CIDSLG is the shared key that P2702 and P29 read. It takes characters 1, 3, 5, 7, 9 and
        ' 11 of CIDSL1 and of CIDSL2, with "PLX" and CIDPgm between them. P2702 reads key
        ' positions 1 to 21.
        CIDSLG = Mid(CIDSL1, 1, 1) + Mid(CIDSL1, 3, 1) + Mid(CIDSL1, 5, 1) + Mid(CIDSL1, 7, 1) + Mid(CIDSL1, 9, 1) + Mid(CIDSL1, 11, 1) + _
                "PLX" + CIDPgm + Mid(CIDSL2, 1, 1) + Mid(CIDSL2, 3, 1) + Mid(CIDSL2, 5, 1) + Mid(CIDSL2, 7, 1) + Mid(CIDSL2, 9, 1) + Mid(CIDSL2, 11, 1)

        ' CIDSLG has to be assigned before this call, because P2702 takes its key from that shared
        ' field.
        P2702_Verschluesseln(CID, CIDC)

        CIDA = CIDC

    End Sub
#End Region

#Region "P2702: Verschlüsseln CPUID"
    ''' <summary>
    ''' P2702: XORs each character of q with the character at the same cycling position of CIDSLG
    ''' and appends the result to z. For example, 65 XOR 49 gives 112. The output has the same
    ''' length as q, and an empty q gives an empty z. Applying it twice with the same key restores
    ''' the input, because XOR undoes itself.
    ''' </summary>
    Public Shared Sub P2702_Verschluesseln(ByVal q As String, ByRef z As String)
        Dim ND As Byte

        Dim Byte5 As Byte
        Dim Byte6 As Byte
        Dim i As Int16

        ' ND is the 1-based key position, matching Mid's 1-based indexing.
        ND = 1
        z = ""

        For i = 1 To Len(q)
            Byte5 = Asc(Mid(q, i, 1))
            Byte6 = Asc(Mid(CIDSLG, ND, 1))
            Byte5 = Byte5 Xor Byte6
            z = z & Chr(Byte5)
            ND = ND + 1
            ' After position 21 the key wraps, so the 22nd character of q is combined with key
            ' position 1 again.
            If ND > 21 Then
                ND = 1
            End If
        Next
    End Sub
#End Region

#Region "P2703: Text für Mailformular erstellen"
    ''' <summary>
    ''' P2703: builds the mail text as seven fields, each ending with "#". The fields are: the
    ''' odd-position license characters, the device character, the license ID, first name, family
    ''' name and mail address, each XOR-encoded through P2702, and finally CIDA, which is copied
    ''' unchanged. Every encoded byte is written as hex.
    ''' </summary>
    Public Shared Sub P2703_MailTextErstellen(ByVal Lizenz As String, ByVal Geraet As Char, ByVal LizKennung As String, _
                                                ByVal Vorname As String, ByVal FamName As String, _
                                                ByVal MailAdr As String, ByVal CIDA As String, ByRef MailTxt As String)
        ' This local CIDSLG hides the shared field only inside this method. P2702 still keys with
        ' the shared CIDSLG, so that field has to be set already, for example by P2701.
        Dim CIDSLG As String = ""
        Dim MailTEMP As String = ""
        Dim ByteWert As Byte
        Dim HexWert As String
        Dim Si As Int16

        MailTxt = ""

        'Lizenz verschlüsseln
        CIDSLG = Mid(Lizenz, 1, 1) + Mid(Lizenz, 3, 1) + Mid(Lizenz, 5, 1) + Mid(Lizenz, 7, 1) + Mid(Lizenz, 9, 1) + Mid(Lizenz, 11, 1)
        ' Only license characters 1, 3, 5, 7, 9 and 11 are encoded; a shorter license gives fewer
        ' characters, because Mid past the end returns an empty string.
        P2702_Verschluesseln(CIDSLG, MailTEMP)
        For Si = 1 To Len(MailTEMP)
            ByteWert = Asc(Mid(MailTEMP, Si, 1))
            HexWert = Hex(ByteWert)
            ' Padding keeps every byte at exactly two digits so the text can be split back into
            ' pairs; for example, byte 7 gives "7", which becomes "07".
            If Len(HexWert) < 2 Then HexWert = "0" + HexWert
            MailTxt = MailTxt + HexWert
        Next
        MailTxt = MailTxt + "#"

        'Geräteart
        ByteWert = Asc(Geraet)
        ' This field is not padded; a character code of 16 or more already gives two hex digits,
        ' for example "A" (65) gives "41".
        HexWert = Hex(ByteWert)
        MailTxt = MailTxt + HexWert
        MailTxt = MailTxt + "#"

        'Lizenzkennung verschlüsseln
        P2702_Verschluesseln(LizKennung, MailTEMP)
        ' Each P2702 call restarts at key position 1, so every field is encoded independently of
        ' the others.
        For Si = 1 To Len(MailTEMP)
            ByteWert = Asc(Mid(MailTEMP, Si, 1))
            HexWert = Hex(ByteWert)
            If Len(HexWert) < 2 Then HexWert = "0" + HexWert
            MailTxt = MailTxt + HexWert
        Next
        MailTxt = MailTxt + "#"

        'Vorname verschlüsseln
        P2702_Verschluesseln(Vorname, MailTEMP)
        For Si = 1 To Len(MailTEMP)
            ByteWert = Asc(Mid(MailTEMP, Si, 1))
            HexWert = Hex(ByteWert)
            If Len(HexWert) < 2 Then HexWert = "0" + HexWert
            MailTxt = MailTxt + HexWert
        Next
        MailTxt = MailTxt + "#"

        'Familienname verschlüsseln
        P2702_Verschluesseln(FamName, MailTEMP)
        For Si = 1 To Len(MailTEMP)
            ByteWert = Asc(Mid(MailTEMP, Si, 1))
            HexWert = Hex(ByteWert)
            If Len(HexWert) < 2 Then HexWert = "0" + HexWert
            MailTxt = MailTxt + HexWert
        Next
        MailTxt = MailTxt + "#"


        'MailAdresse verschlüsseln
        P2702_Verschluesseln(MailAdr, MailTEMP)
        For Si = 1 To Len(MailTEMP)
            ByteWert = Asc(Mid(MailTEMP, Si, 1))
            HexWert = Hex(ByteWert)
            If Len(HexWert) < 2 Then HexWert = "0" + HexWert
            MailTxt = MailTxt + HexWert
        Next
        MailTxt = MailTxt + "#"

        'CIDA als Hex-Text
        For Si = 1 To Len(CIDA)
            ' CIDA is hexed without passing through P2702 again, because P2701 has already encoded
            ' it.
            ByteWert = Asc(Mid(CIDA, Si, 1))
            HexWert = Hex(ByteWert)
            If Len(HexWert) < 2 Then HexWert = "0" + HexWert
            MailTxt = MailTxt + HexWert
        Next
        ' The last field is also followed by "#", so the text ends with a separator.
        MailTxt = MailTxt + "#"


    End Sub
#End Region

#Region "P29: CID"
    ''' <summary>
    ''' P29: builds the same fingerprint as P2701, XORs it inline with the shared CIDSLG in the same
    ''' way as P2702, and returns the result as two-digit hex pairs. It does not rebuild CIDSLG, so
    ''' that key has to be set beforehand. With the same key, its result equals P2701's CIDA in the
    ''' hex form that P2703 writes.
    ''' </summary>
    Public Shared Sub P29_CID(ByRef CIDA As String)
        Dim CPU_ID As String = ""
        Dim CPU_ID_Check As String = ""
        Dim Byte5, Byte6 As Byte
        Dim i As Int16
        Dim ND As Byte

        ND = 1

        CPU_ID = CPU_ID + Hex(My.Computer.Info.OSFullName.GetHashCode)
        CPU_ID = CPU_ID + Hex(My.Computer.Info.OSPlatform.GetHashCode)
        CPU_ID = CPU_ID + Hex(My.Computer.Info.InstalledUICulture.GetHashCode)
        CPU_ID = CPU_ID + Hex(My.Computer.Info.OSVersion.GetHashCode)
        CPU_ID = CPU_ID + Hex(My.Computer.FileSystem.GetDriveInfo(Environ("SYSTEMDRIVE")).TotalSize.GetHashCode)
        CPU_ID = CPU_ID + Hex(My.User.Name.GetHashCode)
        CPU_ID = CPU_ID + Hex(My.User.CurrentPrincipal.Identity.Name.GetHashCode)
        CPU_ID = CPU_ID + Hex(My.User.IsAuthenticated.GetHashCode)
        CPU_ID = CPU_ID + Hex(Environ("SYSTEMROOT").GetHashCode)
        CPU_ID = CPU_ID + Hex(Environ("NUMBER_OF_PROCESSORS").GetHashCode)
        CPU_ID = CPU_ID + Hex(Environ("PROCESSOR_ARCHITECTURE").GetHashCode)
        CPU_ID = CPU_ID + Hex(CPU_ID.GetHashCode)

        ' The key position wraps after 21 here as well, so the encoding matches P2702 character
        ' for character.
        For i = 1 To Len(CPU_ID)
            Byte5 = Asc(Mid(CPU_ID, i, 1))
            Byte6 = Asc(Mid(CIDSLG, ND, 1))
            Byte5 = Byte5 Xor Byte6
            CPU_ID_Check = CPU_ID_Check & Chr(Byte5)
            ND = ND + 1
            If ND > 21 Then
                ND = 1
            End If
        Next

        ND = 1
        CIDA = ""
        For i = 1 To Len(CPU_ID_Check)
            Byte5 = Asc(Mid(CPU_ID_Check, i, 1))
            ' CPU_ID is reused as the buffer for one hex pair, since the fingerprint text is no
            ' longer needed at this point.
            CPU_ID = Hex(Byte5)
            If Len(CPU_ID) < 2 Then CPU_ID = "0" + CPU_ID
            CIDA = CIDA + CPU_ID
        Next
    End Sub
#End Region

#Region "P30: Menüpunkt 'Block editieren' abarbeiten"
    ''' <summary>
    ''' P30: runs once per click and uses the block globals as a state machine in which 255 means
    ''' unset. The first click sets the low corner and the second the high corner; the third sets
    ''' the target cell and opens Form6, which supplies Block_Funkt and the target rectangle. The
    ''' block is then copied, optionally cleared at the source, mirrored, and the state is reset.
    ''' </summary>
    Public Shared Sub P30_BlockEdit(ByRef MyForm As Form1_EditMain)
        'Wird erreicht durch Aktivieren des 'Block editieren'-Buttons
        'oder des Menüpunktes "Bearb.|Block editieren...".
        '  Nach Aktivierung kann die linke obere Ecke des zu editierenden
        'Blockes angeklickt werden. Anschliessend die rechte untere Ecke.
        'Zuletzt die Position des Zielblockes
        'Danach Download Block

#Region "Symbole auf Grundstellung bringen"
        ' Vorbereitung
        P04_SymboleAuswahlGrundst(MyForm)

        'Kopier-Symbole in Grundstellung bringen
        P09_KopierSymboleGrundst(MyForm)

        'Dreh-Symbole in Grundstellung bringen
        P14_DrehSymboleGrundst(MyForm)
#End Region

#Region "Block definieren"
        ' As long as Blockx_Low is 255, this click is taken as the first corner and the method
        ' ends here, waiting for the next click.
        If Blockx_Low <> 255 Then
        Else
            Blockx_Low = Posx
            Blocky_Low = Posy
            P31_BlockMarkSetzen(MyForm, Posx, Posy)
            MyForm.PictureBox8.Refresh()
            Exit Sub
        End If

        If Blockx_High <> 255 Then
        Else
            ' The corners are sorted so that low is never greater than high. For example, clicks
            ' at (10,4) and then (6,8) give x from 6 to 10 and y from 4 to 8.
            If Posx < Blockx_Low Then
                Blockx_High = Blockx_Low
                Blockx_Low = Posx
            Else
                Blockx_High = Posx
            End If

            If Posy < Blocky_Low Then
                Blocky_High = Blocky_Low
                Blocky_Low = Posy
            Else
                Blocky_High = Posy
            End If
            P34_BlockGesamtMarkieren(MyForm)

            ' With the block complete, the delete button and both flip buttons switch to their
            ' active images.
            KzLoeschen = True
            MyForm.Button16.Image = Sym_Loesch_Aktiv
            MyForm.Button19.Image = DrSym_KippHori
            MyForm.Button20.Image = DrSym_KippVert

            ' Index 2 is horizontal flip and index 3 is vertical flip, the same pair that P32
            ' switches off.
            DrSym_KzAktiviert(2) = True
            DrSym_KzAktiviert(3) = True

            MyForm.PictureBox8.Refresh()
            Exit Sub
        End If

#End Region
        'zu editerender Block vollständig definiert.

        'Zielblock definieren
        If BloZix <> 255 Then
            'Das kann nicht sein, da BloZix hier noch 255 sein muss
            P98_FehlerBehandlungGrundstellen()
            ' The third click normally arrives while BloZix is still 255, so this branch reports
            ' an internal state error and leaves without changing anything.
            Fehl_Art = "E"c
            Fehl_Code = "E-C01-P3002"
            P99_FehlerBehandlung()
            Exit Sub
        Else
            BloZix = Posx
            BloZiy = Posy
            P31_BlockMarkSetzen(MyForm, Posx, Posy)
            MyForm.PictureBox8.Refresh()

            ' Übergabeparameter in Form            
            Dim Form6 As New Form6
            ' With the "###" format, zero produces an empty string, so a coordinate of 0 appears
            ' as an empty text box.
            Form6.TextBox1.Text = Blockx_Low.ToString("###")
            Form6.TextBox2.Text = Blocky_Low.ToString("###")
            Form6.TextBox3.Text = Blockx_High.ToString("###")
            Form6.TextBox4.Text = Blocky_High.ToString("###")
            Form6.TextBox5.Text = BloZix.ToString("###")
            Form6.TextBox6.Text = BloZiy.ToString("###")

            ' Anzeigen Form
            Form6.ShowDialog()
            ' The form is disposed only after ShowDialog has returned, and the globals it set are
            ' read from then on.
            Form6.Dispose()
            'Mark. von BloZix und Blockx_Low... löschen
            P32_BlockMarkLoeschen(MyForm)

            ' A Block_Funkt of 0 skips the whole operation, but the recount, refresh and state
            ' reset below still run.
            If Block_Funkt = 0 Then
            Else

                If Block_ZielBerLoeschen Then
                    ' P17 reads the cell from Posx/Posy, which is why both are set before each
                    ' call; P19 then updates the statistics from the cell's remaining symbol.
                    For QuadX = BloZielx_Low To BloZielx_High
                        For QuadY = BloZiely_Low To BloZiely_High
                            Posx = QuadX
                            Posy = QuadY
                            P17_LoeschenPlanQuadrat(MyForm)
                            P19_EditStatistik(MyForm, GlAnl_GleisSymbol(QuadX, QuadY), GlAnl_Ausrichtung(QuadX, QuadY))
                        Next
                    Next
                End If

                ' DX and DY move the source's low corner onto the target's low corner. For
                ' example, source (6,4) and target (20,10) give DX 14 and DY 6, so cell (7,5)
                ' lands on (21,11).
                Dim DX As Int16 = BloZielx_Low
                DX = DX - Blockx_Low
                Dim DY As Int16 = BloZiely_Low
                DY = DY - Blocky_Low

                ' P37 sizes the GlTab arrays and P38 copies the block into them; entries whose
                ' symbol is 255 are skipped in both passes below.
                P37_AuslagerungsTabelleDimensionieren()
                P38_BlockAuslagern()

                Dim Zl As Int16
                Dim TabAusr, Symbo, SymAusr As Byte
                Dim sx, sy As Int16
                ' This first pass erases the source cells only in the picture, by drawing the
                ' background symbol; the GlAnl arrays keep their values here.
                For Zl = 0 To GlTab_X.Length - 1
                    If GlTab_Symbol(Zl) <> 255 Then
                        'Block löschen (relativ)
                        Symbo = GlTab_Symbol(Zl)
                        TabAusr = GlTab_Ausrichtung(Zl)
                        Posx = GlTab_X(Zl)
                        Posy = GlTab_Y(Zl)
                        sx = Posx * GrPlanQua
                        sy = Posy * GrPlanQua

                        'Plan-Quadrat im Grundbild löschen
                        Dim GraFiGru As Graphics = Graphics.FromImage(MyForm.PictureBox8.Image)
                        GraFiGru.DrawImage(GlSym_Grund(ZoomStufe), sx, sy)
                        GraFiGru.Dispose()
                    End If
                Next

                'Block 'relativ' einsetzen (absolut im Grundbild)
                For Zl = 0 To GlTab_X.Length - 1
                    '  Prüfung, ob im Ziel-Quadrat bereits ein Gleis vorhanden ist
                    'und ob das Startquadrat angefahren wurde
                    If GlTab_Symbol(Zl) <> 255 Then
                        'beim Start ist dieser Wert ungleich 255
                        Symbo = GlTab_Symbol(Zl)
                        TabAusr = GlTab_Ausrichtung(Zl)

                        'Symbole mit Ausrichtung 2 o. 4 um 180 Grad drehen
                        If Symbo = 12 Then
                            ' Symbol 12 in orientation 1 or 3 is drawn from image 16, the same
                            ' rule that P31 uses.
                            If TabAusr = 1 Or TabAusr = 3 Then
                                SymAusr = 16
                            Else
                                SymAusr = 12
                            End If
                        Else
                            SymAusr = Symbo
                        End If
                        ' GlSym_Temp is a scratch image shared by each cell; it is overwritten
                        ' here and then rotated in place by P03.
                        Dim GraFiTem As Graphics = Graphics.FromImage(GlSym_Temp(ZoomStufe))

                        ' hier wird das Symbol aus der Grafik rauskopiert und in Grafik Temp abgelegt
                        GraFiTem.DrawImage(GlSym_Bild(ZoomStufe, SymAusr, 0), 0, 0)
                        ' P03 turns the scratch image from the base orientation Symbol_Ausrichtung
                        ' to the stored orientation; when the two are equal, the image is drawn
                        ' unrotated.
                        If TabAusr <> Symbol_Ausrichtung Then
                            P03_SymbolDrehen(SymAusr, Symbol_Ausrichtung, TabAusr, ZoomStufe)
                        End If
                        'relativ-absolut umrechnen und Symbol einsetzen
                        Posx = GlTab_X(Zl) + DX
                        Posy = GlTab_Y(Zl) + DY

                        ' Before a target cell is overwritten, the tracks of its old symbol are
                        ' subtracted from the current count.
                        If GlAnl_GleisSymbol(Posx, Posy) <> 255 Then
                            Dim Sym As Byte = GlAnl_GleisSymbol(Posx, Posy)
                            Dim isymaus As Byte = GlAnl_Ausrichtung(Posx, Posy)
                            GlAnl_AnzGleiseAkt = GlAnl_AnzGleiseAkt - GlSym_AnzGlTyp(Sym, isymaus)
                        End If

                        sx = Posx * GrPlanQua
                        sy = Posy * GrPlanQua

                        ' Symbol mit Zielkoordinate in Grafik reinkopieren
                        Dim GraFiAnl As Graphics = Graphics.FromImage(MyForm.PictureBox8.Image)
                        GraFiAnl.DrawImage(GlSym_Temp(ZoomStufe), sx, sy)

                        'Symbol in Gleisanlage einsetzen
                        Symbol_Alt = GlAnl_GleisSymbol(Posx, Posy)
                        Ausrichtung_Alt = GlAnl_Ausrichtung(Posx, Posy)
                        GlAnl_GleisSymbol(Posx, Posy) = Symbo
                        GlAnl_Ausrichtung(Posx, Posy) = TabAusr

                        'Statistik aktualisieren
                        P19_EditStatistik(MyForm, GlAnl_GleisSymbol(Posx, Posy), GlAnl_Ausrichtung(Posx, Posy))

                        If DiPla_Index <> 0 Then
                            P83_DienstplanKonfliktePruefen()
                        End If

                        '  Symbole Im Bereich der Löschkoordinaten einsetzen
                        'gem. der Anweisungen 'Verschiebung', 'Drehung' etc.
                        If Block_Funkt > 4 Then
                            ' When Block_Funkt is greater than 4, the symbol is also written back
                            ' to its source cell, which the first pass had erased in the picture;
                            ' this adds its tracks to the count again.
                            Posx = GlTab_X(Zl)
                            Posy = GlTab_Y(Zl)
                            sx = Posx * GrPlanQua
                            sy = Posy * GrPlanQua

                            Dim GraFi3 As Graphics = Graphics.FromImage(MyForm.PictureBox8.Image)
                            GraFi3.DrawImage(GlSym_Temp(ZoomStufe), sx, sy)

                            'Symbol in Gleisanlage einsetzen
                            Symbol_Alt = GlAnl_GleisSymbol(Posx, Posy)
                            Ausrichtung_Alt = GlAnl_Ausrichtung(Posx, Posy)
                            GlAnl_GleisSymbol(Posx, Posy) = Symbo
                            GlAnl_Ausrichtung(Posx, Posy) = TabAusr
                            GlAnl_AnzGleiseAkt = GlAnl_AnzGleiseAkt + GlSym_AnzGlTyp(Symbo, TabAusr)
                        End If

                        'Statistik aktualisieren
                        P19_EditStatistik(MyForm, GlAnl_GleisSymbol(Posx, Posy), GlAnl_Ausrichtung(Posx, Posy))

                        'Dienstplan Konfliktprüfung
                        If DiPla_Index <> 0 Then
                            P83_DienstplanKonfliktePruefen()
                        End If
                    End If

                Next        ' Zl
                ' The corner points are recalculated after all cells have been placed.
                P18_EckpunkteErmitteln(0)

                '  Spiegelung
                'wenn Block_Funkt = 1 dann nichts machen, weil direkt verschoben,
                '          "      "  "  2 dann Block horizontal spiegeln,
                '          "      "  "  3 dann Block vertikal spiegeln,
                '          "      "  "  4 dann Block horizontal + vertikal spiegeln
                '          "      "  "  6 dann horizontal spiegeln unten,
                '          "      "  "  7 dann vertikal spiegeln rechts,
                If Block_Funkt = 1 Or Block_Funkt = 5 Then
                Else
                    ' Both mirror routines work on the Blockx/Blocky rectangle, so the target
                    ' rectangle is copied into it first.
                    Blockx_Low = BloZielx_Low
                    Blockx_High = BloZielx_High
                    Blocky_Low = BloZiely_Low
                    Blocky_High = BloZiely_High
                    Select Case Block_Funkt
                        Case 2, 6
                            P35_BlockHorizontalSpiegeln(MyForm)

                        Case 3, 7
                            P36_BlockVertikalSpiegeln(MyForm)

                        ' Case Else handles 4, and any value other than 1, 2, 3, 5, 6 or 7, by
                        ' flipping both ways.
                        Case Else
                            P35_BlockHorizontalSpiegeln(MyForm)
                            P36_BlockVertikalSpiegeln(MyForm)
                    End Select
                    P32_BlockMarkLoeschen(MyForm)
                End If
            End If

            ' P46 recounts the tracks after the step-by-step count adjustments above.
            P46_AnzGleiseErmitteln()
            P19_EditStatistik(MyForm, 0, 0)

            MyForm.Refresh()
            ' Resetting all corners to 255 makes the next click start a new block.
            P33_BlockAdressenLoeschen()
            KzVeraendert = True
        End If
    End Sub
#End Region

#Region "P31: Quadrat im Block markieren"
    ''' <summary>
    ''' P31: draws one cell in marked style. An empty cell (255) gets the block background, and any
    ''' other cell gets its symbol image with third index 2, rotated to the cell's orientation.
    ''' </summary>
    Public Shared Sub P31_BlockMarkSetzen(ByRef MyForm As Form1_EditMain, ByVal P31_Posx As Byte, ByVal P31_Posy As Byte)

        Dim Sx, Sy As Int16
        Dim Symbol As Byte
        Dim Ausrichtung, Symbon As Byte

        ' The pixel position is the cell index times GrPlanQua; for example, cell 5 at a size of
        ' 32 starts at pixel 160.
        Sx = P31_Posx * GrPlanQua
        Sy = P31_Posy * GrPlanQua

        Symbol = GlAnl_GleisSymbol(P31_Posx, P31_Posy)
        Ausrichtung = GlAnl_Ausrichtung(P31_Posx, P31_Posy)

        'Symbole mit Ausrichtung 2 o. 4 um 180 Grad drehen
        If Symbol = 12 Then
            If Ausrichtung = 1 Or Ausrichtung = 3 Then
                Symbon = 16
            Else
                Symbon = 12
            End If
        Else
            Symbon = Symbol
        End If

        Dim GraFiTem As Graphics = Graphics.FromImage(GlSym_Temp(ZoomStufe))
        If Symbol = 255 Then
            'leeres Plan-Quadrat (Hintergrund)
            GraFiTem.DrawImage(GlSym_Block(ZoomStufe), 0, 0)
        Else
            GraFiTem.DrawImage(GlSym_Bild(ZoomStufe, Symbon, 2), 0, 0)
            If Ausrichtung <> Symbol_Ausrichtung Then
                P03_SymbolDrehen(Symbon, Symbol_Ausrichtung, Ausrichtung, ZoomStufe)
            End If
        End If
        ' GraFiTem wird in das vorbereitete Bild (PictureBox8) kopiert
        Dim GraFiAnl As Graphics = Graphics.FromImage(MyForm.PictureBox8.Image)
        GraFiAnl.DrawImage(GlSym_Temp(ZoomStufe), Sx, Sy)
        ' Both Graphics objects are disposed, while the scratch image GlSym_Temp itself stays
        ' alive for reuse.
        GraFiAnl.Dispose()
        GraFiTem.Dispose()

    End Sub
#End Region

#Region "P32: Markierung Block löschen (teilw. oder gesamt)"
    ''' <summary>
    ''' P32: removes the marks over the block rectangle, widened to the Glx/Gly extents, and also at
    ''' the target cell. If the high corner is still unset, Glx_High and Gly_High are used instead.
    ''' It then switches both flip functions off.
    ''' </summary>
    Public Shared Sub P32_BlockMarkLoeschen(ByRef MyForm As Form1_EditMain)
        Dim LGlx, LGlx_H As Byte
        Dim LGly, LGly_H As Byte

        ' When no corner has been set, nothing is marked, so there is nothing to clear.
        If Blockx_Low = 255 Then Exit Sub

        LGlx = Blockx_Low
        If Blockx_High = 255 Then LGlx_H = Glx_High Else LGlx_H = Blockx_High
        LGly = Blocky_Low
        If Blocky_High = 255 Then LGly_H = Gly_High Else LGly_H = Blocky_High

        ' The range is widened to the Glx/Gly bounds so that no marked cell inside them is left
        ' over.
        If Glx_Low < LGlx Then LGlx = Glx_Low
        If Glx_High > LGlx_H Then LGlx_H = Glx_High
        If Gly_Low < LGly Then LGly = Gly_Low
        If Gly_High > LGly_H Then LGly_H = Gly_High

        '  Löschung: rote Markierung wird im gesamten Bereich gelöscht
        For QuadX = LGlx To LGlx_H
            For QuadY = LGly To LGly_H
                P08_QuadMarkAendern(MyForm, QuadX, QuadY, 0)
            Next QuadY
        Next QuadX
        ' The target cell may lie outside the cleared rectangle, so its mark is removed
        ' separately.
        If BloZix <> 255 Then P08_QuadMarkAendern(MyForm, BloZix, BloZiy, 0)

        DrSym_KzAktiviert(2) = False 'Kippen hori. aus
        DrSym_KzAktiviert(3) = False 'Kippen vert. aus
    End Sub
#End Region

#Region "P33: Adressen im Block löschen"
    Public Shared Sub P33_BlockAdressenLoeschen()
        ' 255 is the "unset" value that P30 and P32 test for.
        Blockx_Low = 255
        Blockx_High = 255
        Blocky_Low = 255
        Blocky_High = 255
        BloZix = 255
        BloZiy = 255
    End Sub
#End Region

#Region "P34: Block gesamt markieren"
    Public Shared Sub P34_BlockGesamtMarkieren(ByVal MyForm As Form1_EditMain)
        ' P34: marks each cell of the rectangle; it relies on low being no greater than high,
        ' which P30 ensures by sorting the corners.
        For QuadX = Blockx_Low To Blockx_High
            For QuadY = Blocky_Low To Blocky_High
                P31_BlockMarkSetzen(MyForm, QuadX, QuadY)
            Next QuadY
        Next QuadX
    End Sub
#End Region

End Class
