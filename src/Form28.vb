' Shows one program message, picked by the shared Fehl_Code, with a symbol and up to three option
' buttons. Load fills the coded text table FTab, sets up the buttons from the shared Fehl_KzOpt
' and Fehl_TextOpt values, and picks the bitmap from Fehl_Art. It then calls P01, which finds the
' entry (P02), fills its & placeholders from Fehl_Inserts (P03) and shows the result. Details
' (P04) replaces the text with lines for the same code read from HinwDetails_20.txt, and Zurück
' rebuilds the short message through P01. The user's choice goes back through Fehl_RetOpt1 to
' Fehl_RetOpt3, which Load clears and which the option buttons and the closing handler set.
' KzProgrammEnde keeps a close made through Schließen from being reported as option 2.
Imports PLX271.PlanEx_Main

Public Class Form28

#Region "Modul-weite Deklarationen"

    Private P As New PlanEx_Main

    ''' <summary>
    ''' Message table with slots 0 to 255. Each filled entry is an 11-character code, a colon at
    ''' position 12, and the text from position 13. P02 compares the first 11 characters and P03
    ''' reads from position 13, so every entry must keep exactly this layout. Slot 0 is also the
    ''' fallback when no code matches.
    ''' </summary>
    Private FTab(255) As String
    ''' <summary>
    ''' Message text built by P03 from the matched entry, with its placeholders filled. It is reset
    ''' to Nothing on every P01 call, so returning with Zurück starts a fresh string and does not
    ''' append to the previous one.
    ''' </summary>
    Private FText As String
    ''' <summary>
    ''' Index of the FTab entry chosen by P02. It is 0 both for a real match on E-F28-P0200 and for
    ''' a code that is not in the table, so both cases show "Unbekannter Fehler."
    ''' </summary>
    Private Find As Byte
    ''' <summary>
    ''' Holds the current right-trimmed insert while P03 splices it into FText.
    ''' </summary>
    Private Einf As String
    ''' <summary>
    ''' Set by P99 once the form is ending. FormClosing checks it, so a close started by Schließen
    ''' skips the branch that would set option 2.
    ''' </summary>
    Private KzProgrammEnde As Boolean = False

#End Region


