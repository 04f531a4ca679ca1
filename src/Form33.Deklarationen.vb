Partial Public Class Form33
    Inherits System.Windows.Forms.Form

    'Felder, die der Export verwendet, die aber bisher in keinem Teil von Form33 deklariert waren.

    'Steuerstrecken: größte benötigte X-Adresse (Gegenstück zu AdrHoechsteY_InSteu, Maximum von StX)
    Private AdrHoechsteX_InSteu As Short

    'Anzahl der Konflikte und Bedingungen je Dienstplanzeile und Ziel (P62/P63, höchstens 255)
    Private AnzKnotenKonflikte As Byte
    Private AnzKnotenKonfWeg1 As Byte
    Private AnzKnotenKonfWeg2 As Byte
    Private AnzWeichenKonflikte As Byte
    Private AnzWeichenKonfWeg1 As Byte
    Private AnzWeichenKonfWeg2 As Byte
    Private AnzPassZieKonflikte As Byte
    Private AnzPassZieKonfWeg1 As Byte
    Private AnzPassZieKonfWeg2 As Byte
    Private AnzBedGem As Byte
    Private AnzBedWeg1 As Byte
    Private AnzBedWeg2 As Byte

    'Anzahl der Ziele einer Dienstanweisung (P61, 0..7; wird nach DiPla_AnzAltZielGleise übernommen)
    Private AnzZieleInDerDA As Byte

    'Aus- und Einsprungzellen der Sprungtabelle (P46_SprungTabelleVerwalten), wie Aus_GZMS_GAMS_X/Y
    Public Shared Aus_Auto_Auto_X As Byte
    Public Shared Aus_Auto_Auto_Y As Byte
    Public Shared Aus_Auto_GSMS_X As Byte
    Public Shared Aus_Auto_GSMS_Y As Byte
    Public Shared Aus_GAMS_GARE_X As Byte
    Public Shared Aus_GAMS_GARE_Y As Byte
    Public Shared Aus_GAMS_GSRS_X As Byte
    Public Shared Aus_GAMS_GSRS_Y As Byte
    Public Shared Aus_GARA_GSRA_X As Byte
    Public Shared Aus_GARA_GSRA_Y As Byte
    Public Shared Aus_GSMS_Auto_X As Byte
    Public Shared Aus_GSMS_Auto_Y As Byte
    Public Shared Aus_GSMS_GSER_X As Byte
    Public Shared Aus_GSMS_GSER_Y As Byte
    Public Shared Aus_GSMS_GSRE_X As Byte
    Public Shared Aus_GSMS_GSRE_Y As Byte
    Public Shared Aus_GSMS_GZMS_X As Byte
    Public Shared Aus_GSMS_GZMS_Y As Byte
    Public Shared Aus_GZFE_GZFE_X As Byte
    Public Shared Aus_GZFE_GZFE_Y As Byte
    Public Shared Aus_GZMS_GZRE_X As Byte
    Public Shared Aus_GZMS_GZRE_Y As Byte
    Public Shared Aus_GZRZ_GSRZ_X As Byte
    Public Shared Aus_GZRZ_GSRZ_Y As Byte
    Public Shared Ein_Auto_Auto_X As Byte
    Public Shared Ein_Auto_Auto_Y As Byte
    Public Shared Ein_Auto_GSMS_X As Byte
    Public Shared Ein_Auto_GSMS_Y As Byte
    Public Shared Ein_GAMS_GARE_X As Byte
    Public Shared Ein_GAMS_GARE_Y As Byte
    Public Shared Ein_GAMS_GZMS_X As Byte
    Public Shared Ein_GAMS_GZMS_Y As Byte
    Public Shared Ein_GSMS_Auto_X As Byte
    Public Shared Ein_GSMS_Auto_Y As Byte
    Public Shared Ein_GSMS_GSER_X As Byte
    Public Shared Ein_GSMS_GSER_Y As Byte
    Public Shared Ein_GSMS_GSRE_X As Byte
    Public Shared Ein_GSMS_GSRE_Y As Byte
    Public Shared Ein_GSRA_GARA_X As Byte
    Public Shared Ein_GSRA_GARA_Y As Byte
    Public Shared Ein_GSRS_GAMS_X As Byte
    Public Shared Ein_GSRS_GAMS_Y As Byte
    Public Shared Ein_GSRZ_GZRZ_X As Byte
    Public Shared Ein_GSRZ_GZRZ_Y As Byte
    Public Shared Ein_GZFE_GZFE_X As Byte
    Public Shared Ein_GZFE_GZFE_Y As Byte
    Public Shared Ein_GZMS_GSMS_X As Byte
    Public Shared Ein_GZMS_GSMS_Y As Byte
    Public Shared Ein_GZMS_GZRE_X As Byte
    Public Shared Ein_GZMS_GZRE_Y As Byte

    'GBS-Schaltgleise und -Weichen im Steuerkreis (StX/StY plus Abstand, Index in SteuStreck_*)
    Private GBSSchaAusGleis_X As Short
    Private GBSSchaAusGleis_Y As Short
    Private GBSSchaEinGleis_X As Short
    Private GBSSchaEinGleis_Y As Short
    Private GBSSchaResArbGleis_X As Short
    Private GBSSchaResArbGleis_Y As Short
    Private GBSSchaResStaGleis_X As Short
    Private GBSSchaResStaGleis_Y As Short
    Private GBSSchaResZieGleis_X As Short
    Private GBSSchaResZieGleis_Y As Short
    Private GBSSchaStaAusGleis_X As Short
    Private GBSSchaStaAusGleis_Y As Short
    Private GBSSchaStaEinZiSch_X As Short
    Private GBSSchaStaEinZiSch_Y As Short
    Private GBSSchaSynAusGleis_X As Short
    Private GBSSchaSynAusGleis_Y As Short
    Private GBSSchaSynEinGleis_X As Short
    Private GBSSchaSynEinGleis_Y As Short
    Private GBSWeicheAus_X As Short
    Private GBSWeicheAus_Y As Short
    Private GBSWeicheEin_X As Short
    Private GBSWeicheEin_Y As Short
    Private GBSWeicheResArb_X As Short
    Private GBSWeicheResArb_Y As Short
    Private GBSWeicheResSta_X As Short
    Private GBSWeicheResSta_Y As Short
    Private GBSWeicheResZie_X As Short
    Private GBSWeicheResZie_Y As Short
    Private GBSWeicheSynAus_X As Short
    Private GBSWeicheSynAus_Y As Short
    Private GBSWeicheSynEin_X As Short
    Private GBSWeicheSynEin_Y As Short

    'Signalschaltziele und Stopsignal-Kontakt (wie SigSchaltPrio_X/Y; werden nur gesetzt)
    Private SigSchaltZiele_X As Byte
    Private SigSchaltZiele_Y As Byte
    Private StopSigKontakt_X As Byte
    Private StopSigKontakt_Y As Byte

    'Dateikennung im Kopf der Steuerkreis- und GBS-Blöcke (.bl9), Breite wie Datei_Kennung
    Private Datei_Kennung_SK As Integer = 9

    'Signalnummern des GBS-Blocks (wie LfdSigNr/Dim_LfdSigNr; wächst in P65 in 100er Schritten)
    Private LfdSigNrGBS(100) As Integer
    Private Dim_LfdSigNrGBS As Short = 100

    'GBS-Rahmen (P65/P67): Symbolanzahl, Zeilenlänge, Gleise je GBS-Zeile, Gleise der Schaltsymbole
    Private GBS_AnzGesSymb As Integer
    Private GBS_LngZeilen As Short
    Private GBS_AnzGleiseProGBSZeile As Integer
    Private GBS_Gleis_EinAus As Short
    Private GBS_Gleis_Logo As Short
    Private GBS_Gleis_Reset As Short
    Private GBS_Gleis_Status As Short

    'Referenznummern für die Höhe (Pos_Z) der Steuerkreis- und GBS-Gleise, werden abwärts gezählt
    '(Steuerkreis M: -(20000 + Gleisnummer), GBS B: -(60000 + Gleisnummer), wie Form12 P21 sie liest)
    Private RefNr_GBS As Long = -60001
    Private RefNr_SKA As Long = -20001

    'Kontaktgenerierung (Form33.Dienstanweisung): Index des Zieles in DiPla_ZielGleise, Kennzeichen Fahrweg 2
    Private ZielIndex As Byte
    Private KzWeg2 As Boolean

    'Kontaktnummer (gehört zu den Kon_*-Feldern aus Form33.KontakteGenerieren)
    Private Kon_Nr As Short

End Class
