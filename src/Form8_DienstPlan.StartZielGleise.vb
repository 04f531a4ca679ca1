' Draws the track layout grid of the duty-plan window, numbers its start and target tracks, and
' forwards button and list clicks to routines elsewhere in the class. P03_AnlagenDateiPruefen is
' the entry point. It refuses the layout when any cell carries an error number. Otherwise
' P06_StartZielGleiseErmitteln fills the shared PlanEx_Main start-target tables and pairs facing
' signals through P06A_Paerchen, and P04_AnlagenDateiAnzeigen paints every occupied cell into
' PictureBox8, using P07 for numbered cells. P01 sets GrPlanQua and GrPlanTab from ZoomStufe, and
' P02, P04, P05 and P07 rely on these matching the current stage for cell size and grid extent.
' The list selection handler changes PlanEx_Main.DiPla_Index only while it marks or unmarks a row,
' then restores it.
Partial Public Class Form8_DienstPlan
  Inherits System.Windows.Forms.Form

#Region " Felder und Eigenschaften "

#End Region

#Region " Button: Dienstplan Protokolldatei "

  Private Sub PictureBox9_Click(ByVal sender As Object, ByVal e As EventArgs) _
  Handles PictureBox9.Click

    P95_DienstplanProtokollDatei()

  End Sub

#End Region

#Region " Button: Dienstplanzeile verschieben "

  Private Sub PictureBox10_Click(ByVal sender As Object, ByVal e As EventArgs) _
  Handles PictureBox10.Click

    P96_DienstplanZeileVerschieben()

  End Sub

#End Region

#Region " Button: Dienstplan Analyse "

  Private Sub PictureBox11_Click(ByVal sender As Object, ByVal e As EventArgs) _
  Handles PictureBox11.Click

    P97_DienstplanAnalyse()

  End Sub

#End Region

#Region " LISTVIEW - Aufruf Zeileninhalt aendern "

  Private Sub ListView1_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) _
  Handles ListView1.DoubleClick

    P94_DienstplanZeileAendern()

  End Sub

  ''' <summary>
  ''' Keeps the delete and change buttons and the route marking in step with the list selection. The
  ''' current PlanEx_Main.DiPla_Index is saved in DiBe_Sp and written back at the end, so the index
  ''' differs only while P14_WeichenStrasseMarkieren or P16_WeichenStrMarkEntfernen run, both of
  ''' which are called with the shared index set to the row concerned.
  ''' </summary>
  Private Sub ListView1_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) _
  Handles ListView1.SelectedIndexChanged
    '********************************************************************
    '** Unterprogramm                                                  **
    '**                                                                **
    '** Name:   ListView1_SelectedIndexChanged                         **
    '**                                                                **
    '** Funkt.: Aenderung in ListElement Auswahl                       **
    '**                                                                **
    '** Aufruf: ##.##_DurchfuehrungAufrufen                            **
    '** Versi.: 2.7.101                                                **
    '** Datum:  18.02.10                                               **
    '********************************************************************

    '*******************
    '*** Deklarationen
    Dim DiBe_Sp As Byte

    Dim DiBe1_X As Byte
    Dim DiBe1_Y As Byte
    Dim DiBe1_Sp As Char
    Dim DiBe1_Ri As Char

    '*******************

    '*** bei Ueberschreiben "Dienstplan" irrelevant
    '*******************
    If KzDiePlUeb = True _
    Or KzStaZiLoesch = True Then
      '****
      Beep()
      ' In overwrite mode or start-target delete mode the selection is not acted on: a beep is
      ' sounded, the detail view is refreshed, and the method leaves before DiPla_Index has been
      ' saved or changed, so no restore is needed.
      P19_DetailsAnzeigen()
      Exit Sub
    End If
    '******************* Ende bei Ueberschreiben "Dienstplan"

    '******************* Dienstplan Index aktuell
    DiBe_Sp = PlanEx_Main.DiPla_Index

    '*******************
    '*** Auflistung in ListView1 selektiert
    If ListView1.SelectedItems.Count > 0 Then  ' Focus
      '****
      '*** Index in ListView1 = Focus
      DiePlLoeIndex = CByte(ListView1.FocusedItem.Index)
      ' The focused row becomes the row to delete and to change at the same time; both flags and
      ' both button icons switch to active together, and the else branch below switches all four
      ' back.
      KzDiePlLoesch = True
      KzDiePlAend = True
      '****
      Button8.Image = PlanEx_Main.Sym_StaZiLoesch_Aktiv
      Button5.Image = PlanEx_Main.Sym_DieZeiAend_Aktiv
      '****
      '*** Index in Dienstplan = Focus
      PlanEx_Main.DiPla_Index = CByte(ListView1.FocusedItem.Index)
      ' DiPla_IndexZielGl is 0 on this marking path and 1 on the unmarking path below, set just
      ' before P14 or P16 is called. P14 is handed the range 0 to DiPla_DimWeg - 1, e.g. 0 to 7
      ' when DiPla_DimWeg is 8. CByte raises an OverflowException for a focused row index above
      ' 255 or a DiPla_DimWeg of 0. IndexStrMark then remembers the marked row, so a later
      ' deselection can unmark it.
      PlanEx_Main.DiPla_IndexZielGl = 0
      '***
      '*** Strassenabschnitt finden
      Call P14_WeichenStrasseMarkieren(0, _
                                       CByte(PlanEx_Main.DiPla_DimWeg - 1), _
                                       DiBe1_Sp, _
                                       DiBe1_Ri)
      '****
      PictureBox8.Refresh()
      '****
      IndexStrMark = PlanEx_Main.DiPla_Index

      '*******************
    Else
      '****
      '*** keine Auflistung in ListView1 selektiert
      KzDiePlLoesch = False
      KzDiePlAend = False
      Button8.Image = PlanEx_Main.Sym_StaZiLoesch_Deakt
      Button5.Image = PlanEx_Main.Sym_DieZeiAend_Deakt
      '****
      '*** Index in Dienstplan = Focus
      PlanEx_Main.DiPla_Index = IndexStrMark
      ' DiPla_Index now holds IndexStrMark, so P16 removes the marking of the row marked last,
      ' even though no row is selected any more; with no row marked yet (255) nothing is removed.
      PlanEx_Main.DiPla_IndexZielGl = 1
      If IndexStrMark <> 255 Then Call P16_WeichenStrMarkEntfernen()
      '****
    End If

    '******************* Fahrstrasse Index aktuell
    PlanEx_Main.DiPla_Index = DiBe_Sp

  End Sub