#Region "vor dem Laden"

    ''' <summary>
    ''' Form.OnLoad raises the Load event, so the MyBase.OnLoad call must stay for Form28_Load to
    ''' run at all.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        '
        ' Nicht überschreiben!
        '
    End Sub

#End Region


#Region "Form-Load"

    ''' <summary>
    ''' Runs once per showing. The order matters: FTab must be filled before P01 searches it, and
    ''' the return flags are cleared before the user can act. Every Fehl_ value is read here, so the
    ''' caller must set them before the form loads.
    ''' </summary>
    Private Sub Form28_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '
        ' === Initialisierung ===
        '
        FTab(000) = "E-F28-P0200:" & "Unbekannter Fehler."
        ' Each & marks where P03 puts the next Fehl_Inserts element, from left to right. This
        ' entry takes Fehl_Inserts(0) as the layout name.
        FTab(001) = "H-C01-P5100:" & "Gleis-Anlage & wurde gespeichert. "
        FTab(002) = "H-C01-P5101:" & "Gleis-Anlage & wurde gespeichert - der Dienstplan zu dieser Anlage wird gelöscht!"
        FTab(003) = "A-C01-P5000:" & "Ungültiger Pfad! Die letzte Stufe muss -Anlagen_20- heißen!"
        FTab(004) = "E-C01-P2000:" & "Maximale Länge der Gleis-Anlage erreicht! Weitere Gleis-Objekte können nicht eingefügt werden!"
        FTab(005) = "W-C01-P2001:" & "Die erreichte Länge der Gleis-Anlage nähert sich der festgelegten Höchstlänge!"
        FTab(006) = "E-C01-P2002:" & "Maximale Breite der Gleis-Anlage erreicht! Weitere Gleis-Objekte können nicht eingefügt werden!"
        FTab(007) = "W-C01-P2003:" & "Die erreichte Breite der Gleis-Anlage nähert sich der festgelegten Höchstbreite!"
        ' Entries with several & take consecutive inserts. With Fehl_Inserts(0) = "4" and
        ' Fehl_Inserts(1) = "7", P03 produces "Unverträgliche Symbol-Auswahl! X=  [4]  Y=  [7] ".
        ' The double spaces come from the entry's own spaces plus the ones P03 adds.
        FTab(008) = "E-C01-P2100:" & "Unverträgliche Symbol-Auswahl! X= & Y= &"
        FTab(009) = "E-C01-P2101:" & "Unverträgliche Symbol-Auswahl! X= & Y= & "
        FTab(010) = "E-C01-P2102:" & "Unverträgliche Symbol-Auswahl! X= & Y= &"
        FTab(011) = "E-C01-P2103:" & "Auf dieser Y-Achse befindet sich mind. ein Objekt, das keine Abschnitts-Trenn-Symbol ist."
        FTab(012) = "F-C01-P2600:" & "Die Gleis-Anlage & wurde verändert! Soll diese zuvor gesichert werden?"
        FTab(013) = "E-C01-P3002:" & "Block-Ziel ist bereits markiert!"
        FTab(014) = "A-C01-P5300:" & "Die Anlage ist keine Gleis-Anlage oder sie enthält ungültige Datensätze! Ungültiger Parameter: & !"
        FTab(015) = "W-C01-P5301:" & "Diese Anlage hat bereits einen Dienstplan! Beachten Sie bitte die Hinweise unter 'Details'!"
        FTab(016) = "W-C01-P6211:" & "Mehr als 52 Weichenstraßen! {auch C01-P6219H}"
        FTab(017) = "H-C01-P6600:" & "Gleis-Anlage wurde inklusive Dienstplan gespeichert"
        FTab(018) = "E-C01-P71f1:" & "Widerspruch in der Dienstplanzeile &. Die Zug-Auswahl & ist widersprüchlich zu &.(FiQ=&, FiZ=&)"
        FTab(019) = "E-C01-P71f2:" & "Widerspruch in der Dienstplanzeile &. Die Zug-Auswahl & = & ist widersprüchlich zu Dienstplanzeile & mit der Zugauswahl & = &."
        FTab(020) = "A-C01-P9000:" & "PlanEx erfordert als Basis-System EEP 5, EEP6, oder EEP7!"
        FTab(021) = "E-C01-P9200:" & "Reader für die PlanEx-Dokumentation fehlt!"
        FTab(022) = "E-C01-P9500:" & "Mit diesen Vorgaben kann kein Gleis-Symbol konstruiert werden!"
        FTab(023) = "F-F01-P0100:" & "Die Gleis-Anlage & wurde verändert! Soll diese zuvor gesichert werden?"
        FTab(024) = "F-F01-P9900:" & "Die Gleis-Anlage & wurde verändert! Soll diese zuvor gesichert werden?"
        FTab(025) = "F-F01-B1400:" & "Wichtiger Hinweis mit wichtiger Frage: & "
        FTab(026) = "F-F01-B1500:" & "Wichtiger Hinweis mit wichtiger Frage: & "
        FTab(027) = "H-F01-P0300:" & "Wichtiger Hinweis bei Veränderung der Voreinstellungen!"
        FTab(028) = "F-F08-B0100:" & "Die Gleis-Anlage & wurde verändert! Um den Dienstplan zu erhalten, muss die Anlage zuvor gespeichert werden. Soll dies zuvor geschehen?"
        FTab(029) = "E-F08-B0200:" & "Keine Gleisanlage mit vorhandenem Dienstplan vorhanden!"
        FTab(030) = "E-F08-B0201:" & "Dienstplan-Zeile & und Dienstplanzeiel & stehen zueinander in einem Start-Ziel-Konflikt!"
        FTab(031) = "E-F08-B0300:" & "Keine Gleisanlage mit vorhandenem Dienstplan vorhanden!"
        FTab(032) = "E-F08-B0500:" & "Es können maximal 100 Dienst-Anweisungen erteilt werden!"
        FTab(033) = "H-F08-PB801:" & "Vor einer Start-Ziel-Zuordnung muss die begonnene Start-Ziel-Adress-Verlegung abgeschlossen sein!"
        FTab(034) = "H-F08-PB802:" & "Bedienungshinweis bitte unter Details (Schaltfläche hier im Fester, links) abrufen!"
        FTab(035) = "E-F08-PB803:" & "Das ausgewählte Symbol ist keine Start-Ziel-Adresse!"
        FTab(037) = "E-F08-PB804:" & "Die ausgewählte Start-Adresse ist bereits als Ziel-Adresse definiert!"
        FTab(038) = "E-F08-PB805:" & "Das Folge-Ziel ist bereits ausgewählt!"
        FTab(039) = "E-F08-PB806:" & "Für jede Start-Adresse können maximal 8 alternative Ziel-Adressen gewählt werden! Kapazitätsgrenze ist überschritten!"
        FTab(040) = "E-F08-PB807:" & "Start- und Ziel-Adressen können nicht identisch sein!"
        FTab(041) = "E-F08-PB808:" & "Ziel-Adresse ist bereits ein alternatives Ziel!"
        FTab(042) = "E-F08-PB809:" & "Die ausgewählte Ziel-Adresse ist bereits als Start-Adresse definiert!"
        FTab(043) = "E-F08-PB810:" & "Signal-Symbol in Gegenrichtung!"
        FTab(044) = "E-F08-PB811:" & "Ziel-Adresse in Gegenrichtung der Start-Adresse!"
        FTab(045) = "E-F08-PB812:" & "Das Verlegen von Start-/Ziel-Adressen ist nur möglich, so lange noch kein Dienstplan angelegt ist!"
        FTab(046) = "E-F08-PB813:" & "Vor dem Verlegen von Start- oder Ziel-Adressen muss die begonnene Start- Ziel- Zuordnung abgeschlossen sein!"
        FTab(047) = "E-F08-PB814:" & "Das ausgewählte Symbol ist keine Start-Ziel-Adresse!"
        FTab(048) = "E-F08-PB815:" & "Symbol kann nicht verlegt werden!"
        FTab(049) = "E-F08-PB816:" & "Das ausgewählte Symbol ist bereits eine Start-Ziel-Adresse!"
        FTab(050) = "E-F08-PB817:" & "Symbol kann keine Start-Ziel-Adresse erhalten!"
        FTab(051) = "E-F08-P0300:" & "Gleis-Anlage mit Fehlern!"
        FTab(052) = "A-F08-P1106:" & "Kapazitätsgrenze an Einzelschritten ist überschritten!"
        FTab(053) = "E-F08-P11F0:" & "Bei der gegebenen Symbol-Geometrie kann die Ziel-Adresse nicht erreicht werden!"
        FTab(054) = "A-F08-P11F2:" & "Ungleiche Zielrichtungen!"
        FTab(055) = "A-F08-P11F3:" & "Eine Weichen-Straße von der Start- zur Ziel-Adresse ist nicht schaltbar!"
        FTab(056) = "A-F08-P11F4:" & "Eine Weichen-Straße von der Start- zur Ziel-Adresse ist nicht schaltbar!"
        FTab(057) = "E-F08-P1700:" & "Kein Zweit-Weg mit unterschiedlichem Strecken-Verlauf möglich!"
        FTab(058) = "A-F08-P2200:" & "Ungültiger Pfad! Die letzte Stufe muss -Anlagen_20- heißen!"
        FTab(059) = "H-F08-P2400:" & "Es ist keine Gleis-Anlage verfügbar, die gespeichert werden könnte!"
        FTab(060) = "A-F08-P2401:" & "Dienstplan-Zeile & und Dienstplanzeile & stehen zueinander in einem Start-Ziel-Konflikt!"
        FTab(061) = "H-F08-P2500:" & "Es ist keine Gleis-Anlage verfügbar, die gespeichert werden könnte!"
        FTab(062) = "A-F08-P2501:" & "Dienstplan-Zeile & und Dienstplanzeile & stehen zueinander in einem Start-Ziel-Konflikt!"
        FTab(063) = "E-F08-P3500:" & "Das ausgewählte Gleis-Symol enthält keine Weiche und kann deshalb nicht zur Beeinflussung der Fahrstraßen-Wahl verwendet werden!"
        FTab(064) = "E-F08-P3501:" & "Fahrstraßen-Symol liegt außerhalb der markierten Fahrstraße!"
        FTab(065) = "E-F08-P3502:" & "Fahrstraßen-Symol mit Passiv-Weiche!"
        FTab(066) = "H-F08-P4000:" & "Es ist kein bearbeibarer Gleis-Plan geladen!"
        FTab(067) = "F-F08-P4001:" & "Sind Sie sicher, dass Sie den vorhandenen Dienstplan löschen wollen?"
        FTab(068) = "H-F08-P4002:" & "Es liegt kein Dienstplan zum löschen vor!"
        FTab(069) = "W-F08-P4100:" & "Verarbeitung-Warnung! Bitte Details aufrufen (Taste links, hier im Fenster)und dann erst entscheiden, ob Sie fortfahren wollen, oder nicht!"
        FTab(070) = "F-F08-P9900:" & "Die Gleis-Anlage & wurde verändert! Soll diese zuvor gesichert werden?"

        FTab(071) = "E-F09-B0300:" & "Eine laufende Nummer ist nur in Verbindung mit PlanEx Standard-Merkmalen und einer eindeutigen Zug-Identifikation möglich!"
        FTab(072) = "E-F09-B0301:" & "Es muss mindestens eine Zug-Kategorie ausgewählt sein!"
        FTab(073) = "E-F09-B0302:" & "Es muss mindestens eine Ziel-Richtung ausgewählt sein!"
        FTab(074) = "E-F09-B0303:" & "Es muss mindestens ein Lok-Typ ausgewählt sein!"
        FTab(075) = "E-F09-B0304:" & "Die Richtungs-Unabhängigkeit muss mit Ja, Nein oder Beidem beantwortet sein!"
        FTab(076) = "E-F09-B0305:" & "Die Kurz-Zug-Eigenschaft muss mit Ja, Nein oder Beidem beantwortet sein!"
        FTab(077) = "E-F09-TB101:" & "Die Verzögerungszeit für die Anmeldung eines Zuges ist auf 3600 Sekunden (1 Stunde) begrenzt!"
        FTab(078) = "E-F09-TB102:" & "Bitte geben Sie eine Zahl zwischen 0 und 3600 ein!"
        FTab(079) = "E-F09-B0306:" & "Die Auswahl einer Signal-Stellung ist unzulässig! Signal: &"
        FTab(080) = "E-F09-TB501:" & "Die Angabe zur Strecken-Geschwindigkeit ist formal falsch oder > 400 km/h !"
        FTab(081) = "E-F09-TB502:" & "Bitte geben Sie eine Zahl zwischen 10 und 400 ein!"
        ' E-F21-BU105 bis 106 sind in Release 2.70 hinzu gekommen!
        FTab(082) = "E-F21-BU101:" & "Die Eingabe für die maximal mögliche Verzögerungszeit enthält ungültige Zeichen. Erlaubt sind nur Ziffern von 0-9!"
        FTab(083) = "E-F21-BU102:" & "Die maximal mögliche Verzögerungszeit beträgt 3600 Sekunden (1 Stunde)!"
        FTab(084) = "E-F21-BU103:" & "Die Auswahl einer Signal-Stellung ist unzulässig! Signal: &"

        FTab(085) = "H-F30-P0301:" & "Signal-Einstellung für 'Fahrt' wurde von PlanEx grundgestellt! Betroffen sind die folgenden Dienstplan-Zeilen: &"
        FTab(086) = "A-F03-FL099:" & "Unvollständige GBS-Installation!"
        FTab(087) = "E-F31-TB001:" & "Bitte geben Sie die gewünschte Höhe in Metern ein! "
        FTab(088) = "E-F31-TB002:" & "Die Höhe des GBS muss zwischen -25 und 100 Metern festgelegt sein! "
        FTab(089) = "E-F31-TB003:" & "Bitte geben Sie einen numerischen Wert für die Höhe des GBS ein!"
        FTab(090) = "A-F10-P7801:" & "Interner Fehler: In der Tabelle 'WeichenTab' fehlt der Eintrag & !"
        FTab(091) = "F-F10-BU011:" & "Mit der Rückkehr in den Gleis-Plan-Editor geht zwangläufig ein möglicherweise vorhandener Dienst-Plan zu dieser Anlage verloren! Möchten Sie trotzdem fortfahren? "
        FTab(092) = "E-F10-BU041:" & "Der Export einer Gleis-Anlage ohne jegliche Dienstanweisung ist nicht möglich"
        FTab(093) = "A-F12-P9000:" & "Rel.1.x-Anlagen müssen erneut exportiert werden!"
        FTab(094) = "A-F33-P2203:" & "Interner Fehler: In der Tabelle 'KnotenDef2' fehlt der Eintrag & !"
        FTab(095) = "H-F33-P2901:" & "PlanEx hat die Dienstplan-Zeile & mit Priorität ausgestattet!"
        FTab(096) = "A-F33-P9501:" & "Die Kapazität der Steuerstrecken-Definition ist bei Dienstplanzeile & erschöpft!"
        FTab(097) = "H-F33-P2510:" & "Zweitweg in der Dienstanweisung Nr. & wird von PlanEx ignoriert!"
        FTab(098) = "A-F33-P2520:" & "Dienstanweisung & ist fehlerhaft. Dienstplan ist nicht ausführbar!"
        FTab(099) = "A-F12-P1901:" & "Automatisierungs-Fehler beim Referenzen-Abgleich. Kontakt-Ziel & ist & mal - zuletzt in Gleis &  - verwendet, aber nicht definiert! "
        FTab(100) = "W-F12-P1902:" & "Unvollständige Automatisierung, denn Kontakt-Ziel & ist definiert, aber nicht verwendet! "
        FTab(101) = "A-F12-P1903:" & "Automatisierungs-Fehler beim Referenzen-Abgleich. Kontakt-Ziel & ist mehrfach definiert; letztmals in Gleis & ! "
        FTab(102) = "A-F12-P4601:" & "Automatisierungs-Fehler wegen Schalter-Signalen. Lfd.Kont.Nr. &; Moniertes Schalter-Signal ist & ! "
        FTab(103) = "A-F12-P1801:" & "Automatisierungs-Fehler bei Vollständigkeits-Abgleich. Für die Ziel-Adresse & fehlt die Kontakt-Adresse! "
        FTab(104) = "E-F08-PB800:" & "Zur Eingabe eines Dienstplans darf die Anlage nicht '[Neu]' heißen, sondern muss einen regulären Namen haben!"
        FTab(105) = "H-C01-P8000:" & "Fehlende Signale werden durch Grundeinstellungen ersetzt!"
        FTab(106) = "H-F12-P4201:" & "Signal & fehlt in der EEP-Installation. Es wird durch & ersetzt!"
        FTab(107) = "A-F33-P8401:" & "Interner Fehler: In der Tabelle 'KnotenDef3' fehlt der Eintrag & !"

        FTab(108) = "H-F02-PB001:" & "Neue Gleis-Anlage ist angelegt und der Anlagen-Bereich ist grundgestellt"
        FTab(109) = "E-F02-PB500:" & "Mit diesen Vorgaben kann kein Gleis-Symbol konstruiert werden! Grund: & Wert: & "
        FTab(110) = "E-F02-PB900:" & "Innerhalb der möglichen Unter- und Obergrenze ist keine Alternative zu ermitteln! Grund: & Wert: & "
        FTab(111) = "H-F02-TB100:" & "Bitte legen Sie den Namen für die Gleis-Anlage (max. 50 Zeichen) fest!"
        FTab(112) = "E-F02-TB200:" & "Bitte geben Sie die gewünschte, maximale Länge der Gleis-Anlage ein!"
        FTab(113) = "E-F02-TB201:" & "Die Länge einer Gleis-Anlage darf den Wert aus Länge eines Planungs-Objektes mal 101 nicht überschreiten!"
        FTab(114) = "E-F02-TB202:" & "Bitte geben Sie einen numerischen Wert für die max. Länge der Gleis-Anlage ein!"
        FTab(115) = "E-F02-TB300:" & "Bitte geben Sie die gewünschte Höhe der Gleis-Anlage, relativ zur Anlagenoberfläche, ein!"
        FTab(116) = "E-F02-TB301:" & "Die Gleis-Anlagenhöhe darf nur zwischen -100,00 und +100,00 Meter angegeben werden!"
        FTab(117) = "E-F02-TB302:" & "Bitte geben Sie einen numerischen Wert für die Höhe der Gleis-Anlage ein!"
        FTab(118) = "E-F02-TB400:" & "Bitte geben Sie die gewünschte Länge eines Bahnsteig-Objektes ein!"
        FTab(119) = "E-F02-TB401:" & "Ein Bahnsteig-Objekt darf nicht kürzer als 100 - und nicht länger als 1000 Meter sein!"
        FTab(120) = "E-F02-TB600:" & "Bitte geben Sie den Grenzwert ein, ab dem auf den nahenden Maximalwert hingewiesen werden soll!"
        FTab(121) = "E-F02-TB601:" & "Der Grenzwert soll 4/5 des Maximalwertes nicht übersteigen!"
        FTab(122) = "E-F02-TB602:" & "Bitte geben Sie einen numerischen Wert für den Grenzwert ein!"
        FTab(123) = "E-F02-TB700:" & "Bitte geben Sie die gewünschte, maximale Breite der Gleis-Anlage ein!"
        FTab(124) = "E-F02-TB701:" & "Die Breite einer Gleis-Anlage muss zwischen & und & Meter festgelegt werden"
        FTab(125) = "E-F02-TB702:" & "Bitte geben Sie einen numerischen Wert für die max. Breite der Gleis-Anlage ein!"
        FTab(126) = "E-F02-TB800:" & "Bitte geben Sie den Grenzwert ein, ab dem auf den nahenden Maximalwert hingewiesen werden soll!"
        FTab(127) = "E-F02-TB801:" & "Der Grenzwert soll 4/5 des Maximalwertes nicht übersteigen!"
        FTab(128) = "E-F02-TB802:" & "Bitte geben Sie einen numerischen Wert für den Grenzwert ein!"
        FTab(129) = "E-F02-TB100:" & "Bitte geben Sie den gewünschten Gleis-Abstand ein!"
        FTab(130) = "E-F02-TB101:" & "Der Gleis-Abstand muss zwischen 3 und 15 Meter festgelegt werden!"
        FTab(131) = "E-F02-TB102:" & "Bitte geben Sie einen numerischen Wert für den Gleis-Abstand ein!"
        FTab(132) = "E-F02-TB110:" & "Bitte geben Sie den Abzweig-Winkel ein!"
        FTab(133) = "E-F02-TB111:" & "Der Abzweigwinkel muss zwischen 3 und 19,2 Grad festgelegt werden!"
        FTab(134) = "E-F02-TB112:" & "Bitte geben Sie einen numerischen Wert für den Abzweig-Winkel ein!"
        FTab(135) = "E-F02-TB120:" & "Bitte geben Sie den gwünschten Radius ein!"
        FTab(136) = "E-F02-TB121:" & "Der Radius muss zwischen 50 und 1000 Meter festgelegt werden!"
        FTab(137) = "E-F02-TB122:" & "Bitte geben Sie einen numerischen Wert für den Radius ein!"
        FTab(138) = "E-F02-P0100:" & "Der Grenzwert der Länge soll 4/5 des Maximalwertes nicht übersteigen!"
        FTab(139) = "E-F02-P0101:" & "Der Grenzwert der Breite soll 4/5 des Maximalwertes nicht übersteigen!"

        FTab(140) = "H-F03-FL001:" & "Unverträgliche Einstellung des Länder-Kennzeichens!"
        FTab(141) = "E-F03-FL002:" & "Die Mindest-Bildschirmauflösung für diese Anwendung beträgt 1024 x 768! "
        FTab(142) = "E-F03-FL003:" & "PlanEx findet in den EEP-Resourcen nicht den Ordner '...\Gleisstile\Gleise\' !"
        FTab(143) = "E-F03-FL004:" & "PlanEx findet in den EEP-Resourcen nicht den Ordner '...\Signale\SIGNALE' !"
        FTab(144) = "E-F03-FL005:" & "EEP-Resourcen-Ordner '...\Signale\SIGNALE' ohne Inhalt!"
        FTab(145) = "E-F03-FL006:" & "PlanEx findet in den EEP-Resourcen nicht den Ordner '...\Sounds\KONTAKT' !"
        FTab(146) = "E-F03-FL007:" & "EEP-Resourcen-Ordner '...\Sounds\KONTAKT' ohne Inhalt!"

        FTab(147) = "H-F04-BT200:" & "Die Grunddaten der Anlage sind geändert, Details beachten!"
        FTab(148) = "E-F04-TB200:" & "Bitte geben Sie die gewünschte Höhe der Gleis-Anlage, relativ zur Anlagenoberfläche, ein!"
        FTab(149) = "E-F04-TB201:" & "Die Gleis-Höhe darf nur zwischen -100,00 und +100,00 Meter angegeben werden!"
        FTab(150) = "E-F04-TB202:" & "Bitte geben Sie einen numerischen Wert für die Höhe der Gleise ein!"
        FTab(151) = "E-F04-TB300:" & "Bitte geben Sie den gewünschten Gleis-Abstand ein!"
        FTab(152) = "E-F04-TB301:" & "Der Gleis-Abstand muss zwischen 3 und 15 Meter festgelegt werden!"
        FTab(153) = "E-F04-TB302:" & "Bitte geben Sie einen numerischen Wert für den Gleis-Abstand ein!"
        FTab(154) = "E-F04-TB400:" & "Bitte geben Sie den Abzweig-Winkel ein!"
        FTab(155) = "E-F04-TB401:" & "Der Abzweigwinkel muss zwischen 3 und 19,2 Grad festgelegt werden!"
        FTab(156) = "E-F04-TB402:" & "Bitte geben Sie einen numerischen Wert für den Abzweig-Winkel ein!"
        FTab(157) = "E-F04-TB500:" & "Bitte geben Sie den gwünschten Radius ein!"
        FTab(158) = "E-F04-TB501:" & "Der Radius muss zwischen 50 und 1000 Meter festgelegt werden!"
        FTab(159) = "E-F04-TB502:" & "Bitte geben Sie einen numerischen Wert für den Radius ein!"
        FTab(160) = "E-F04-P0100:" & "Mit diesen Vorgaben kann kein Gleis-Symbol konstruiert werden!"

        FTab(161) = "H-F05-RB130:" & "Die Mindest-Bildschirmauflösung für diese Anwendung beträgt 1024 x 768!"
        FTab(162) = "E-F05-BT100:" & "Unerlaubte, nicht numerischen Feldinhalte !"
        FTab(163) = "E-F05-BT101:" & "Unerlaubte, ungültige Feldinhalte !"
        FTab(164) = "E-F05-BT102:" & "Mit diesen Vorgaben kann kein Gleis-Symbol konstruiert werden!"

        FTab(165) = "F-F06-BT100:" & "Im Ziel-Bereich sind bereits Gleis-Symbole platziert! Soll der Vorgang trotzdem fortgesetzt werden?"
        FTab(166) = "F-F06-BT101:" & "'Quell- und Ziel-Bereich überschneiden sich! Soll der Vorgang trotzdem fortgesetzt werden?"
        FTab(167) = "F-F06-MSG01:" & "Der Ziel-Bereich reicht über die Grenzen des belegbaren Bereiches hinaus!"

        FTab(168) = "H-F12-P3001:" & "In der ausgewählten EEP-Anlage befindet sich noch keinerlei Rollmaterial! "
        ' Four placeholders, so this code uses Fehl_Inserts(0) through Fehl_Inserts(3) in that
        ' order: track id, track length, old address, new address.
        FTab(169) = "A-F12-P9501:" & "Es wurden mehr als 25 Versions-Kontrollen gefunden! "
        FTab(170) = "A-F12-BU200:" & "In der EEP-Anlage befindet sich ein Schaltauto mit einem ungültigen Namen!"

        FTab(171) = "A-F12-BU500:" & "Zu der eingelesen PlanEx-Gleisanlage existiert kein Dienstplan!"
        FTab(172) = "A-F12-BU501:" & "Es fehlt die Auswahl der EEP-Anlage!"
        FTab(173) = "A-F12-P1802:" & "In der EEP-Anlage fehlt die Route & ! "

        FTab(174) = "H-F17-FL001:" & "Keine an die EEP-Gleis-Anlage anpassbaren Gleis-Elemente vorhanden!"
        FTab(175) = "F-F17-BU100:" & "Sie haben keine Koordinaten bestimmt, oder als X- und Y-Koordinate den Wert 0 eingegeben. Sind Sie sicher, dass diese Angabe gewollt ist?"
        FTab(176) = "E-F17-BU101:" & "Die Angabe für Pos.X oder Pos.Y ist formal ungültig!"
        FTab(177) = "E-F17-BU102:" & "Die Angabe für die Drehung des Schienen-Blockes ist größer 360 Grad, das ist ungültig!"

        FTab(178) = "E-F19-P9900:" & "Ungültige Eingabe!"
        FTab(179) = "H-F19-P9901:" & "In der EEP-Anlage befindet sich keine Weiche/Straße mit der gesuchten Key-Ident-Nummer!"
        FTab(180) = "H-F19-P9902:" & "Für die benannte Key-Ident-Nr. ist kein Kontakt in der Anlage gesetzt!"

        FTab(181) = "E-F20-BU100:" & "Ungültiger Zug-Name!"
        FTab(182) = "E-F20-BU101:" & "Individueller Zug-Name fehlt"

        FTab(183) = "H-F23-BU100:" & "Symbol-Auswahl fehlt! Bitte klicken Sie zur Auswahl ein Gleis-Symbol an !"

        FTab(184) = "E-F21-BU104:" & "Die Angabe zur Strecken-Geschwindigkeit ist formal falsch oder > 400 km/h !"
        FTab(185) = "H-F08-P9501:" & "Eine Dienstplan-Protokoll-Datei kann nur erstellt werden, wenn eine Anlage geladen und ein Dienstplan erstellt ist!"
        FTab(186) = "H-F08-P9502:" & "Der Dienstplan ist unter dem Namen der Anlage im Ordner 'Dienstplan' als Text-Datei abgelegt!"
        FTab(187) = "H-F08-PB818:" & "Sie befinden sich außerhalb der Planungs-Fläche!"

        FTab(188) = "E-F15-P0101:" & "Hier muss eine numerische Eingabe erfolgen!"
        FTab(189) = "E-F15-TB101:" & "Diese Zeilen-Nr. liegt außerhalb des Dienstplans!"
        FTab(190) = "E-F15-TB102:" & "Diese Zeilen-Nr. liegt außerhalb des Dienstplans!"
        FTab(191) = "E-F15-BU101:" & "Dienstplan-Zeile kann nicht hinter sich selbst verschoben werden!"

        FTab(192) = "M-C01-P8301:" & "Dienstplanzeile & von & nach & wird beim Speichern oder beim Wechsel zum Dienstplan-Editor gelöscht!"
        FTab(193) = "W-C01-P8302:" & "Der gesamte Dienstplan zu dieser Anlage wird beim Speichern oder beim Wechsel zum Dienstplan-Editor gelöscht! "

        ' Slot 248 holds an empty string, and slots not assigned here stay Nothing. The search in
        ' P02 never reaches slot 255.
        FTab(194) = "E-F08-P2402:" & "Dienstplanzeile & enthält einen Wende-Konflikt. Anlage kann nicht gespeichert werden!"
        FTab(195) = "E-F08-P2502:" & "Dienstplanzeile & enthält einen Wende-Konflikt. Anlage kann nicht gespeichert werden!"
        FTab(196) = "E-F08-P0202:" & "Dienstplanzeile & enthält einen Wende-Konflikt. Anlage kann nicht gespeichert werden!"
        FTab(197) = "E-F08-P0203:" & "Dienstplan-Zeile & enthält Start ohne vorheriges Ziel!"
        FTab(198) = "E-F08-P2403:" & "Dienstplan-Zeile & enthält Start ohne vorheriges Ziel!"
        FTab(199) = "E-F08-P2503:" & "Dienstplan-Zeile & enthält Start ohne vorheriges Ziel!"

        FTab(200) = "E-F08-P0204:" & "Dienstplanzeile & und & enthalten widersprüchliche Richtungswechsel-Angaben. Anlage kann nicht exportiert werden!"
        FTab(201) = "E-F08-P2404:" & "Dienstplanzeile & und & enthalten widersprüchliche Richtungswechsel-Angaben. Anlage kann nicht gespeichert werden!"
        FTab(202) = "E-F08-P2504:" & "Dienstplanzeile & und & enthalten widersprüchliche Richtungswechsel-Angaben. Anlage kann nicht gespeichert werden!"""
        FTab(203) = "H-F33-P2508:" & "Zweitweg in der Dienstanweisung Nr. & wird von PlanEx ignoriert!"
        FTab(204) = "W-F08-P0205:" & "Ziel ohne nachfolgenden Start in & ! Soll der Export trotzdem durchgeführt werden?"

        FTab(205) = "W-F08-PB401:" & "Kapazität der Steuerstrecke zu & Prozent ausgenutzt!"

        FTab(206) = "E-F02-TB130:" & "Bitte geben Sie die Wunsch-Länge für ein Plan-Quadrat ein!"
        FTab(207) = "E-F02-TB131:" & "Ein Plan-Quadrat darf nicht kürzer als 15 - und nicht länger als 100 Meter sein!"
        FTab(208) = "E-F02-TB132:" & "Bitte geben Sie einen numerischen Wert für die Wunsch-Länge eines Plan-Quadrats ein!"

        FTab(209) = "H-F33-P6806:" & "Weichenstraße von & nach & wird kapazitätsbedingt nicht angeboten!"

        FTab(210) = "E-F33-P6807:" & "Gleisbild und Auswahl ergeben zu viele, nämlich & mögliche Weichenstraßen! "
        FTab(211) = "A-F33-P9801:" & "Die Kapazität der internen Ziel-Adressen ist erschöpft!"
        FTab(212) = "A-F33-P9802:" & "Die Kapazität der internen GBS-Adressen ist erschöpft!"

        FTab(213) = "H-C01-P5302:" & "Anlage muss vor einer Automatisierung erneut exportiert werden!"
        FTab(214) = "H-F12-P5901:" & "Kontakt-Adresse im Gleis angepasst Gleis-Id: & Gleis-Länge: & Alte Adr: & Neue Adr: &!"
        FTab(215) = "H-F12-P5902:" & "Meldungs-Adresse im Gleis angepasst: Gleis-ID: & Gleis-Länge: & Alte Adr: & Neue Adr: &!"

        FTab(216) = "W-C01-P6401:" & "Anzahl möglicher DKWs ist überschritten!"
        FTab(217) = "A-F33-P8001:" & "Interner Fehler: In der Tabelle 'SchaScheDKW' fehlt der Eintrag & !"
        FTab(218) = "A-C01-P5303:" & "Die Anlage enthält ungültige Paramater. Hinweise: & & & !"

        FTab(219) = "A-F12-P4101:" & "Automatisierungs-Fehler, Kont.Index &; 'ZuStellung' & fehlt oder falsch!"
        FTab(220) = "A-F12-P4202:" & "Automatisierungs-Fehler, Kont.Index &; 'ZuStellung' & fehlt oder falsch!"
        FTab(221) = "A-F12-P4203:" & "Automatisierungs-Fehler, Kont.Index &; 'ZuStellung' & fehlt oder falsch!"
        FTab(222) = "A-F12-P4204:" & "Automatisierungs-Fehler, Kont.Index &; 'ZuStellung' & fehlt oder falsch!"
        FTab(223) = "A-F12-P4401:" & "Automatisierungs-Fehler, Kont.Index &; 'ZuStellung' & fehlt oder falsch!"

        FTab(224) = "A-F12-P4001:" & "Automatisierungs-Fehler, Kont.Index &; 'ZuStellung' & fehlt oder falsch!"

        FTab(225) = "E-C01-P71f3:" & "Widerspruch in der Dienstplanzeile &. Die Zug-Auswahl 'Alle Züge' ist widersprüchlich zur Zugauswahl in Zeile & !"
        FTab(226) = "E-F09-BU38B:" & "Ungültige Angabe zur Geschwindigkeit"
        FTab(227) = "E-F09-BU38C:" & "Geschwindigkeit höher als 400 kmh ist ungültig"

        FTab(228) = "E-F21-BU105:" & "Die Angabe zur Signal-Folge-Geschwindigkeit ist formal falsch oder > 400 km/h !"
        FTab(229) = "E-F21-BU106:" & "Die Angabe zur Signal-Folge-Geschwindigkeit für Folgeziel ist formal falsch oder > 400 km/h !"

        FTab(230) = "F-F03-ME005:" & "Sicherheitsabfrage: Soll die Freischaltung aufgehoben werden?"

        FTab(231) = "H-F03-P0301:" & "GBS nicht aktiviert, da nicht freigeschaltet!"
        FTab(232) = "F-F29-BU201:" & "Sind Sie sicher, dass für die Start-/Ziel-Adressen & eine GBS-Weichenstraße ausgeschlossen werden soll?"

        FTab(233) = "E-F08-B0206:" & "Für das (die) Strecken-Verbindungsgleis(e) & existiert kein Dienstplan. Kein Export möglich!"
        FTab(234) = "A-C01-P9003:" & "Fehlerhafte oder unvollständige PlanEx-Installation !"

        FTab(235) = "A-C01-P9004:" & "Keine Basis für ein Update auf  PlanEx 2.71 vorhanden !"
        FTab(236) = "A-C01-P9001:" & "Unbekannter Registry-Eintrag!"
        FTab(237) = "A-C01-P9002:" & "Unvollständige PlanEx 2.71-Installation. Es fehlt & !"

        FTab(238) = "A-F12-P4205:" & "Das als Ersatz-Signal vorgesehene Signal fehlt ebenfalls in der EEP-Installation. Programm wird abgebrochen!"
        FTab(239) = "E-F33-P6808:" & "Gleisbild und Auswahl ergeben zu viele, nämlich mehr als 255 mögliche Weichenstraßen!"

        FTab(240) = "E-F03-FL008:" & "PlanEx findet nicht den Ordner '...Resourcen.unp\Gleisstile\Gleise\3DVersion' !"

        FTab(241) = "H-C01-P8001:" & "Ersatz-Signal & fehlt in der EEP-Installation!"
        FTab(242) = "H-C01-P80A0:" & "Signal & fehlt in der EEP-Installation. Es wird durch & ersetzt!"
        FTab(243) = "E-F33-P0101:" & "In der Anlage befinden sich mindestens ein Kopfgleise direkt im Anschluss an ein Trenngleis. Koordinaten x=&; y=&. Export ist nicht möglich! "

        FTab(244) = "H-F38-P0401:" & "Automatische eMail-Erstellung nicht möglich. Bitte Details beachten!"

        FTab(245) = "E-F08-PB400:" & "Es fehlt noch die Bestimmung des Folgeziels!"
        FTab(246) = "E-F02-TB402:" & "Bitte geben Sie einen numerischen Wert für die Länge eines Bahnsteig-Objektes ein!"
        FTab(247) = "A-C01-P9005:" & "Kein Registry-Eintrag für EEP gefunden! EEP ist nicht (vollständig) installiert."
        FTab(248) = ""

        '
        ' ### Initialisierung: Button3 = Zurück disablen
        '
        Button3.Enabled = False
        '
        ' === Buttons 'Schließen' und 'Optionen' nach Wunsch einrichten ===
        '
        If Fehl_KzOpt1 = True Or Fehl_KzOpt2 = True Or Fehl_KzOpt3 = True Then
            ' Once any option is offered, Schließen is switched off. The user must pick an option
            ' or close the window, and the closing handler turns that close into option 2 unless
            ' option 1 or option 3 was chosen.
            Button2.Enabled = False
        Else
            ' With no option offered, Schließen ends the dialog and leaves all three return flags
            ' False. Closing with the window's X instead reports option 2 through the closing
            ' handler.
            Button2.Enabled = True
        End If

        ' Each option button is shown, enabled and labelled only when its flag is set. Buttons
        ' whose flag is False are hidden as well as disabled, so they can't be clicked.
        If Fehl_KzOpt1 = True Then
            Button4.Enabled = True
            Button4.Visible = True
            Button4.Text = Fehl_TextOpt1
        Else
            Button4.Enabled = False
            Button4.Visible = False
        End If

        If Fehl_KzOpt2 = True Then
            Button5.Enabled = True
            Button5.Visible = True
            Button5.Text = Fehl_TextOpt2
        Else
            Button5.Enabled = False
            Button5.Visible = False
        End If

        If Fehl_KzOpt3 = True Then
            Button6.Enabled = True
            Button6.Visible = True
            Button6.Text = Fehl_TextOpt3
        Else
            Button6.Enabled = False
            Button6.Visible = False
        End If

        '
        ' === Bild ermitteln ===
        '
        Select Case Fehl_Art
            ' Fehl_Art selects the symbol bitmap. Any other character, such as "M", matches no
            ' case, and PictureBox1 is left as it is.
            Case "A"c
                PictureBox1.Image = P48_BildLaden(Pfad_PlanEx & "Symbole\Sym_Fehl_A.bmp")
            Case "E"c
                PictureBox1.Image = P48_BildLaden(Pfad_PlanEx & "Symbole\Sym_Fehl_E.bmp")
            Case "F"c
                PictureBox1.Image = P48_BildLaden(Pfad_PlanEx & "Symbole\Sym_Fehl_F.bmp")
            Case "H"c
                PictureBox1.Image = P48_BildLaden(Pfad_PlanEx & "Symbole\Sym_Fehl_H.bmp")
            Case "W"c
                PictureBox1.Image = P48_BildLaden(Pfad_PlanEx & "Symbole\Sym_Fehl_W.bmp")
        End Select

        '
        ' === Fehler-Dialog einrichten (Textboxen) ===
        '
        TextBox1.Text = Fehl_Code              ' Code eintragen

        '
        ' ### var-Übergabe zurücksetzen
        '
        Fehl_RetOpt1 = False
        Fehl_RetOpt2 = False
        Fehl_RetOpt3 = False               ' Alle 3 var-Paramter werden sonst unkontrolliert an den Aufrufer zurückgegeben (PlanEx_main)!

        '
        ' ### Erste Message setzen und mit Suchtrefferstufe 1 weitergehen
        '
        P01_FehlerAnzeige()                     ' verzweigt zur Methode P01

    End Sub

