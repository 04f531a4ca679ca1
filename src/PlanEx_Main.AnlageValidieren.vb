Partial Public Class PlanEx_Main

    'diese Modulvariablen sind von mehreren Routinen eines Moduls genutzt:


    ''' <summary>
    ''' Validates the whole plan. It finds each row's west and east end, checks those ends, then the
    ''' columns, the four borders, neighbour compatibility, switches, runs of symbols above 13 and
    ''' signals. Each finding appends an entry to the error list. If any were found, each listed
    ''' cell is handed to P08_QuadMarkAendern and the list is shown in Form7.
    ''' </summary>
    Public Shared Sub P52_AnlagenValidierung(ByRef Form1 As Form1_EditMain)
        '
        'In dieser Routine werden die Plan-Dateien auf Fehler validiert
        Dim I, J As Byte
        Dim k As Byte

        'Fehler-Art
        '      1) Bahnst,Trenn-Obj,Gleise auf einer Y-Achse!
        '      2) Nicht angeschlossenes, westliches End-Gleis-Symb!
        '      3) Nicht angeschlossenes, östliches End-Gleis-Symb!
        '      4) Diogonaler Gleis-Verlauf über den nördlichen Rand!
        '      5) Diogonaler Gleis-Verlauf über den südlichen Rand!
        '      6) Gleis-Verlauf über den westlichen Rand hinaus!
        '      7) Gleis-Verlauf über den östlichen Rand hinaus!
        '      8) Gleis-Übergang ist nicht kompatibel!
        '      9) Kopf-Symbol muss Gerade,Signal o.Bahnsteig folgen!
        '     10) Bahnst.darf nicht unmittelbar einem Bahnst. folgen!
        '     11) Sig.-Symbol ohne, oder mit unzuläss.Nachbar-Symb.!
        '

        Dim ZwAr_KopfSymbol(5) As Byte
        Dim ZwAr_KopfAusric(5) As Byte
        Dim String9 As String = "   "
        Dim ZwAr_FehlerArt() As Byte
        Dim ZwAr_Xkoordinate() As Byte
        Dim ZwAr_Ykoordinate() As Byte
        Dim ZwSy_FehlerListStr As String

        ' ValiTab is read by the edge and compatibility checks, so it is loaded before any of
        ' them.
        P58_ValidierungsTabEinlesen()

        ReDim ZwAr_FehlerArt(100)
        ReDim ZwAr_Xkoordinate(100)
        ReDim ZwAr_Ykoordinate(100)
        J = 0
        For I = 0 To 100
            ' 255 marks an unused slot, and the output loop stops at the first one. ReDim leaves
            ' zeros, which would otherwise be printed through Case Else as unknown errors.
            ZwAr_FehlerArt(J) = 255     'rel.gelöscht
            ZwAr_Xkoordinate(J) = 0
            ZwAr_Ykoordinate(J) = 0
            J = J + 1
        Next
        ' From here on, J is the next free slot in the error list, which holds slots 0 to 100. Once
        ' it is full, each further finding takes the last slot.
        J = 0
        ' These Shared arrays keep their contents between calls, so they are reset before every
        ' run. 255 means no end was found in that row.
        For K16 As Int16 = 0 To 100
            GlAnl_EndGleiseWest(K16) = 255    'end-gleise-west Gleis aktiv
            GlAnl_EndGleiseOst(K16) = 255     'end-gleise-ost Gleis aktiv
        Next
        ' 0 means no error at the cell.
        For K16 As Int16 = 0 To 100
            For Y As Byte = 0 To 100
                GlAnl_FehlerNr(K16, Y) = 0
            Next
        Next
        ' This is reset here, and every check that lists an error sets it.
        KzSaveStop = False
        For Y As Byte = 0 To 100               'scan des Plans Y 
            ' Scanning eastwards from column 0, empty cells are skipped and the first filled cell
            ' decides. A straight (0) is the west end. A diagonal (2) is the end only if its
            ' western diagonal neighbour is empty, and a switch (3) only in orientation 2 or 3.
            ' Diagonals and switches that fail their test are passed over and the scan goes on.
            ' Any other symbol stops the scan and leaves 255, meaning no west end in this row.
            For X16 As Int16 = 0 To 100            'Zuerst nach Y-Richtung scannen nach End-Gleisen
                I = GlAnl_GleisSymbol(X16, Y)
                If I = 255 Then
                    '       'do nothing
                ElseIf I = 0 Then
                    GlAnl_EndGleiseWest(Y) = X16 'westliches Ende gefunden, letzten Eintrag setzen
                    Exit For
                ElseIf I = 2 Then                       'diogonales Symbol, die Kompatibilität wird noch geprüft
                    ' The guard keeps X16-1 and Y-1 inside the grid. Orientations 1 and 2 lead to
                    ' the upper-left neighbour.
                    If X16 > 0 And Y > 0 Then
                        If GlAnl_Ausrichtung(X16, Y) = 1 Or GlAnl_Ausrichtung(X16, Y) = 2 Then
                            If GlAnl_GleisSymbol(X16 - 1, Y - 1) = 255 Then
                                GlAnl_EndGleiseWest(Y) = X16 'westliches Ende gefunden, letzten Eintrag setzen
                                Exit For
                            End If
                        End If
                    End If
                    ' Orientations 0 and 3 lead to the lower-left neighbour, so Y must stay below
                    ' 100.
                    If X16 > 0 And Y < 100 Then
                        If GlAnl_Ausrichtung(X16, Y) = 0 Or GlAnl_Ausrichtung(X16, Y) = 3 Then
                            If GlAnl_GleisSymbol(X16 - 1, Y + 1) = 255 Then
                                GlAnl_EndGleiseWest(Y) = X16 'westliches Ende gefunden, letzten Eintrag setzen
                                Exit For
                            End If
                        End If
                    End If
                ElseIf I = 3 Then                       'Weichen-Symbol gefunden 
                    If GlAnl_Ausrichtung(X16, Y) = 2 Or GlAnl_Ausrichtung(X16, Y) = 3 Then
                        GlAnl_EndGleiseWest(Y) = X16
                        Exit For
                    End If
                Else                'I ist ein sonst. Symbol!
                    Exit For
                End If              'westl Gleis ENDE, best ist 255
            Next
        Next
        For Y As Byte = 0 To 100               'scan des Plans Y 
            ' This is the mirror scan from column 100 westwards. A diagonal is the east end when
            ' its eastern diagonal neighbour is empty, and a switch only in orientation 0 or 1.
            For X16 As Int16 = 100 To 0 Step -1          'nun nach Y-Richtung scannen nach End-Gleisen
                I = GlAnl_GleisSymbol(X16, Y)
                If I = 255 Then
                    '       'do nothing
                ElseIf I = 0 Then
                    GlAnl_EndGleiseOst(Y) = X16 'östliches Ende gefunden, letzten Eintrag setzen
                    Exit For
                ElseIf I = 2 Then                       'diogonales Symbol, die Kompatibilität wird noch geprüft
                    If X16 < 100 And Y < 100 Then
                        If GlAnl_Ausrichtung(X16, Y) = 1 Or GlAnl_Ausrichtung(X16, Y) = 2 Then
                            If GlAnl_GleisSymbol(X16 + 1, Y + 1) = 255 Then
                                GlAnl_EndGleiseOst(Y) = X16 'östliches Ende gefunden, letzten Eintrag setzen
                                Exit For
                            End If
                        End If
                    End If
                    If X16 < 100 And Y > 0 Then
                        If GlAnl_Ausrichtung(X16, Y) = 0 Or GlAnl_Ausrichtung(X16, Y) = 3 Then
                            If GlAnl_GleisSymbol(X16 + 1, Y - 1) = 255 Then
                                GlAnl_EndGleiseOst(Y) = X16 'östliches Ende gefunden, letzten Eintrag setzen
                                Exit For
                            End If
                        End If
                    End If
                ElseIf I = 3 Then                       'Weichen-Symbol gefunden 
                    If GlAnl_Ausrichtung(X16, Y) = 0 Or GlAnl_Ausrichtung(X16, Y) = 1 Then
                        GlAnl_EndGleiseOst(Y) = X16
                        Exit For
                    End If
                Else                'I ist ein sonst. Symbol!
                    Exit For
                End If              'östl Gleis ENDE, best ist 255
            Next
        Next

        'die End-Gleis-Symbole prüfen
        For Y As Byte = 0 To 100               'scan der westlichen End-Gleise, Nachbarn prüfen auf unzulässige Symbole,als Text
            ' The test < 100 excludes both 255 (no end in this row) and column 100, whose east
            ' neighbour X+1 would lie outside the grid.
            If GlAnl_EndGleiseWest(Y) < 100 Then           'End-Gleise darf links kein Gleis anschließen !
                ' A straight or switch at the west end needs a filled cell directly east. A
                ' diagonal in orientation 0 or 3 needs one at X+1, Y-1, and any other orientation
                ' at X+1, Y+1. Otherwise error 2 is listed.
                If GlAnl_GleisSymbol(GlAnl_EndGleiseWest(Y), Y) = 0 Or GlAnl_GleisSymbol(GlAnl_EndGleiseWest(Y), Y) = 3 Then
                    'Gerade oder Umleitung: kein unzulässiger Nachbar ist 255 !
                    If GlAnl_GleisSymbol(GlAnl_EndGleiseWest(Y) + 1, Y) = 255 Then     'östlicher Nachbar
                        'Fehler liegt vor, kein östliches Gleis angeschlossen -> nicht OK -> Fehler eintragen
                        GlAnl_FehlerNr(GlAnl_EndGleiseWest(Y), Y) = 2
                        ZwAr_FehlerArt(J) = 2
                        ZwAr_Xkoordinate(J) = GlAnl_EndGleiseWest(Y)
                        ZwAr_Ykoordinate(J) = Y
                        If J < 100 Then J = J + 1
                        KzSaveStop = True
                    End If
                ElseIf GlAnl_Ausrichtung(GlAnl_EndGleiseWest(Y), Y) = 0 Or GlAnl_Ausrichtung(GlAnl_EndGleiseWest(Y), Y) = 3 Then
                    'Diagonale, die Symbol-Nachbarn sind einfach leer!
                    If Y > 0 AndAlso GlAnl_GleisSymbol(GlAnl_EndGleiseWest(Y) + 1, Y - 1) = 255 Then    'südöstlicher Nachbar   
                        'Fehler liegt vor, kein südöstliches Nachbar-Gleis -> nicht OK -> Fehler eintragen
                        GlAnl_FehlerNr(GlAnl_EndGleiseWest(Y), Y) = 2
                        ZwAr_FehlerArt(J) = 2
                        ZwAr_Xkoordinate(J) = GlAnl_EndGleiseWest(Y)
                        ZwAr_Ykoordinate(J) = Y
                        If J < 100 Then J = J + 1
                        KzSaveStop = True
                    End If  'GleisSymbol kann nur Diogonale sein, die Symbol-Nachbarn sind einfach leer!
                Else
                    If Y < 100 AndAlso GlAnl_GleisSymbol(GlAnl_EndGleiseWest(Y) + 1, Y + 1) = 255 Then     'nordöstlicher Nachbar   
                        'Fehler liegt vor, kein nordöstliches Nachbar Gleis -> nicht OK -> Fehler eintragen
                        GlAnl_FehlerNr(GlAnl_EndGleiseWest(Y), Y) = 2
                        ZwAr_FehlerArt(J) = 2
                        ZwAr_Xkoordinate(J) = GlAnl_EndGleiseWest(Y)
                        ZwAr_Ykoordinate(J) = Y
                        If J < 100 Then J = J + 1
                        KzSaveStop = True
                    End If
                End If
            End If
        Next

        For Y As Byte = 0 To 100               'scan der östlichen End-Gleise, Nachbarn prüfen auf unzulässige Symbole,als Text
            ' 255 means no end in this row. Column 0 is excluded because its west neighbour X-1
            ' would lie outside the grid.
            If GlAnl_EndGleiseOst(Y) <> 255 And GlAnl_EndGleiseOst(Y) <> 0 Then           'End-Gleise darf rechts kein Gleis anschließen !
                ' This mirrors the west check: the partner cell is sought at X-1, and error type 3
                ' is listed.
                If GlAnl_GleisSymbol(GlAnl_EndGleiseOst(Y), Y) = 0 Or GlAnl_GleisSymbol(GlAnl_EndGleiseOst(Y), Y) = 3 Then
                    'Gerade oder Umleitung: kein unzulässiger Nachbar ist 255 !
                    If GlAnl_GleisSymbol(GlAnl_EndGleiseOst(Y) - 1, Y) = 255 Then     'westlicher Nachbar
                        'Fehler liegt vor, kein westliches Gleis angeschlossen -> nicht OK -> Fehler eintragen
                        GlAnl_FehlerNr(GlAnl_EndGleiseOst(Y), Y) = 3
                        ZwAr_FehlerArt(J) = 3
                        ZwAr_Xkoordinate(J) = GlAnl_EndGleiseOst(Y)
                        ZwAr_Ykoordinate(J) = Y
                        If J < 100 Then J = J + 1
                        KzSaveStop = True
                    End If
                ElseIf GlAnl_Ausrichtung(GlAnl_EndGleiseOst(Y), Y) = 0 Or GlAnl_Ausrichtung(GlAnl_EndGleiseOst(Y), Y) = 3 Then
                    'Diagonale, die Symbol-Nachbarn sind einfach leer!
                    If Y < 100 AndAlso GlAnl_GleisSymbol(GlAnl_EndGleiseOst(Y) - 1, Y + 1) = 255 Then    'nordwestlicher Nachbar 
                        'Fehler liegt vor, kein nordwestliches Nachbar-Gleis -> nicht OK -> Fehler eintragen
                        GlAnl_FehlerNr(GlAnl_EndGleiseOst(Y), Y) = 2
                        ZwAr_FehlerArt(J) = 3
                        ZwAr_Xkoordinate(J) = GlAnl_EndGleiseOst(Y)
                        ZwAr_Ykoordinate(J) = Y
                        If J < 100 Then J = J + 1
                        KzSaveStop = True
                    End If  'GleisSymbol kann nur Diogonale sein, die Symbol-Nachbarn sind einfach leer!
                Else
                    If Y > 0 AndAlso GlAnl_GleisSymbol(GlAnl_EndGleiseOst(Y) - 1, Y - 1) = 255 Then     'südwestlicher Nachbar   
                        'Fehler liegt vor, kein südwestliches Nachbar Gleis -> nicht OK -> Fehler eintragen
                        GlAnl_FehlerNr(GlAnl_EndGleiseOst(Y), Y) = 2
                        ZwAr_FehlerArt(J) = 3
                        ZwAr_Xkoordinate(J) = GlAnl_EndGleiseOst(Y)
                        ZwAr_Ykoordinate(J) = Y
                        If J < 100 Then J = J + 1
                        KzSaveStop = True
                    End If
                End If
            End If
        Next

        'den Plan auf Y-Symbole prüfen. es darf nur ein Trenn-Obj oder nur Bahnstg auftreten -> bzw.
        'eine Weiche darf nicht vor oder hinter einem Trenn-Obj oder Bahnstg liegen !
        For X As Int16 = 0 To 100           'Plan-sScan nach Y-Symbolen, alle Dateien auf Gleis-Symbole werden untersucht
            ' The three flags record which kinds were already seen in this column: symbols below
            ' 13, symbol 13, or symbols above 13. They are reset for each column.
            Dim MP_bv, MP_tv, MP_v As Boolean
            MP_bv = False                                    'Trennobjekt/Ey.-Bahnstg wird erwartet
            MP_tv = False                                    'Trennobjekt
            MP_v = False                                     'Ey.-Bahnstg
            For Y2 As Byte = 0 To 100           'Plan-sScan nach Y-Symbolen, alle Dateien auf Gleis-Symbole werden untersucht
                If GlAnl_GleisSymbol(X, Y2) <> 255 Then            'Plan-sScan nach Y-Symbolen, alle Dateien auf Gleis-Symbole werden untersucht
                    ' A cell is error 1 when its kind differs from a kind seen further up the same
                    ' column. Every later mixed cell is listed, not only the first. Example: track
                    ' at Y=5, symbol 13 at Y=20 and track at Y=30 give entries at Y=20 and Y=30.
                    ' Symbol 12 counts as track here.
                    If GlAnl_GleisSymbol(X, Y2) > 13 Then
                        MP_tv = True
                        If (MP_bv Or MP_v) Then         'Fehler !
                            GlAnl_FehlerNr(X, Y2) = 1
                            ZwAr_FehlerArt(J) = 1
                            ZwAr_Xkoordinate(J) = X
                            ZwAr_Ykoordinate(J) = Y2
                            If J < 100 Then J = J + 1                           'in der Fehler-Liste wird bei nzu 10 der Nachfolger markiert
                            KzSaveStop = True
                        Else                            ' ok, nur ein Trennobj-Symbol
                            'Prüfung nach einmal erkannter Verletzung ist i.O.
                        End If
                    End If
                    If GlAnl_GleisSymbol(X, Y2) = 13 Then
                        MP_v = True
                        If (MP_bv Or MP_tv) Then         'Fehler !
                            GlAnl_FehlerNr(X, Y2) = 1
                            ZwAr_FehlerArt(J) = 1
                            ZwAr_Xkoordinate(J) = X
                            ZwAr_Ykoordinate(J) = Y2
                            If J < 100 Then J = J + 1                           'in der Fehler-Liste wird bei nzu 10 der Nachfolger markiert
                            KzSaveStop = True
                        Else                                    ' ok, nur ein Bahnsteig-Symbol
                            'Prüfung nach einmal erkannter Verletzung ist i.O.
                        End If
                    End If
                    If GlAnl_GleisSymbol(X, Y2) < 13 Then
                        'alle Gleis-Symbole sind hier diskutiert. 'Y-Symbol-Prüfung
                        MP_bv = True
                        If (MP_tv Or MP_v) Then 'Fehler!
                            GlAnl_FehlerNr(X, Y2) = 1
                            ZwAr_FehlerArt(J) = 1
                            ZwAr_Xkoordinate(J) = X
                            ZwAr_Ykoordinate(J) = Y2
                            If J < 100 Then J = J + 1                           'in der Fehler-Liste wird bei nzu 10 der Nachfolger markiert
                            KzSaveStop = True
                        Else                                    ' ok, nur Gleis-Symbole
                            'Prüfung nach einmal erkannter Verletzung ist i.O.
                        End If
                    End If
                End If
            Next
        Next

        ' nun nördliche Punkte prüfen auf gedrehte Weiche oder Kurvetung        
        For X16 As Int16 = 0 To 100          'Plan-Scan nach Y-Symbolen nördlicher Rand
            If GlAnl_GleisSymbol(X16, 0) <> 255 Then            'Plan-sScan nach Y-Symbolen, alle Dateien auf Gleis-Symbole werden untersucht
                ' ValiTab(symbol, orientation, direction) holds 1 where the symbol leads into that
                ' neighbour. The directions are 0 upper-left, 1 left, 2 lower-left, 3 upper-right,
                ' 4 right and 5 lower-right, with Y growing southwards. On row 0, a 1 at direction
                ' 0 or 3 therefore leads off the northern edge.
                If (ValiTab(GlAnl_GleisSymbol(X16, 0), GlAnl_Ausrichtung(X16, 0), 0) = 1) Or (ValiTab(GlAnl_GleisSymbol(X16, 0), GlAnl_Ausrichtung(X16, 0), 3) = 1) Then
                    GlAnl_FehlerNr(X16, 0) = 4
                    ZwAr_FehlerArt(J) = 4
                    ZwAr_Xkoordinate(J) = X16
                    ZwAr_Ykoordinate(J) = 0
                    If J < 100 Then J = J + 1
                    KzSaveStop = True                   'Verletzung
                End If
            End If
        Next

        ' nun südliche Punkte prüfen auf gedrehte Weiche oder Kurvetung        
        For X16 As Int16 = 0 To 100          'Plan-Scan nach Y-Symbolen südlicher Rand
            If GlAnl_GleisSymbol(X16, 100) <> 255 Then            'Plan-sScan nach Y-Symbolen, alle Dateien auf Gleis-Symbole werden untersucht
                ' On row 100, directions 2 and 5 point below the grid.
                If (ValiTab(GlAnl_GleisSymbol(X16, 100), GlAnl_Ausrichtung(X16, 100), 2) = 1) Or (ValiTab(GlAnl_GleisSymbol(X16, 100), GlAnl_Ausrichtung(X16, 100), 5) = 1) Then
                    GlAnl_FehlerNr(X16, 100) = 5
                    ZwAr_FehlerArt(J) = 5
                    ZwAr_Xkoordinate(J) = X16
                    ZwAr_Ykoordinate(J) = 100
                    If J < 100 Then J = J + 1
                    KzSaveStop = True                   'Verletzung
                End If
            End If
        Next

        ' West-Rand prüfen auf Gleis-Verlauf nach Westen hinaus
        For Y As Byte = 0 To 100                         'der Scan über alle Zeilen
            ' Rows with a recorded west end are skipped here, because that cell was judged by the
            ' end-track check for error 2. Directions 0, 1 and 2 all point west of column 0.
            If (GlAnl_GleisSymbol(0, Y) <> 255) And (GlAnl_EndGleiseWest(Y) = 255) Then            'Plan-sScan nach Y-Symbolen, alle Dateien auf Gleis-Symbole werden untersucht, WestGleise leer
                If (ValiTab(GlAnl_GleisSymbol(0, Y), GlAnl_Ausrichtung(0, Y), 0) = 1) Or (ValiTab(GlAnl_GleisSymbol(0, Y), GlAnl_Ausrichtung(0, Y), 1) = 1) Or (ValiTab(GlAnl_GleisSymbol(0, Y), GlAnl_Ausrichtung(0, Y), 2) = 1) Then
                    GlAnl_FehlerNr(0, Y) = 6
                    ZwAr_FehlerArt(J) = 6
                    ZwAr_Xkoordinate(J) = 0
                    ZwAr_Ykoordinate(J) = Y
                    If J < 100 Then J = J + 1
                    KzSaveStop = True                   'Verletzung
                End If
            End If
        Next

        ' Ost-Rand prüfen auf Gleis-Verlauf nach Osten hinaus
        For Y As Byte = 0 To 100                         'der Scan über alle Zeilen
            ' This is the mirror of the west edge: directions 3, 4 and 5 leave column 100, and
            ' rows with a recorded east end are left to error 3.
            If (GlAnl_GleisSymbol(100, Y) <> 255) And (GlAnl_EndGleiseOst(Y) = 255) Then            'Plan-sScan nach Y-Symbolen, alle Dateien auf Gleis-Symbole werden untersucht, OstGleise-Leer
                If (ValiTab(GlAnl_GleisSymbol(100, Y), GlAnl_Ausrichtung(100, Y), 3) = 1) Or (ValiTab(GlAnl_GleisSymbol(100, Y), GlAnl_Ausrichtung(100, Y), 4) = 1) Or (ValiTab(GlAnl_GleisSymbol(100, Y), GlAnl_Ausrichtung(100, Y), 5) = 1) Then
                    GlAnl_FehlerNr(100, Y) = 7
                    ZwAr_FehlerArt(J) = 7
                    ZwAr_Xkoordinate(J) = 100
                    ZwAr_Ykoordinate(J) = Y
                    If J < 100 Then J = J + 1
                    KzSaveStop = True                   'Verletzung
                End If
            End If
        Next

        'Der Scan über alle Zeilen und Spalten ist abgeschlossen.
        '          // Nun den Plan auf Valide Kompatibilität testen
        'entspricht die Kopf-Kompatib dem Fuß, wenn nein -> Fehler, der Text wird erst später generiert
        '      // erwartete Symbolen links Kopf, rechts Kopf, oben Kopf, unten Kopf, Ausrichtung
        '      // erwartete Symbole : links Fuß, rechts Fuß, oben Fuß, unten Fuß
        ' wenn Fuß ist Bahnst oder Trenn-Obj dann Kopf-Symbol muss Gerade, Signal oder Bahnsteig sein)
        '      // bei einer Weiche rechts oder links muss die Ausrichtung stimmen
        '      // deshalb gibt es keinen Gleis-Abstrurz für die Weichen

        Dim RTKopfSymb, RTFussSymb As Byte
        Dim RTKopfAusr, RTFussAusr As Byte
        ' Only columns and rows 1 to 99 are tested, so all six neighbours at X±1 and Y±1 stay
        ' inside 0 to 100. The border cells are covered by the edge checks above.
        For X16 As Int16 = 1 To 99
            For Y As Byte = 1 To 99
                ' Empty cells, symbols 12 to 15 and the cells recorded as west or east end of the
                ' row are left out. The end cells were already judged for their one-sided
                ' connection.
                If (GlAnl_GleisSymbol(X16, Y) <> 255) And (GlAnl_GleisSymbol(X16, Y) <> 12) And (GlAnl_GleisSymbol(X16, Y) <> 13) _
                    And (GlAnl_GleisSymbol(X16, Y) <> 14) And (GlAnl_GleisSymbol(X16, Y) <> 15) And (GlAnl_EndGleiseWest(Y) <> X16) _
                    And (GlAnl_EndGleiseOst(Y) <> X16) Then
                    RTFussSymb = GlAnl_GleisSymbol(X16, Y)
                    RTFussAusr = GlAnl_Ausrichtung(X16, Y)
                    'fülle die Labels links oben bis rechts unten, also Kopf des Test-Gleis-Symbols
                    If GlAnl_GleisSymbol(X16 - 1, Y - 1) = 255 Then     'Nachbar links ob.
                        ' An empty neighbour is read as symbol 16 with orientation 0, so ValiTab
                        ' must hold a row for symbol 16, orientation 0. Its entries decide what an
                        ' empty side is expected to offer.
                        ZwAr_KopfSymbol(0) = 16 : ZwAr_KopfAusric(0) = 0    '16 ist Fehler-Wert, darf nicht auftreten!
                    Else
                        ZwAr_KopfSymbol(0) = GlAnl_GleisSymbol(X16 - 1, Y - 1) : ZwAr_KopfAusric(0) = GlAnl_Ausrichtung(X16 - 1, Y - 1)
                    End If
                    If GlAnl_GleisSymbol(X16 - 1, Y) = 255 Then   'Nachbar links
                        ZwAr_KopfSymbol(1) = 16 : ZwAr_KopfAusric(1) = 0    '16 ist Fehler-Wert, darf nicht auftreten!
                    Else
                        ZwAr_KopfSymbol(1) = GlAnl_GleisSymbol(X16 - 1, Y) : ZwAr_KopfAusric(1) = GlAnl_Ausrichtung(X16 - 1, Y)
                    End If
                    If GlAnl_GleisSymbol(X16 - 1, Y + 1) = 255 Then    'Nachbar links unten
                        ZwAr_KopfSymbol(2) = 16 : ZwAr_KopfAusric(2) = 0    '16 ist Fehler-Wert, darf nicht auftreten!
                    Else
                        ZwAr_KopfSymbol(2) = GlAnl_GleisSymbol(X16 - 1, Y + 1) : ZwAr_KopfAusric(2) = GlAnl_Ausrichtung(X16 - 1, Y + 1)
                    End If
                    If GlAnl_GleisSymbol(X16 + 1, Y - 1) = 255 Then    'Nachbar obere rechts oben
                        ZwAr_KopfSymbol(3) = 16 : ZwAr_KopfAusric(3) = 0    '16 ist Fehler-Wert, darf nicht auftreten!
                    Else
                        ZwAr_KopfSymbol(3) = GlAnl_GleisSymbol(X16 + 1, Y - 1) : ZwAr_KopfAusric(3) = GlAnl_Ausrichtung(X16 + 1, Y - 1)
                    End If
                    If GlAnl_GleisSymbol(X16 + 1, Y) = 255 Then   'Nachbar rechts
                        ZwAr_KopfSymbol(4) = 16 : ZwAr_KopfAusric(4) = 0    '16 ist Fehler-Wert, darf nicht auftreten!
                    Else
                        ZwAr_KopfSymbol(4) = GlAnl_GleisSymbol(X16 + 1, Y) : ZwAr_KopfAusric(4) = GlAnl_Ausrichtung(X16 + 1, Y)
                    End If
                    If GlAnl_GleisSymbol(X16 + 1, Y + 1) = 255 Then    'Nachbar rechts unten
                        ZwAr_KopfSymbol(5) = 16 : ZwAr_KopfAusric(5) = 0    '16 ist Fehler-Wert, darf nicht auftreten!
                    Else
                        ZwAr_KopfSymbol(5) = GlAnl_GleisSymbol(X16 + 1, Y + 1) : ZwAr_KopfAusric(5) = GlAnl_Ausrichtung(X16 + 1, Y + 1)
                    End If
                    ' nun den Plan auf Valide Ablage testen
                    'erwartete Symbole links Kopf, rechts Kopf, oben Kopf(links, rechts !) , unten Kopf
                    'erwartete Symbole : links Fuß, rechts Fuß, oben Fuß, unten Fuß
                    If (ValiTab(RTFussSymb, RTFussAusr, 0) <> ValiTab(ZwAr_KopfSymbol(0), ZwAr_KopfAusric(0), 5)) _
                        Or (ValiTab(RTFussSymb, RTFussAusr, 1) <> ValiTab(ZwAr_KopfSymbol(1), ZwAr_KopfAusric(1), 4)) _
                        Or (ValiTab(RTFussSymb, RTFussAusr, 2) <> ValiTab(ZwAr_KopfSymbol(2), ZwAr_KopfAusric(2), 3)) _
                        Or (ValiTab(RTFussSymb, RTFussAusr, 3) <> ValiTab(ZwAr_KopfSymbol(3), ZwAr_KopfAusric(3), 2)) _
                        Or (ValiTab(RTFussSymb, RTFussAusr, 4) <> ValiTab(ZwAr_KopfSymbol(4), ZwAr_KopfAusric(4), 1)) _
                        Or (ValiTab(RTFussSymb, RTFussAusr, 5) <> ValiTab(ZwAr_KopfSymbol(5), ZwAr_KopfAusric(5), 0)) Then
                        '                                // Fehler aufgetreten, nun tragen wir den Fehler ein in den GleisStatus
                        '                                //  TestFehler eintragen
                        GlAnl_FehlerNr(X16, Y) = 8
                        ZwAr_FehlerArt(J) = 8
                        ZwAr_Xkoordinate(J) = X16
                        ZwAr_Ykoordinate(J) = Y
                        If J < 100 Then J = J + 1                           'in der Fehler-Liste wird der Fehler eingetragen
                        KzSaveStop = True                   'Verletzung
                    End If
                End If
            Next
        Next

        ' nun Fußsymbole, die ein unzulässiges Kopfsymbol haben prüfen, die Parallelen,außer 12
        ' Bahnstg folgt auf Bahnstg  11, folgt auf Bahnstg  8, und "links/rechts von" Signal
        ' Sig folgt auf Bahnstg  10
        For Y As Byte = 0 To 100          'Plan-Scan nach Y-Symbolen, in den Spalten
            For X16 As Int16 = 0 To 100            '..., in den Zeilen
                ' A switch in orientation 0 or 1 needs symbol 0, 12 or 14 directly west; in any
                ' other orientation it needs one directly east. Otherwise error 9 is listed.
                If GlAnl_GleisSymbol(X16, Y) = 3 Then                   'Weichen-Symbol in den Spalten gefunden
                    If GlAnl_Ausrichtung(X16, Y) = 0 Or GlAnl_Ausrichtung(X16, Y) = 1 Then 'Weiche ist nach Süd oder Nord ausgerichtet
                        ' On the grid's edge the edge checks (6, 7) report the track leaving it.
                        If X16 = 0 OrElse ((GlAnl_GleisSymbol(X16 - 1, Y) = 0) Or (GlAnl_GleisSymbol(X16 - 1, Y) = 12) Or (GlAnl_GleisSymbol(X16 - 1, Y) = 14)) Then                     'Nachbar links 0, 12 oder 14 ist erlaubt
                            k = 0       'ok, der Vorfall ist abgehandelt
                        Else            'Nachbar links: Fehler aufgetreten, nun tragen wir den Fehler ein in den GleisStatus
                            GlAnl_FehlerNr(X16, Y) = 9
                            ZwAr_FehlerArt(J) = 9
                            ZwAr_Xkoordinate(J) = X16
                            ZwAr_Ykoordinate(J) = Y
                            If J < 100 Then J = J + 1                           'in der Fehler-Liste wird der Fehler eingetragen
                            KzSaveStop = True                   'Verletzung
                        End If
                    Else                                    'Weiche ist nach Ost oder West ausgerichtet
                        If X16 = 100 OrElse ((GlAnl_GleisSymbol(X16 + 1, Y) = 0) Or (GlAnl_GleisSymbol(X16 + 1, Y) = 12) Or (GlAnl_GleisSymbol(X16 + 1, Y) = 14)) Then
                            k = 0       'ok, der Vorfall ist abgehandelt
                        Else
                            'Fehler aufgetreten, nun tragen wir den Fehler ein in den GleisStatus
                            GlAnl_FehlerNr(X16, Y) = 9
                            ZwAr_FehlerArt(J) = 9
                            ZwAr_Xkoordinate(J) = X16
                            ZwAr_Ykoordinate(J) = Y
                            If J < 100 Then J = J + 1                           'in der Fehler-Liste wird der Fehler eingetragen
                            KzSaveStop = True                   'Verletzung
                        End If
                    End If
                End If
            Next
        Next

        'Bahnst, folgt auf Bahnst,Sig (oder Sig-Bahnstg,8),10 und "links/rechts von" Signal
        'Sig folgt auf Bahnstg  10 und Signal-oder Fußgänger-Bahnstg, 11
        '  nur der Fehler "Bahnst. folgt auf Bahnst,Sig, oder Sig-Bahnstg" ist hier codiert,
        For Y As Byte = 0 To 100          'Plan-Scan nach Y-Symbolen, in den Spalten
            ' X16 starts at 1 so that X16-1 stays inside the grid.
            For X16 As Int16 = 1 To 100            '..., in den Zeilen
                ' nur ein isoliertes Symbol ist zulässig
                If (GlAnl_GleisSymbol(X16, Y) < 255) And (GlAnl_GleisSymbol(X16, Y) > 13) Then      'nach Süden ist der zu prüfende Bahnst.-Trenn-Obj-Symbol- Bereich
                    If (GlAnl_GleisSymbol(X16 - 1, Y) < 255) And (GlAnl_GleisSymbol(X16 - 1, Y) > 13) Then '(symmetrisch!)
                        GlAnl_FehlerNr(X16, Y) = 10
                        ZwAr_FehlerArt(J) = 10
                        ZwAr_Xkoordinate(J) = X16
                        ZwAr_Ykoordinate(J) = Y
                        If J < 100 Then J = J + 1                           'in der Fehler-Liste wird ein Signal 10 = 11 markiert
                        KzSaveStop = True                   'Verletzung
                    Else
                        'ist nur Nachbar links-Y-Symbol, ist ok!
                    End If
                End If
            Next
        Next

        For Y As Byte = 0 To 100              'Plan-Scan nach "Sig" in den Spalten Y
            Dim X16 As Int16 = 1
            Do                                  'Plan-Scan nach "Sig" in den Zeilen X
                If GlAnl_GleisSymbol(X16, Y) = 12 Then          'Signal in den Spalten Y gefunden...
                    ' Signals in columns 1, 99 and 100 are errors. Keeping signals within 2 to 98
                    ' is what lets the checks below read X16-2 and X16+2 without leaving the grid.
                    ' Column 0 is never visited, since X16 starts at 1.
                    If (X16 < 2) Or (X16 > 98) Then     'Sig am Rand
                        GlAnl_FehlerNr(X16, Y) = 10
                        ZwAr_FehlerArt(J) = 11
                        ZwAr_Xkoordinate(J) = X16
                        ZwAr_Ykoordinate(J) = Y
                        If J < 100 Then J = J + 1                           'in der Fehler-Liste wird ein Signal 10 = 11 markiert
                        KzSaveStop = True                   'Verletzung
                        ' Exit For leaves the For Y loop around this Do loop. The first signal
                        ' error therefore ends the signal scan for all remaining rows, and at most
                        ' one error 11 is listed.
                        Exit For
                    Else                        'nicht am Rand
                        'oder mit folgendem "Sig"?
                        If GlAnl_GleisSymbol(X16 - 1, Y) = 255 Or GlAnl_GleisSymbol(X16 + 1, Y) = 255 Or GlAnl_GleisSymbol(X16 - 1, Y) = 12 Or GlAnl_GleisSymbol(X16 + 1, Y) = 12 Then
                            'Fehler-Implementation (links folgt Bahnst, links oder rechts folgt Sig)
                            GlAnl_FehlerNr(X16, Y) = 10
                            ZwAr_FehlerArt(J) = 11
                            ZwAr_Xkoordinate(J) = X16
                            ZwAr_Ykoordinate(J) = Y
                            If J < 100 Then J = J + 1
                            KzSaveStop = True                   'Verletzung
                            Exit For
                        Else        'prüfe links1(!), rechts1(!) auf folgendes "Sig"
                            'links (Sig-BS, Sig-auf-Sig
                            If GlAnl_GleisSymbol(X16 - 2, Y) = 255 Then      'ist der linke Nachbar Bahnst (255), die 2 Stell. nach links
                                '(2,3 braucht nur geprüft zu werden, der äußere muss eine Gerade, Kurve, Bahnsteig sein !
                                If (GlAnl_GleisSymbol(X16 - 1, Y) <> 1) And (GlAnl_GleisSymbol(X16 - 1, Y) <> 5) Then  'linker Nachbar kein Signal
                                    'Fehler-Implementation (links folgt Sig-links von Bahnst. oder rechts folgt Sig.)
                                    ZwAr_FehlerArt(J) = 11
                                    ZwAr_Xkoordinate(J) = X16
                                    ZwAr_Ykoordinate(J) = Y
                                    If J < 100 Then J = J + 1
                                    KzSaveStop = True                   'Verletzung
                                    Exit For
                                End If
                                '  ...keine Darstell-Prüfung für die Signale !
                            End If
                            'rechts (Sig vor einem Bahnst)
                            If GlAnl_GleisSymbol(X16 + 2, Y) = 255 Then      'ist der linke Nachbar Bahnst (255), von rechts die 2 Stell.
                                '(2,3 braucht nur geprüft zu werden, der äußere muss eine Gerade, Kurve, Bahnsteig sein !
                                If (GlAnl_GleisSymbol(X16 + 1, Y) <> 1) And (GlAnl_GleisSymbol(X16 + 1, Y) <> 5) Then  'linker Nachbar kein Signal
                                    'Fehler-Implementation (links folgt Sig-links von Bahnst. oder rechts folgt Sig.)
                                    ZwAr_FehlerArt(J) = 11
                                    ZwAr_Xkoordinate(J) = X16
                                    ZwAr_Ykoordinate(J) = Y
                                    If J < 100 Then J = J + 1
                                    KzSaveStop = True                   'Verletzung
                                    Exit For
                                End If
                                '  ...keine Darstell-Prüfung für Signale !
                            End If
                        End If
                    End If
                End If
                X16 = X16 + 1
            Loop While X16 <= 100
        Next

        ' When no check found anything, no dialog opens. KzSaveStop is Shared and keeps its value
        ' after return, so it reports the outcome to other code.
        If KzSaveStop = False Then
            Exit Sub
        End If

        Dim String1 As String = "Nr.nnn;X=nnn;Y=nnn;                                                  "
        Dim Form7 As New Form7               'aktiviert für eine Liste von Vorfällen eine Liste, um die Ampel zu löschen
        J = 0
        Do
            If ZwAr_FehlerArt(J) = 255 Then Exit Do                 '255: es sind keine weiteren Fehler zu erkennen, das Ende der Liste ist erreicht
            Dim X16 As Int16 = ZwAr_Xkoordinate(J)
            Dim Y As Byte = ZwAr_Ykoordinate(J)
            P08_QuadMarkAendern(Form1, X16, Y, 3)
            'Ampel setzen 
            Form1.PictureBox8.Refresh()          ''die View-Ampel rot machen, nach dem Löschen oder nach dem Editieren
            'nun in der Liste eintragen
            Mid(String1, 4, 3) = ZwAr_FehlerArt(J).ToString("000")
            Mid(String1, 10, 3) = ZwAr_Xkoordinate(J).ToString("000")
            Mid(String1, 16, 3) = ZwAr_Ykoordinate(J).ToString("000")
            ' The text fills positions 20 to 69. Each text is padded with spaces because String1
            ' is reused; a shorter text would otherwise leave the tail of the previous entry.
            ' Longer texts are cut to 50 characters.
            Select Case ZwAr_FehlerArt(J)
                Case 1          'Bahnst,Trenn-Obj,Gleise auf einer Y-Achse!
                    Mid(String1, 20, 50) = "Bahnst,Trenn-Obj,Gleise auf einer Y-Achse!         "
                Case 2          'Nicht angeschlossenes, westliches End-Gleis-Symb!
                    Mid(String1, 20, 50) = "Nicht angeschlossenes, westliches End-Gleis-Symb!  "
                Case 3          'Nicht angeschlossenes, östliches End-Gleis-Symb!
                    Mid(String1, 20, 50) = "Nicht angeschlossenes, östliches End-Gleis-Symb!   "
                Case 4          'Diogonaler Gleis-Verlauf über den nördlichen Rand!
                    Mid(String1, 20, 50) = "Diogonaler Gleis-Verlauf über den nördlichen Rand! "
                Case 5          'Diogonaler Gleis-Verlauf über den südlichen Rand!
                    Mid(String1, 20, 50) = "Diogonaler Gleis-Verlauf über den südlichen Rand!  "
                Case 6          'Gleis-Verlauf über den westlichen Rand hinaus!
                    Mid(String1, 20, 50) = "Gleis-Verlauf über den westlichen Rand hinaus!     "
                Case 7          'Gleis-Verlauf über den östlichen Rand hinaus!
                    Mid(String1, 20, 50) = "Gleis-Verlauf über den östlichen Rand hinaus!      "
                Case 8          'Gleis-Übergang ist nicht kompatibel!
                    Mid(String1, 20, 50) = "Gleis-Übergang ist nicht kompatibel!               "
                Case 9          'Kopf-Symbol muss Gerade,Signal o.Bahnsteig folgen!
                    Mid(String1, 20, 50) = "Kopf-Symbol muss Gerade,Signal o. Bahnsteig folgen!"
                Case 10         'Bahnst-Symb.darf nicht unmittelbar einem Trenn-Obj oder Bahnstg folgen!
                    Mid(String1, 20, 50) = "Bahnst.darf nicht unmittelbar einem Bahnst. folgen!"
                Case 11         'Sig.-Symbol ohne, oder mit unzuläss.Nachbar-Symb.!
                    Mid(String1, 20, 50) = "Sig.-Symbol ohne, oder mit unzuläss.Nachbar-Symb.! "
                Case Else
                    Mid(String1, 20, 50) = "Unbekannter Fehler                                 "
            End Select
            ' Mid assigns a new string to String1, so entries already added keep their text when
            ' the next one is written.
            Form7.ListBox1.Items.Add(String1)
            ' The loop ends after slot 100 or at the first slot holding 255.
            J = J + 1       'J wird max. 100 !
        Loop While J < 101

        Form7.TextBox1.Text = "H-C01-P5201"
        ' ShowDialog is modal, so this method returns only after the list is closed.
        Form7.ShowDialog()                       'Fehler-Ansicht öffnen, mehrere Einträge sind möglich
    End Sub

End Class