#End Region

#Region " Zoomstufe einstellen "

  ''' <summary>
  ''' Maps ZoomStufe to the cell size GrPlanQua and the grid extent GrPlanTab, which is 100 cells of
  ''' that size at every stage. The picture box is one cell larger because grid indices run 0 to
  ''' 100, i.e. 101 cells. Example at stage 1: 100 × 17 = 1700, and the box is 1700 + 17 = 1717
  ''' pixels square. Any stage value above 2 gets the 51-pixel settings through Case Else.
  ''' </summary>
  Private Sub P01_ZoomStufenEinst()
    '********************************************************************
    '** Unterprogramm                                                  **
    '**                                                                **
    '** Name:   P01_ZoomStufenEinst                                    **
    '**                                                                **
    '** Funkt.: Zoomstufe einstellen                                   **
    '**                                                                **
    '** Aufruf: ##_LadenStarten                                        **
    '**         Rampen??_Click Anpassen ZoomStufen-                    **
    '**         anregung                                               **
    '** Versi.: 2.5.85                                                 **
    '** Datum:  20.09.09                                               **
    '********************************************************************

    '*******************
    '*** Deklarationen
    '*******************

    '*** neue Zoomstufe einstellen
    Select Case PlanEx_Main.ZoomStufe
      Case 0
        '***  12 Punkte
        PlanEx_Main.GrPlanTab = 1200
        PlanEx_Main.GrPlanQua = 12
        PictureBox8.Width = 1212
        PictureBox8.Height = 1212
      Case 1
        '*** 17 Punkte
        PlanEx_Main.GrPlanTab = 1700
        PlanEx_Main.GrPlanQua = 17
        PictureBox8.Width = 1717
        PictureBox8.Height = 1717
      Case 2
        '*** 35 Punkte
        PlanEx_Main.GrPlanTab = 3500
        PlanEx_Main.GrPlanQua = 35
        PictureBox8.Width = 3535
        PictureBox8.Height = 3535
      Case Else
        '*** 51 Punkte
        PlanEx_Main.GrPlanTab = 5100
        PlanEx_Main.GrPlanQua = 51
        PictureBox8.Width = 5151
        PictureBox8.Height = 5151
    End Select
  End Sub

#End Region

#Region " Edit Bereich Grundstellung "

  ''' <summary>
  ''' Covers the whole grid with the empty base tile of the current zoom stage. Both loops run from
  ''' 0 to GrPlanTab inclusive in steps of GrPlanQua, so at stage 0 they visit 0, 12, …, 1200, 101
  ''' positions each, which fills the 1212-pixel box sized by P01.
  ''' </summary>
  Private Sub P02_EditBereichGrundst()
    '********************************************************************
    '** Unterprogramm                                                  **
    '**                                                                **
    '** Name:   P02_EditBereichGrundst                                 **
    '**                                                                **
    '** Funkt.: Edit-Bereich-Grundstellung-Bild aufbauen               **
    '**                                                                **
    '** Aufruf: ## beliebig                                            **
    '** Versi.: 2.5.85                                                 **
    '** Datum:  20.09.09                                               **
    '********************************************************************

    '*******************
    '*** Deklarationen
    Dim Grafik As Graphics
    ' Short holds the largest coordinate reached, 5100 at stage 3.
    Dim BildStelleX As Short        ' Bildstellenadresse
    Dim BildStelleY As Short        ' Bildstellenadresse

    '*******************

    '*** neue Zoomstufe einstellen
    '****
    Grafik = Graphics.FromImage(PictureBox8.Image)

    '*** BildStellenadresse Grafik aufbauen
    '****
    For BildStelleX = 0 To PlanEx_Main.GrPlanTab Step PlanEx_Main.GrPlanQua
      For BildStelleY = 0 To PlanEx_Main.GrPlanTab Step PlanEx_Main.GrPlanQua
        Grafik.DrawImage(PlanEx_Main.GlSym_Grund(PlanEx_Main.ZoomStufe), _
                         BildStelleX, BildStelleY)
      Next
    Next
    Grafik.Dispose()

    PictureBox8.Refresh()
  End Sub

#End Region

#Region " Anlagendatei pruefen und Anzeigen "

  ''' <summary>
  ''' Entry point for showing a loaded layout. All 101 × 101 cells of the error table are checked
  ''' first. The first non-zero error number resets the error state, reports code E-F08-P0300 in
  ''' detail, sets KzGeneralStop and returns, so nothing is numbered or drawn. Only an all-zero
  ''' table lets start-target numbering (P06), track and switch numbering and the display (P04) run,
  ''' in that order.
  ''' </summary>
  Private Sub P03_AnlagenDateiPruefen()
    '********************************************************************
    '** Unterprogramm                                                  **
    '**                                                                **
    '** Name:   P03_AnlagenDateiPruefen                                **
    '**                                                                **
    '** Funkt.: Anlagendatei pruefen und anzeigen                      **
    '** Aufruf: P80_Dienstplan                                         **
    '** Versi.: 1.0                                                    **
    '** Datum:  xx.xx.xx             / xx.xx.xx              2.5.85    **
    '********************************************************************

    '*******************
    '*** Deklarationen

    '*** Icons angepasts zur Anzeige
    Dim GleisZeilenIndex As Byte
    Dim GleisSpaltenIndex As Byte

    '*******************

    '*** Gleistabellen Grundstellung
    GleisZeilenIndex = 0