#End Region


#Region "Ende des Formulars abfangen"

    ''' <summary>
    ''' Runs for every close, including those started by Me.Close in Button2 and in Button4 to
    ''' Button6. Traced outcomes: Schließen leaves all flags False, Button4 gives only RetOpt1,
    ''' Button6 gives only RetOpt3, and Button5, X or Alt+F4 give RetOpt2.
    ''' </summary>
    Private Sub Form28_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' True only when Button2 has already run P99. In that case this branch does nothing, and
        ' the close goes ahead with the return flags as they are.
        If KzProgrammEnde = True Then

        Else
            '
            ' Dieses Fenster wird geschlossen, durch "X" rechts oben oder STRG-/ALT-F4, aber nicht durch "Schließen" (Button2 =Schliessen)
            ' die statusabhängigen Werte aktualisieren, insbesondere durch Vorgabe durch STRG+/ALT-F4:
            '
            e.Cancel = False
            ' The option buttons also close through this handler. So any close other than
            ' Schließen that did not pick option 1 or option 3 sets Fehl_RetOpt2, and closing with
            ' the X or Alt+F4 reports option 2 to the caller.
            If Fehl_RetOpt1 = False And Fehl_RetOpt3 = False Then Fehl_RetOpt2 = True
            P99_ProgrammEnde()
        End If

    End Sub

    ''' <summary>
    ''' Disposes the bitmap loaded in Form28_Load. The image is detached from PictureBox1 before
    ''' Dispose, so the control no longer refers to a disposed image. The check skips the case where
    ''' there is no image.
    ''' </summary>
    Private Sub Form28_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        If PictureBox1.Image IsNot Nothing Then
            Dim Bild As Image = PictureBox1.Image
            PictureBox1.Image = Nothing
            Bild.Dispose()
        End If
    End Sub