' Rows are stepped by GoTo instead of an outer For: GleisZeilenIndex starts at 0, is raised after
' each full row of columns 0 to 100, and the jump back stops once row 100 has been checked.
Schleife1:
    For GleisSpaltenIndex = 0 To 100
      '****
      If PlanEx_Main.GlAnl_FehlerNr(GleisZeilenIndex, GleisSpaltenIndex) <> 0 Then
        '****
        PlanEx_Main.P98_FehlerBehandlungGrundstellen()
        '***
        PlanEx_Main.Fehl_Art = "E"c
        PlanEx_Main.Fehl_Code = "E-F08-P0300"
        PlanEx_Main.Fehl_Detail = True
        PlanEx_Main.P99_FehlerBehandlung()
        '****
        PlanEx_Main.KzGeneralStop = True
        Exit Sub
      End If
      '****
    Next
    GleisZeilenIndex = GleisZeilenIndex + 1
    If GleisZeilenIndex <= 100 Then GoTo Schleife1

    '*********************
    P06_StartZielGleiseErmitteln()
    '*********************

    '*** Einzel-Gleise in Anlage verknuepfen
    '*** nicht verknuepfte Gleise beseitigt
    If PlanEx_Main.GlAnl_Name <> vbNullString _
    And PlanEx_Main.GlAnl_Name <> "[Neu]" Then
      ' Track and switch numbering runs only for a layout whose name is neither vbNullString nor
      ' "[Neu]"; in those two cases it is skipped, but the display below still runs.
      PlanEx_Main.P61_EinzelGleisNumerierung()
      '****
      PlanEx_Main.P64_WeichenNumerierung()
    End If

    '**********************************************
    Call P04_AnlagenDateiAnzeigen()
    '**********************************************

  End Sub

#End Region