#End Region


#Region "Button1=Detailsanzeige, Button2=Schließen, Button3=Rücksprung, Button4-6=Optionswahl"

    ''' <summary>
    ''' Switches from the short message to the detail text. P04 then disables this button and
    ''' enables Button3 as the way back.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        P04_DetailsAnzeigen()
    End Sub


    ''' <summary>
    ''' P99 runs before Close, so FormClosing finds KzProgrammEnde True and sets none of the return
    ''' flags. The dialog therefore ends with all three False.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        P99_ProgrammEnde()
        Me.Close()

    End Sub


    ''' <summary>
    ''' Rebuilds the short message through P01, which searches FTab again and re-enables Button1
    ''' according to Fehl_Detail. Button3 then turns itself off until Details is used again.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' Redoes the lookup and the insert splicing rather than keeping a saved copy. This works
        ' because FText is rebuilt from Nothing each time.
        P01_FehlerAnzeige()
        Button3.Enabled = False

    End Sub


    ''' <summary>
    ''' Option 1 is recorded before Close, so the closing handler's check finds it and leaves option
    ''' 2 False.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Fehl_RetOpt1 = True
        Me.Close()
    End Sub


    ''' <summary>
    ''' Option 2 is set here directly. The closing handler would also set it, because options 1 and
    ''' 3 are still False at that point.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        Fehl_RetOpt2 = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' Option 3 is recorded before Close, so the closing handler sees it and leaves option 2
    ''' untouched.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Fehl_RetOpt3 = True
        Me.Close()
    End Sub

#End Region


#Region "Methoden zur Fehleranzeige und -Auswertung"

#Region "P01_FehlerAnzeige"
    ''' <summary>
    ''' Shows the short message: P02 chooses the table entry, P03 builds FText, and FText goes into
    ''' TextBox2. This is called from Load and from Button3, so it also resets Button1 to match
    ''' Fehl_Detail every time.
    ''' </summary>
    Private Sub P01_FehlerAnzeige()
        '
        ' Zugehörenden Fehlertext suchen
        '
        P02_FehlerTextSuchen()
        '
        ' Einfügeparameter einsetzen
        ' 
        P03_TextEinfügungen()
        '
        ' Buttons einstellen gemäß Kennzeichen
        '
        If Fehl_Detail = False Then Button1.Enabled = False Else Button1.Enabled = True

        '
        ' Fehlermeldung anzeigen
        '
        Beep()
        ' TextBox1 already holds Fehl_Code from Load. Only TextBox2 changes between the message
        ' and the details.
        TextBox2.Text = FText
        TextBox1.Refresh()
    End Sub
#End Region

#Region "P02_FehlerTextSuchen"

    ''' <summary>
    ''' Linear search of FTab for the first entry whose first 11 characters equal Fehl_Code. The
    ''' lowest matching index wins. Example: "H-C01-P5100" matches at i = 1, so Find = 1. An unknown
    ''' code runs until i = 255 and falls back to Find = 0, which shows "Unbekannter Fehler."
    ''' </summary>
    Private Sub P02_FehlerTextSuchen()
        ' i is a Byte. The exit test at 255 comes right after the increment, so i never has to go
        ' past the Byte range.
        Dim i As Byte = 0      ' i dient als Zählindex

        Do
            ' Fehl_Code is compared with exactly 11 characters. A code of any other length can
            ' never match, and ends in the fallback entry.
            If Fehl_Code = Mid(FTab(i), 1, 11) Then   ' Fehlercode hat kein + x mehr
                Find = i                                     ' Fehler gefunden, i Index = Find
                Exit Do
            End If
            i += 1
            ' The test follows the increment, so slot 255 is never compared; only slots 0 to 254
            ' are searched.
            If i = 255 Then
                Find = 0                                     ' Fehler nicht gefunden, Index = 000
                '
                ' Fehlertext "Unbekannter Fehler" (E-F28-P0200) darstellen
                '
                Exit Do
            End If
        Loop

    End Sub