#Region " Anzeige Bereich Grundstellung "

  ''' <summary>
  ''' Repaints every occupied cell (symbol not 255) inside the used area Glx_Low..Glx_High by
  ''' Gly_Low..Gly_High; cells outside keep whatever P02 or P05 drew. Each cell is first composed in
  ''' the scratch image GlSym_Temp of the zoom stage and then copied to PictureBox8. Cells with a
  ''' start-target number are composed by P07, all others from the plain symbol in signal state Hp0.
  ''' The marking flag of each repainted cell is cleared to 0.
  ''' </summary>
  Private Sub P04_AnlagenDateiAnzeigen()
    '********************************************************************
    '** Unterprogramm                                                  **
    '**                                                                **
    '** Name:   P04_AnlagenDateiAnzeigen                               **
    '**                                                                **
    '** Funkt.: Anlagendatei pruefen und anzeigen                      **
    '** Aufruf: P03_AnlagenDateiPruefen                                **
    '** Versi.: 1.0                                                    **
    '** Datum:  xx.xx.xx             / xx.xx.xx              2.5.85    **
    '********************************************************************

    '*******************
    '*** Deklarationen
    '*** AnzeigeBild Pictrutebox
    Dim Grafik As Drawing.Graphics
    Dim BildPosX As Short
    Dim BildPosY As Short

    '*** Icons angepasts zur Anzeige
    Dim SetBildIndexY As Byte
    Dim SetBildIndexX As Byte

    '*** Gleis- und Weichensymbole bereinigen - umzeichnen
    Dim GrundBild As Graphics

    Dim SymName As Byte
    Dim SymbLageAktu As Byte
    Dim SymbLageGewu As Byte

    '*******************
    '*** Anzeige Gleis und Weichensymbole

    '*** Grafik erzeugen
    '****
    Grafik = System.Drawing.Graphics.FromImage(PictureBox8.Image)

    '*** Bereinigen
    '****
    GrundBild = System.Drawing.Graphics.FromImage(PlanEx_Main.GlSym_Temp(PlanEx_Main.ZoomStufe))
    For SetBildIndexX = PlanEx_Main.Glx_Low To PlanEx_Main.Glx_High
      '***
      For SetBildIndexY = PlanEx_Main.Gly_Low To PlanEx_Main.Gly_High
        '****
        If PlanEx_Main.GlAnl_GleisSymbol(SetBildIndexX, SetBildIndexY) <> 255 Then
          '****
          If PlanEx_Main.GlAnl_StartZiel(SetBildIndexX, SetBildIndexY) <> 255 Then
            '**************
            '*** Symbol  S T A R T - Z I E L   K E N N Z E I C H N E N
            '**************
            Call P07_StartZielGleiseKennzeichnen(PlanEx_Main.GlAnl_StartZiel(SetBildIndexX, SetBildIndexY), _
                                                 PlanEx_Main.GlAnl_GleisSymbol(SetBildIndexX, SetBildIndexY), _
                                                 PlanEx_Main.GlAnl_Ausrichtung(SetBildIndexX, SetBildIndexY))
          Else
            '**************
            '*** Symbol neu drehen
            SymName = PlanEx_Main.GlAnl_GleisSymbol(SetBildIndexX, SetBildIndexY)
            ' Symbol 12 with orientation 1 or 3 is replaced by symbol 16 before drawing; every
            ' other symbol number is used as stored.
            If SymName = 12 Then
              '*** A-Signale
              '    Symbol zu 16 ab F2 "vertikal" zeichnen
              If PlanEx_Main.GlAnl_Ausrichtung(SetBildIndexX, SetBildIndexY) = 1 _
              Or PlanEx_Main.GlAnl_Ausrichtung(SetBildIndexX, SetBildIndexY) = 3 Then
                '****
                SymName = 16
              Else
                '****
                SymName = 12
              End If
            Else
              '*** alle anderen Symbole unveraendert lassen
              '****
              SymName = SymName
            End If
            '**************
            '*** Symbol mit entsprechender Richtung
            GrundBild.DrawImage(PlanEx_Main.GlSym_Bild(PlanEx_Main.ZoomStufe, _
                                                       SymName, _
                                                       SigFunktion.Hp0), _
                                0, 0)
            '*** Richtungen unterscheiden
            '****
            If PlanEx_Main.Symbol_Ausrichtung <> PlanEx_Main.GlAnl_Ausrichtung(SetBildIndexX, SetBildIndexY) Then
              '****
              SymbLageAktu = PlanEx_Main.Symbol_Ausrichtung
              SymbLageGewu = PlanEx_Main.GlAnl_Ausrichtung(SetBildIndexX, SetBildIndexY)
              ' The symbol image is taken in the orientation Symbol_Ausrichtung, so rotation is
              ' requested only when the cell's stored orientation differs, passing the current and
              ' the wanted orientation, e.g. 0 and 2.
              Call PlanEx_Main.P03_SymbolDrehen(SymName, SymbLageAktu, SymbLageGewu, PlanEx_Main.ZoomStufe)
            End If
            '****
          End If
          '***
          BildPosX = SetBildIndexX * PlanEx_Main.GrPlanQua
          ' Pixel position is cell index times cell size; column 40 at stage 3 lands at x = 40 ×
          ' 51 = 2040.
          BildPosY = SetBildIndexY * PlanEx_Main.GrPlanQua

          '***
          '*** Bildstellenadresse Grafik aufbauen
          '****
          Grafik.DrawImage(PlanEx_Main.GlSym_Temp(PlanEx_Main.ZoomStufe), BildPosX, BildPosY)
          '***
          PlanEx_Main.GlAnl_Markiert(SetBildIndexX, SetBildIndexY) = 0
          '***
        End If
        '****
      Next    ' Y-Schleife Gleis- Weichensymbole
      '***
    Next    ' X-Schleife Gleis- Weichensymbole
    ' Both Graphics objects are disposed only after the loops, because every cell is composed
    ' through GrundBild and copied through Grafik.
    GrundBild.Dispose()
    Grafik.Dispose()

    '*********************
    PictureBox8.Refresh()
    '*********************

  End Sub

  ''' <summary>
  ''' Clears the display to the empty base tile on all 101 × 101 grid positions, the same pass as
  ''' P02; unlike P04 it draws over every cell, not only occupied ones inside the used area.
  ''' </summary>
  Private Sub P05_AnzeigeBereichGrundst()
    '********************************************************************
    '** Unterprogramm                                                  **
    '**                                                                **
    '** Name:   P05_AnzeigeBereichGrundst                              **
    '**                                                                **
    '** Funkt.: Anzeige Bereich Gleis und Weichensymbole               **
    '**         Grundstellung loeschen                                 **
    '** Aufruf: diverse                                                **
    '** Versi.: 2.5.85                                                 **
    '** Datum:  06.12.09                                               **
    '********************************************************************

    '*******************
    '*** Deklarationen
    Dim Grafik As Graphics
    Dim BildStelleX As Short        ' Bildstellenadresse
    Dim BildStelleY As Short        ' Bildstellenadresse

    '*******************

    '*** neue Zoomstufe einstellen
    '****
    Grafik = Drawing.Graphics.FromImage(PictureBox8.Image)

    '*** GrundSymbol aufbauen
    '****
    For BildStelleX = 0 To PlanEx_Main.GrPlanTab Step PlanEx_Main.GrPlanQua
      '***
      For BildStelleY = 0 To PlanEx_Main.GrPlanTab Step PlanEx_Main.GrPlanQua
        '****
        Grafik.DrawImage(PlanEx_Main.GlSym_Grund(PlanEx_Main.ZoomStufe), _
                         BildStelleX, BildStelleY)
      Next
      '****
    Next
    Grafik.Dispose()
    '*******************

    PictureBox8.Refresh()

  End Sub

#End Region

#Region " Start-Ziel-Gleise ermitteln "

  ''' <summary>
  ''' Builds the start-target table of up to 52 entries (0 to 51). StaZi_Gleis_X and StaZi_Gleis_Y
  ''' hold each entry's cell and StaZi_GleisRicht its direction, and GlAnl_StartZiel holds each
  ''' cell's entry number, with 255 meaning none. For versions starting with PLX000 the main tables
  ''' are reset first. A version starting with MTS, or any other version whose stored entries are
  ''' all unused, is numbered from scratch. Any other version with a used entry keeps its numbering
  ''' and jumps to Abbruch2. Every path then names signals and pairs facing signals row by row.
  ''' </summary>
  Private Sub P06_StartZielGleiseErmitteln()
    '********************************************************************
    '** Unterprogramm                                                  **
    '**                                                                **
    '** Name:   P06_StartZielGleiseErmitteln                           **
    '**                                                                **
    '** Funkt.: Gleisnummern der Gleissymbole ermitteln                **
    '**         Signaleinstellung ueberpruefen                         **
    '**                                                                **
    '** Aufruf: P03_AnlagenDateiPruefen                                **
    '**         ## beliebig                                            **
    '** Versi.: 2.3.85                                                 **
    '** Datum:  07.09.07                                               **
    '********************************************************************

    '*******************
    '*** Deklarationen
    '*** StartZiel-Gleis
    Dim GleIndex As Byte
    Dim GleIndZei As Byte               '** BildStelle Zeile   Y
    Dim GleIndSpa As Byte               '** BildStelle Spalte  X
    Dim GleSymb As Byte                 '** AnlaGleisSymbol
    Dim GleRich As Byte                 '** AnlaGleisAusrich

    '*** Pärchenermittlung
    Dim LinkeStelleGleis_Zei() As Byte
    Dim RechteStelleGleis_Zei() As Byte
    Dim LinkeStelleGleis_Spa As Byte
    Dim RechteStelleGleis_Spa As Byte
    Dim RLSpaSpi As Byte

    '*******************

    '*****************************
    '*** bei neuer Anlagendatei
    '*****************************

    If Mid(PlanEx_Main.Anlage_Version, 1, 6) = "PLX000" Then
      '*** Grundtabelle schreiben
      Call PlanEx_Main.P57_GleisTabellenGrundstellen()
      '*** Dienstplantabellen Grundstellung
      Call PlanEx_Main.P55_DienstPlanLoeschen(True)

      '*****************************
      '*** bei maximaler Anlagendatei
      '*****************************

    ElseIf Mid(PlanEx_Main.Anlage_Version, 1, 3) = "MTS" Then
      '*** Tabellen neu aufbauen

    Else
      '****

      '*******************
      '*** Gleisnummer ermitteln
      '*******************

      '*** Strassenanfang
      For GleIndex = 0 To 51
        '***
        If PlanEx_Main.StaZi_Gleis_X(GleIndex) <> 255 Then
          '***
          GleIndSpa = PlanEx_Main.StaZi_Gleis_X(GleIndex)
          ' For each used entry (X not 255), the stored cell gives the symbol and orientation from
          ' which its direction is recomputed below.
          GleIndZei = PlanEx_Main.StaZi_Gleis_Y(GleIndex)
          '****
          '*** Strassenende
          GleSymb = PlanEx_Main.GlAnl_GleisSymbol(GleIndSpa, GleIndZei)
          GleRich = PlanEx_Main.GlAnl_Ausrichtung(GleIndSpa, GleIndZei)
          '***
          Select Case GleSymb
            ' An end track (symbol 0 or 2) gets "O" when it is the west end of its row and "W"
            ' when it is the east end. A block (3) or signal (12) gets "O" for orientation 0 or 1
            ' and "W" otherwise. Any other symbol keeps its stored direction.
            Case 0, 2
              ' Gleisabschluss  /  -  -  - anschalten
              '*** Gleisabschluss Ost ?
              If PlanEx_Main.GlAnl_EndGleiseWest(GleIndZei) = GleIndSpa Then
                PlanEx_Main.StaZi_GleisRicht(GleIndex) = "O"c
              End If
              '***
              '*** Gleisabschluss West ?
              If PlanEx_Main.GlAnl_EndGleiseOst(GleIndZei) = GleIndSpa Then
                PlanEx_Main.StaZi_GleisRicht(GleIndex) = "W"c
              End If
              '***
            Case 3, 12
              '*** Strasse
              If GleRich = 0 Or GleRich = 1 Then
                PlanEx_Main.StaZi_GleisRicht(GleIndex) = "O"c
              Else
                PlanEx_Main.StaZi_GleisRicht(GleIndex) = "W"c
              End If
          End Select
        End If
        '***
      Next

      '*********************
      '*** Strassenende
      For GleIndZei = 0 To 51
        ' The first used entry found starts the rewrite: all used entries are written back into
        ' GlAnl_StartZiel, the two signal-detail routines run, and the jump to Abbruch2 skips the
        ' reset and renumbering below; on this path those two routines run again after Abbruch2.
        ' If every entry is 255, the loop ends and numbering starts afresh.
        If PlanEx_Main.StaZi_Gleis_X(GleIndZei) <> 255 Then

          '***  von Strassenanfang bis Strassenende
          '     Gleisnummer voranstellen
          For GleIndSpa = 0 To 51
            '***
            If PlanEx_Main.StaZi_Gleis_X(GleIndSpa) <> 255 Then
              '***
              '*** nix Strassenanfang ?
              '****
              GleIndex = PlanEx_Main.StaZi_Gleis_X(GleIndSpa)
              ' Here GleIndex holds the column X and GleIndZei the row Y of entry GleIndSpa, so
              ' that grid cell receives the entry number.
              GleIndZei = PlanEx_Main.StaZi_Gleis_Y(GleIndSpa)
              '****
              PlanEx_Main.GlAnl_StartZiel(GleIndex, GleIndZei) = GleIndSpa
              '****
            End If
            '***
          Next   '** StrassenAnfang Strassenende

          '***
          '*********************
          '*** Signalbezeichnung Haufen ergaenzen
          Call PlanEx_Main.P80_SignalDetailsErmitteln()

          '*********************
          '*** Signaltupel bilden
          '    noch in Vorbereitung - Buttonkennung
          Call PlanEx_Main.P80A_SignalDetailBockSignal()

          '****
          GoTo Abbruch2  '** Signaltupel bilden

        End If
        '***
      Next  '** StrassenEnde X und Y

    End If

    '*******************
    '*** Arrays initiallisieren
    '*******************

    '*** Startziel - Gleisvergabe 0 - 51
    For GleIndex = 0 To 51
      ' Resets all 52 entries. A value of 255 marks unused positions, pair partner and
      ' switch-signal position, and the signal name is cleared so the naming pass after Abbruch2
      ' assigns it again. The loop after Abbruch2 stops at the first X of 255, so entries must be
      ' filled from 0 upward without gaps.
      PlanEx_Main.StaZi_Gleis_X(GleIndex) = 255
      PlanEx_Main.StaZi_Gleis_Y(GleIndex) = 255
      PlanEx_Main.StaZi_Gleis_P(GleIndex) = 255
      PlanEx_Main.StaZi_SchaSi_X(GleIndex) = 255
      PlanEx_Main.StaZi_SchaSi_Y(GleIndex) = 255
      PlanEx_Main.StaZi_Signal(GleIndex) = Nothing
      PlanEx_Main.StaZi_GBS_Ausschluss(GleIndex) = False
    Next

    '*** Gleis- Weichen- Symbole auf N-Null setzen
    For GleIndSpa = 0 To 100
      For GleIndZei = 0 To 100
        ' Every one of the 101 × 101 cells loses its number before renumbering.
        PlanEx_Main.GlAnl_StartZiel(GleIndSpa, GleIndZei) = 255
      Next
    Next

    '*******************
    '*** Startziel - neue Gleisnummer
    '*******************
    GleIndex = 0

    '*** Gleisabschluss links
    '*** Gleisabschluss Ost ?
    For GleIndZei = 0 To 100
      ' Numbering order is fixed. West end tracks come first by row, then east end tracks by row,
      ' then blocks and signals row by row and column by column. Example: west ends in rows 5 and
      ' 9 and an east end in row 5 get 00, 01 and 02. West ends point "O" and east ends point "W".
      If PlanEx_Main.GlAnl_EndGleiseWest(GleIndZei) <> 255 Then
        GleIndSpa = PlanEx_Main.GlAnl_EndGleiseWest(GleIndZei)
        PlanEx_Main.GlAnl_StartZiel(GleIndSpa, GleIndZei) = GleIndex
        PlanEx_Main.StaZi_Gleis_X(GleIndex) = GleIndSpa
        PlanEx_Main.StaZi_Gleis_Y(GleIndex) = GleIndZei
        PlanEx_Main.StaZi_GleisRicht(GleIndex) = "O"c
        GleIndex = CByte(GleIndex + 1)
        ' After number 51 the counter reaches 52 and the jump to Abbruch2 ends numbering, so
        ' candidates beyond the 52nd get no number.
        If GleIndex > 51 Then
          '****
          GoTo Abbruch2  '** Abbruch Gleisabschluss nach Westen
          '****
        End If
      End If
    Next

    '*** Gleisabschluss rechts
    '*** Gleisabschluss mitte/rechts ?
    For GleIndZei = 0 To 100
      If PlanEx_Main.GlAnl_EndGleiseOst(GleIndZei) <> 255 Then
        GleIndSpa = PlanEx_Main.GlAnl_EndGleiseOst(GleIndZei)
        PlanEx_Main.GlAnl_StartZiel(GleIndSpa, GleIndZei) = GleIndex
        PlanEx_Main.StaZi_Gleis_X(GleIndex) = GleIndSpa
        PlanEx_Main.StaZi_Gleis_Y(GleIndex) = GleIndZei
        PlanEx_Main.StaZi_GleisRicht(GleIndex) = "W"c
        GleIndex = CByte(GleIndex + 1)
        If GleIndex > 51 Then
          '****
          GoTo Abbruch2  '** Abbruch Gleisabschluss nach Osten
          '****
        End If
      End If
    Next

    '*******************
    '*** Startziel - neue Gleisnummer
    '*******************

    '*** Zielsignale Gleis- und Schaltsignale   Zeile 0 bis 100
    For GleIndZei = 0 To 100
      '***
      For GleIndSpa = 0 To 100
        '****
        If (PlanEx_Main.GlAnl_GleisSymbol(GleIndSpa, GleIndZei) = 3 _
        Or PlanEx_Main.GlAnl_GleisSymbol(GleIndSpa, GleIndZei) = 12) _
        And PlanEx_Main.GlAnl_StartZiel(GleIndSpa, GleIndZei) = 255 Then
          '****
          PlanEx_Main.GlAnl_StartZiel(GleIndSpa, GleIndZei) = GleIndex
          ' Only blocks (3) and signals (12) that have no number yet are taken, so a cell already
          ' numbered as an end track keeps its first number. Rows are the outer loop and columns
          ' the inner one, giving row-major order.
          PlanEx_Main.StaZi_Gleis_X(GleIndex) = GleIndSpa
          PlanEx_Main.StaZi_Gleis_Y(GleIndex) = GleIndZei
          '****
          If PlanEx_Main.GlAnl_Ausrichtung(GleIndSpa, GleIndZei) = 0 _
          Or PlanEx_Main.GlAnl_Ausrichtung(GleIndSpa, GleIndZei) = 1 Then
            PlanEx_Main.StaZi_GleisRicht(GleIndex) = "O"c
          Else
            PlanEx_Main.StaZi_GleisRicht(GleIndex) = "W"c
          End If
          GleIndex = CByte(GleIndex + 1)
          If GleIndex > 51 Then
            '****
            GoTo Abbruch2  '** Abbruch Zielsignalgleis
            '****
          End If
        End If
        '****
      Next    ' X Zielsignalgleis
      '***
    Next    ' Y Zielsignalgleis

' All paths meet here. Each used entry without a signal name gets a default taken from its cell's
' symbol: SigName_A for signal 12, SigName_KoA for block 3, and SigName_E for any other symbol,
' which covers the end tracks. The loop stops at the first unused entry.
Abbruch2:
    '*** Signaltupel bilden
    GleIndex = 0
    For GleIndex = 0 To 51
      If PlanEx_Main.StaZi_Gleis_X(GleIndex) = 255 Then
        Exit For
      End If
      '****
      If PlanEx_Main.StaZi_Signal(GleIndex) = vbNullString Then
        GleSymb = PlanEx_Main.GlAnl_GleisSymbol(PlanEx_Main.StaZi_Gleis_X(GleIndex), _
                                                PlanEx_Main.StaZi_Gleis_Y(GleIndex))
        If GleSymb = 12 Then
          PlanEx_Main.StaZi_Signal(GleIndex) = PlanEx_Main.SigName_A
        ElseIf GleSymb = 3 Then
          PlanEx_Main.StaZi_Signal(GleIndex) = PlanEx_Main.SigName_KoA
        Else
          PlanEx_Main.StaZi_Signal(GleIndex) = PlanEx_Main.SigName_E
        End If
      End If
      '****
    Next

    '*********************
    '*** Signalbezeichnung Haufen ergaenzen
    Call PlanEx_Main.P80_SignalDetailsErmitteln()

    '*********************
    '*** Signaltupel bilden
    '    noch in Vorbereitung - Buttonkennung
    Call PlanEx_Main.P80A_SignalDetailBockSignal()

    '*******************
    '*** Sonderbehandlung: oppositionelle Gleise aufloesen

    '*********************
    '*** Aufruf reduziert auf Weichen- und Signalsymbole ohne Endgleise

    ReDim LinkeStelleGleis_Zei(2)
    ReDim RechteStelleGleis_Zei(2)

    '*** Parameter initialisieren
    LinkeStelleGleis_Spa = 0
    RechteStelleGleis_Spa = 0

    ' Each row of the used area is scanned left to right. Numbered signals with orientation 2 or 3
    ' go into the left list and other numbered signals into the right list, three slots each. Both
    ' lists are handed to P06A_Paerchen when a count passes 2, when a symbol 3 to 11 is met, and
    ' at row end, so only signals within one stretch are paired.
    GleIndZei = PlanEx_Main.Gly_Low
Schleife2:
    '***
    For GleIndSpa = PlanEx_Main.Glx_Low To PlanEx_Main.Glx_High

      '*** satt aufgefuellt +++ alles abholen
      If LinkeStelleGleis_Spa > 2 _
      Or RechteStelleGleis_Spa > 2 Then
        ' This check comes before the current cell is stored, so a fourth signal in one list first
        ' flushes the three already held, and the counts never index past slot 2.
        Call P06A_Paerchen(LinkeStelleGleis_Zei, RechteStelleGleis_Zei, LinkeStelleGleis_Spa, RechteStelleGleis_Spa)
      End If

      '*** alles was nicht Gleis und Kreutzung
      If PlanEx_Main.GlAnl_GleisSymbol(GleIndSpa, GleIndZei) > 2 _
      And PlanEx_Main.GlAnl_GleisSymbol(GleIndSpa, GleIndZei) < 12 Then
        Call P06A_Paerchen(LinkeStelleGleis_Zei, RechteStelleGleis_Zei, LinkeStelleGleis_Spa, RechteStelleGleis_Spa)
      End If

      '*** bei Symbol Signal
      If PlanEx_Main.GlAnl_GleisSymbol(GleIndSpa, GleIndZei) = 12 Then

        '****
        '*** links oder rechts ? 
        If PlanEx_Main.GlAnl_Ausrichtung(GleIndSpa, GleIndZei) = 2 _
        Or PlanEx_Main.GlAnl_Ausrichtung(GleIndSpa, GleIndZei) = 3 Then
          '*** links
          If PlanEx_Main.GlAnl_StartZiel(GleIndSpa, GleIndZei) <> 255 Then
            ' The counts are ByRef arguments that P06A_Paerchen resets to 0 after each flush, so
            ' filling restarts at slot 0.
            LinkeStelleGleis_Zei(LinkeStelleGleis_Spa) = PlanEx_Main.GlAnl_StartZiel(GleIndSpa, GleIndZei)
            LinkeStelleGleis_Spa = CByte(LinkeStelleGleis_Spa + 1)
          End If

        Else
          '*** rechts
          If PlanEx_Main.GlAnl_StartZiel(GleIndSpa, GleIndZei) <> 255 Then
            RechteStelleGleis_Zei(RechteStelleGleis_Spa) = PlanEx_Main.GlAnl_StartZiel(GleIndSpa, GleIndZei)
            RechteStelleGleis_Spa = CByte(RechteStelleGleis_Spa + 1)
          End If
        End If
      End If

      '****
    Next

' Reached after each row. A non-empty list is flushed here so that no pair spans two rows; the row
' counter then advances, and the jump repeats until row Gly_High is done.
Abbruch8:
    '*** satt aufgefuellt, nachholen
    If LinkeStelleGleis_Spa <> 0 _
    Or RechteStelleGleis_Spa <> 0 Then
      Call P06A_Paerchen(LinkeStelleGleis_Zei, RechteStelleGleis_Zei, LinkeStelleGleis_Spa, RechteStelleGleis_Spa)
    End If
    '***
    GleIndZei = CByte(GleIndZei + 1)
    If GleIndZei < PlanEx_Main.Gly_High + 1 Then GoTo Schleife2

    '****
  End Sub

  ''' <summary>
  ''' Pairs left and right signal numbers from the inside out and writes each pair both ways into
  ''' StaZi_Gleis_P. The highest filled left slot meets pr(0), the next meets pr(1), and so on;
  ''' pairing stops at the first empty right slot, with 0 counting as empty. Example: pl = 4, 7, 0
  ''' and pr = 9, 0, 0 give 7 ↔ 9 and leave 4 unpaired. All six slots and both counts are then
  ''' cleared for the next group.
  ''' </summary>
  Private Sub P06A_Paerchen(ByRef pl() As Byte, ByRef pr() As Byte, ByRef xpl As Byte, ByRef xpr As Byte)
    '********************************************************************
    '** Unterprogramm                                                  **
    '**                                                                **
    '** Name:   P06A_Paerchen                                          **
    '**                                                                **
    '** Funkt.: gegenueberliegende Signalgleise paarweise zuordnen     **
    '**                                                                **
    '** Aufruf: P06_StartZielGleiseErmitteln                           **
    '** Versi.: 2.3.85                                                 **
    '** Datum:  07.09.07                                               **
    '********************************************************************

    '*******************
    '*** Deklarationen

    '*******************
    '*** Weichen ermitteln und zunaechst rudimenatere ausschalten ( bei "0" )
    '    die Zweigsignale und gehoerigen Gleise auf Eindeutigkeit pruefen

    If pl(2) <> 0 Then
      If pr(0) <> 0 Then
        PlanEx_Main.StaZi_Gleis_P(pl(2)) = pr(0)
        PlanEx_Main.StaZi_Gleis_P(pr(0)) = pl(2)
      Else
        GoTo Ende
      End If
      '****
      If pr(1) <> 0 Then
        PlanEx_Main.StaZi_Gleis_P(pl(1)) = pr(1)
        PlanEx_Main.StaZi_Gleis_P(pr(1)) = pl(1)
      Else
        GoTo Ende
      End If
      '****
      If pr(2) <> 0 Then
        PlanEx_Main.StaZi_Gleis_P(pl(0)) = pr(2)
        PlanEx_Main.StaZi_Gleis_P(pr(2)) = pl(0)
      Else
        GoTo Ende
      End If

      '****
    Else
      '****
      If pl(1) <> 0 Then
        '***
        If pr(0) <> 0 Then
          ' Two left signals: pl(1) pairs with pr(0) and pl(0) with pr(1).
          PlanEx_Main.StaZi_Gleis_P(pl(1)) = pr(0)
          PlanEx_Main.StaZi_Gleis_P(pr(0)) = pl(1)
        Else
          GoTo Ende
        End If
        '****
        If pr(1) <> 0 Then
          PlanEx_Main.StaZi_Gleis_P(pl(0)) = pr(1)
          PlanEx_Main.StaZi_Gleis_P(pr(1)) = pl(0)
        Else
          GoTo Ende
        End If

        '****
      Else
        '***
        If pl(0) <> 0 Then
          ' One left signal pairs with the first right one. With no left signals, nothing is
          ' paired and the lists are only cleared.
          If pr(0) <> 0 Then
            PlanEx_Main.StaZi_Gleis_P(pl(0)) = pr(0)
            PlanEx_Main.StaZi_Gleis_P(pr(0)) = pl(0)
          Else
            GoTo Ende
          End If

        Else
          ' rein theoretische Notlage
        End If
      End If
    End If