#End Region

#Region "P03_TextEinfügungen"

    ''' <summary>
    ''' Copies the matched entry from position 13 into FText one character at a time. Each &amp; is
    ''' replaced by the next Fehl_Inserts element, right-trimmed and wrapped in " [" and "] ".
    ''' Example: FTab(12) with Fehl_Inserts(0) = "Bahnhof   " gives "Die Gleis-Anlage  [Bahnhof]
    ''' wurde verändert! Soll diese zuvor gesichert werden?"
    ''' </summary>
    Private Sub P03_TextEinfügungen()
        '
        ' Fehlertext-Exemplar finden, Textkonstanten einstellen und & durch Einfügungen ersetzen
        '
        Dim x As Byte                ' Zähler Anzahl Inserts
        Dim z As Byte                ' Zähler für Anzahl Zeichen in Exemplar   
        ' y is a Byte and the loop bound is the entry's length, so every FTab entry must stay
        ' within 255 characters.
        Dim y As Byte                ' Laufvariable zum Positionieren in Exemplar

        ' Starting from Nothing makes the first += begin a fresh string, so no text from an
        ' earlier call is kept.
        FText = Nothing              ' FText soll wachsen
        ' x counts the & already replaced and is the index of the next insert, starting with
        ' Fehl_Inserts(0).
        x = 0

        ' Position 13 skips the 11-character code and the colon at position 12, so neither appears
        ' in the shown text.
        z = 13                       ' Pos. des 1. Fehlerschlüssels 

        For y = z To Len(FTab(Find))             ' Hinweis-Name mit ggf. Platzhaltern & einfügen
            If Mid(FTab(Find), y, 1) = "&" Then
                ' RTrim removes only trailing spaces, so any leading spaces of an insert are kept.
                ' The & itself is not copied.
                Einf = RTrim(Fehl_Inserts(x))    ' Insert Nr. x
                FText += " ["                    ' mit leerem Platz davor...
                FText += Einf                    ' ... und danach einsetzen
                FText += "] "                    ' mit leerem Platz danach wieder schließen
                x += 1
            Else
                ' Every other character is copied unchanged, including the spaces around an &.
                FText += Mid(FTab(Find), y, 1)   ' erg.text wächst

            End If
        Next

    End Sub

#End Region

#Region "P04_DetailsAnzeigen"
    ''' <summary>
    ''' Replaces the short message with the detail text for Fehl_Code from HinwDetails_20.txt. Each
    ''' line that starts with the 11-character code adds its text from position 13. The matching
    ''' lines must be consecutive: the first non-matching line after a hit ends the read, so a later
    ''' block for the same code is ignored. If no line matches, the whole file is read and TextBox2
    ''' is emptied.
    ''' </summary>
    Private Sub P04_DetailsAnzeigen()
        '
        ' Fehler-Details anzeigen: Fehlercode bzw. abgeleiteten Code im S-Datei suchen und Ausgabetext als Meldung anzeigen
        '
        Dim EinText As String                                                        ' EinText soll wachsen
        Dim SrDetail As System.IO.StreamReader                                       ' Übersetzungstabelle
        Dim DetailText As String                                                     ' Satzinhalt der Einstellungsdatei
        ' DetailLänge is a Byte, so a matching line may hold at most 266 characters after
        ' trimming, that is 255 plus the 11-character code.
        Dim DetailLänge As Byte                                                      ' Satzlänge mit Detail-Text
        Dim DetailFund As Boolean = False                                            ' Erster Hinweis-Treffer: ja oder nein
        Dim Pfad As String

        If Pfad_PlanEx = Nothing Or Pfad_PlanEx = "" Then
            Pfad = "C:\Programme\PlanEx\Einstellungen\HinwDetails_20.txt"          ' Nur zur Vorsorge gegen einen irrtümlich gelöschten Pfad !!
        Else                                                                       ' In anderen Prozedurteilen wird dann alternativ
            Pfad = Pfad_PlanEx & "Einstellungen\HinwDetails_20.txt"                ' die Fehlermeldung ausgegeben!
        End If

        ' Encoding.Default decodes the file with the runtime's default encoding. The file must be
        ' saved in that encoding for its umlauts to appear correctly.
        SrDetail = New System.IO.StreamReader(Pfad, System.Text.Encoding.Default)    ' Hinweis-Details-Datei öffnen       

        ' Peek returns -1 at the end of the file, so the loop stops there when the code is missing
        ' or its block is the last one.
        Do While SrDetail.Peek() > -1
            DetailText = SrDetail.ReadLine()
            If Fehl_Code = Mid(DetailText, 1, 11) Then                                ' Fehlercode hat kein +1 mehr
                ' Example: a matching line of 40 characters after RTrim gives DetailLänge 29. Mid
                ' from position 13 asks for 29 characters but only 28 remain, and Mid returns just
                ' those, so the whole text after the colon is taken.
                DetailLänge = Len(RTrim(DetailText)) - 11
                ' Lines are appended directly, with no space or line break between them. A detail
                ' text split over several lines must therefore carry its own spacing.
                EinText += Mid(DetailText, 13, DetailLänge)
                DetailFund = True
            ElseIf DetailFund = True Then
                Exit Do
            End If
        Loop
        SrDetail.Close()

        Beep()
        ' TextBox2 now shows the details, and TextBox1 keeps the code.
        TextBox2.Text = EinText
        TextBox1.Refresh()
        ' Details can't be requested twice in a row. Button3 is the way back, and its handler
        ' calls P01 to rebuild the short message.
        Button1.Enabled = False
        Button3.Enabled = True
    End Sub
#End Region

#Region "P99_ProgrammEnde"

    ''' <summary>
    ''' Only sets the flag and does not close the form, so Button2 calls Me.Close itself after this.
    ''' </summary>
    Private Sub P99_ProgrammEnde()
        '
        ' So wird nach Aufruf über Form_Closing ein zweiter, überflüssiger Call vermieden
        '
        KzProgrammEnde = True
    End Sub

#End Region

#End Region

End Class