' Clearing is needed because the caller keeps filling the same arrays from the counts; numbers
' left over from an earlier group would otherwise be paired again.
Ende:
    '*** Paerchen bereinigen
    pl(0) = 0
    pl(1) = 0
    pl(2) = 0
    pr(0) = 0
    pr(1) = 0
    pr(2) = 0
    '*** Parameter initialisieren
    xpl = 0
    xpr = 0

  End Sub

  ''' <summary>
  ''' Composes a numbered cell in the scratch image GlSym_Temp of the zoom stage. The number
  ''' background BuGrund for this entry number is drawn first. For blocks (3) and signals (12), a
  ''' direction overlay chosen by zoom stage and orientation is then merged in; every other symbol
  ''' shows only the number background. P04 copies GlSym_Temp to the display right after this
  ''' returns.
  ''' </summary>
  Private Sub P07_StartZielGleiseKennzeichnen(ByRef StartZielGleisNr As Byte, _
                                              ByVal GleisSymbol As Byte, _
                                              ByVal GleisAusrichtung As Byte)
    '********************************************************************
    '** Unterprogramm                                                  **
    '**                                                                **
    '** Name:   P07_StartZielGleiseKennzeichnen                        **
    '**                                                                **
    '** Funkt.: Gleise mit der Nummer der StartZiel-Gleise belegen     **
    '**                                                                **
    '** Aufruf: ## beliebig                                            **
    '** Versi.: 2.5.85                                                 **
    '** Datum:  06.12.09                                               **
    '********************************************************************

    '*******************
    '*** Deklarationen
    Dim BuchsText As String     ' Strassen-Gleis-Zielnummer als Text
    Dim SchriftHoede As Byte        ' erste Figur bei Zweisteller

    Dim SymbolOrt As Drawing.Graphics
    Dim SymbLageAktu As Byte
    Dim SymbLageGewu As Byte
    Dim SymbName As Byte
    '*** Zeichen Ausrichtung aktuell-neu
    Dim TextRichtAktu As System.Drawing.Bitmap
    Dim TextExist As Drawing.Bitmap
    '*** Zeichen Ausrichtung neu
    Dim TextRichtNeu As System.Drawing.Bitmap
    '*** Indices    Schriftbild
    Dim BildIndexeZei As Byte
    Dim BildIndexSpa As Byte
    '*** Zielchenpruefung
    Dim ExistenzColor As Color
    Dim ZielbildColor As Color

    '*******************
    '*** Gleissymbole - neue Untergrund erzeugen
    ' *** parallele Aktivitaet in PlanEx_MainSubProg.P04_GleissymboleChronologisch zu pflegen
    ' *** oppositionelle Aktivitaet in Form8_StrasseEinstellen.P08_GleisZielnummerLoeschen zu pflegen

    '*** neue Symbolfarbe aufbauen 12-16-35-51
    '*******************
    '*** Textgroesse bestimmen
    BuchsText = StartZielGleisNr.ToString("00")

    '*** Gleisnummer als Untergrund zeichnen
    SymbolOrt = System.Drawing.Graphics.FromImage(PlanEx_Main.GlSym_Temp(PlanEx_Main.ZoomStufe))
    SymbolOrt.DrawImage(PlanEx_Main.BuGrund(PlanEx_Main.ZoomStufe, StartZielGleisNr), 0, 0)
    SymbolOrt.Dispose()

    '*** nur Signal- und Bocksymbole
    If GleisSymbol <> 3 And GleisSymbol <> 12 Then
      Exit Sub
    ElseIf GleisSymbol = 3 Then

      '*** Bock Richtung West - Ost
      If GleisAusrichtung = 0 Or GleisAusrichtung = 1 Then
        ' Orientation 0 or 1 selects the west-east overlay and any other orientation the east-west
        ' one, the same split P06 uses for directions "O" and "W". SchriftHoede is the cell size
        ' less one (11, 16, 34, 50), the last pixel index in a cell.
        Select Case PlanEx_Main.ZoomStufe
          '****
          Case 0
            TextRichtAktu = PlanEx_Main.BockRicht12_WestOst
            SchriftHoede = 11
          Case 1
            TextRichtAktu = PlanEx_Main.BockRicht17_WestOst
            SchriftHoede = 16
          Case 2
            TextRichtAktu = PlanEx_Main.BockRicht35_WestOst
            SchriftHoede = 34
          Case 3
            TextRichtAktu = PlanEx_Main.BockRicht51_WestOst
            SchriftHoede = 50
          '****
        End Select
        '*** Agls Sonderbehandlung deaktiviert
      Else
        Select Case PlanEx_Main.ZoomStufe
          '****
          Case 0
            TextRichtAktu = PlanEx_Main.BockRicht12_OstWest
            SchriftHoede = 11
          Case 1
            TextRichtAktu = PlanEx_Main.BockRicht17_OstWest
            SchriftHoede = 16
          Case 2
            TextRichtAktu = PlanEx_Main.BockRicht35_OstWest
            SchriftHoede = 34
          Case 3
            TextRichtAktu = PlanEx_Main.BockRicht51_OstWest
            SchriftHoede = 50
            '****
        End Select
      End If

    Else

      '*** Signal Richtung West - Ost
      If GleisAusrichtung = 0 Or GleisAusrichtung = 1 Then
        Select Case PlanEx_Main.ZoomStufe
          '****
          Case 0
            TextRichtAktu = PlanEx_Main.SigRicht12_WestOst
            SchriftHoede = 11
          Case 1
            TextRichtAktu = PlanEx_Main.SigRicht17_WestOst
            SchriftHoede = 16
          Case 2
            TextRichtAktu = PlanEx_Main.SigRicht35_WestOst
            SchriftHoede = 34
          Case 3
            TextRichtAktu = PlanEx_Main.SigRicht51_WestOst
            SchriftHoede = 50
          '****
        End Select
        '*** Agls Sonderbehandlung deaktiviert
      Else
        Select Case PlanEx_Main.ZoomStufe
          '****
          Case 0
            TextRichtAktu = PlanEx_Main.SigRicht12_OstWest
            SchriftHoede = 11
          Case 1
            TextRichtAktu = PlanEx_Main.SigRicht17_OstWest
            SchriftHoede = 16
          Case 2
            TextRichtAktu = PlanEx_Main.SigRicht35_OstWest
            SchriftHoede = 34
          Case 3
            TextRichtAktu = PlanEx_Main.SigRicht51_OstWest
            SchriftHoede = 50
            '****
        End Select
      End If

    End If

    '********************
    '*** Grafik erzeugen
    TextExist = PlanEx_Main.GlSym_Temp(PlanEx_Main.ZoomStufe)
    '*** Grafik Richtungspunkte verarbeiten > ZielNuemmer editieren
    For BildIndexSpa = 0 To CByte(SchriftHoede)
      '***
      For BildIndexeZei = 0 To CByte(SchriftHoede)
        '****
        ZielbildColor = TextRichtAktu.GetPixel(BildIndexSpa, BildIndexeZei)
        ExistenzColor = TextExist.GetPixel(BildIndexSpa, BildIndexeZei)
        ' Colours are compared through ToArgb because = on Color also compares how a colour was
        ' created, so a pixel read by GetPixel would not equal the named Color.Yellow. A pixel
        ' turns lime only where the overlay is not white and the tile is yellow, so the mark
        ' appears only on yellow parts. Both loops run from 0 to SchriftHoede inclusive, e.g. 0 to
        ' 16 at stage 1, covering 17 × 17 pixels.
        If ZielbildColor.ToArgb <> Color.White.ToArgb _
        And ExistenzColor.ToArgb = Color.Yellow.ToArgb Then
          TextExist.SetPixel(BildIndexSpa, BildIndexeZei, Color.Lime)
        End If
        '****
      Next
      '****
    Next
    ' The edited bitmap is stored back in the scratch slot of the zoom stage, from which P04 draws
    ' the cell onto the display.
    PlanEx_Main.GlSym_Temp(PlanEx_Main.ZoomStufe) = TextExist
    '*******************
  End Sub

#End Region

End Class
