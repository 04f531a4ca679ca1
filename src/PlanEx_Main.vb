' Keeps application-wide state as Public Shared fields: flags, zoom levels, toolbar and signal
' images, default settings, file paths, parameters for error messages, and many arrays of track,
' switch, node and signal data. Nothing here assigns a value, so each field starts at its type's
' default (0, False, Nothing, Chr(0) or Color.Empty) until other parts of the partial class set
' it. Because every field is Shared, the whole process has one copy and any code can change it, so
' the order in which callers set and read these values decides what each caller sees. The arrays
' have no bounds and stay Nothing until ReDim gives them a size.
Imports System.IO.Directory
Imports System.IO.DirectoryInfo
Partial Public Class PlanEx_Main

    Public Shared KzWunschForm As Byte

    ''' <summary>
    ''' Byte fields hold whole numbers 0 to 255 only; with Visual Basic's default overflow checking,
    ''' raising one past 255 or lowering it below 0 throws OverflowException instead of wrapping.
    ''' </summary>
    Public Shared ZoomStufe As Byte
    Public Shared ZoomStufeNeu As Byte
    ''' <summary>
    ''' Each Shared Image is one object for the whole program, so disposing it affects every control
    ''' that shows it; until an image is loaded, the field is Nothing and a control given it shows
    ''' no picture.
    ''' </summary>
    Public Shared Sym_ZoomPlus_Aktiv As Image
    Public Shared Sym_ZoomPlus_Deakt As Image
    Public Shared Sym_ZoomMinus_Aktiv As Image
    Public Shared Sym_ZoomMinus_Deakt As Image
    Public Shared Sym_Loesch_Aktiv As Image
    Public Shared Sym_Loesch_Deakt As Image
    Public Shared Sym_StaZiLoesch_Aktiv As Image
    Public Shared Sym_StaZiLoesch_Deakt As Image
    Public Shared Sym_DieZeiAend_Aktiv As Image
    Public Shared Sym_DieZeiAend_Deakt As Image
    Public Shared Sym_Ausricht_Aktiv As Image
    Public Shared Sym_Ausricht_Deakt As Image
    Public Shared Sym_Zug_Aktiv As Image
    Public Shared Sym_Zug_Deakt As Image
    Public Shared Sym_Funkt_Export As Image
    Public Shared Sym_Funkt_Automatik As Image
    Public Shared Sym_DiZeile_Move_Aktiv As Image
    Public Shared Sym_DiZeile_Move_Inakt As Image
    Public Shared Sym_DiPlan_Analyse_Aktiv As Image
    Public Shared Sym_DiPlan_Analyse_Inakt As Image

    ''' <summary>
    ''' Boolean switches start False, so any behaviour tied to True stays off until code sets them.
    ''' </summary>
    Public Shared KzAnzeigeKonflikte As Boolean
    Public Shared KzStandardMerkmale As Boolean
    Public Shared KzPlanExOrdner As Boolean

    Public Shared KzPassWeichenSchalten As Boolean

    Public Shared KzDiPlaLoeschen As Boolean

    Public Shared KzLaternenVerstecken As Boolean

    Public Shared Block_Funkt As Byte
    Public Shared Block_Ueberschneidung As Boolean

    Public Shared Block_ZielBerLoeschen As Boolean

    ''' <summary>
    ''' A Color field that has not been assigned holds Color.Empty, whose alpha is 0, so drawing
    ''' with it paints nothing visible.
    ''' </summary>
    Public Shared GrundFarbe As Color
    Public Shared GrundFarbeNr As Byte
    Public Shared KonstRaster As Boolean
    Public Shared RasterFarbe As Color

    ''' <summary>
    ''' As Short values, these sizes cannot go above 32767.
    ''' </summary>
    Public Shared BildBreite As Short
    Public Shared BildHöhe As Short
    Public Shared DiffBreite As Short
    Public Shared DiffHöhe As Short

    ''' <summary>
    ''' Each string array sits next to a separate Short field; the array's own Length is not linked
    ''' to that field, so code that fills or resizes the array has to update the Short itself.
    ''' </summary>
    Public Shared GleisStile() As String
    Public Shared GleisStileId() As String
    Public Shared GleisStileAnz As Short
    Public Shared Signale() As String
    Public Shared SignaleAnz As Short
    Public Shared Sounds() As String
    Public Shared SoundsAnz As Short
    Public Shared AnzBl As Byte

    Public Shared FahrStrAkt_L As Image
    Public Shared FahrStrAkt_M As Image
    Public Shared FahrStrAkt_R As Image
    Public Shared FahrStrIna_L As Image
    Public Shared FahrStrIna_M As Image
    Public Shared FahrStrIna_R As Image
    Public Shared FahrStrAus_L As Image
    Public Shared FahrStrAus_M As Image
    Public Shared FahrStrAus_R As Image
    Public Shared ZielKonfliktAnzeigeAktiv As Image
    Public Shared ZielKonfliktAnzeigeInaktiv As Image
    Public Shared ZielKonfliktAnzeigeAnzLoe As Image
    Public Shared ZielKnotenAnzeigeAktiv As Image
    Public Shared ZielKnotenAnzeigeInaktiv As Image
    Public Shared ZielKnotenAnzeigeAnzLoe As Image
    Public Shared WeichenAnzeigeAktiv As Image
    Public Shared WeichenAnzeigeInaktiv As Image
    Public Shared WeichenAnzeigeLoeschen As Image
    Public Shared AnzSKDetails As Char
    Public Shared BauAuspraegung As Byte
    Public Shared TempGleisId As String
    Public Shared TempStrGlId As String
    Public Shared SteuStrId As String
    Public Shared WendeStrId As String
    Public Shared TempWendeStrId As String
    Public Shared KzPrio As Boolean
    Public Shared TempStartGleisSymbol As Byte

    Public Shared SigNameV_E As String
    Public Shared SigNameV_A As String
    Public Shared SigNameV_KoE As String
    Public Shared SigNameV_KoA As String
    Public Shared SigNameV_Unsi As String
    ''' <summary>
    ''' Short index fields default to 0, which is also the first valid array index, so an index that
    ''' was never set looks the same as one pointing at element 0.
    ''' </summary>
    Public Shared SigIndV_E As Short
    Public Shared SigIndV_A As Short
    Public Shared SigIndV_KoE As Short
    Public Shared SigIndV_KoA As Short
    Public Shared SigIndV_Unsi As Short
    Public Shared SigIndA_E As Short
    Public Shared SigIndA_A As Short
    Public Shared SigIndA_KoE As Short
    Public Shared SigIndA_KoA As Short
    Public Shared SigIndA_Unsi As Short
    Public Shared SigName_E As String
    Public Shared SigName_A As String
    Public Shared SigName_KoE As String
    Public Shared SigName_KoA As String
    Public Shared SigName_Unsi As String

    Public Shared WendeVerzAuswahl As Short
    Public Shared AnmeldeVerzAuswahl As Short
    Public Shared SignalFreigVerz As Short

    ''' <summary>
    ''' These fields mix Short, Single and Byte for values that look alike; copying a Single into a
    ''' Short field with CShort rounds to the nearest whole number, and a value outside -32768 to
    ''' 32767 throws OverflowException.
    ''' </summary>
    Public Shared Vor_GleisId As Short
    Public Shared Vor_GleisId_X As Short
    Public Shared Vor_GlHoehe As Short
    Public Shared Vor_Oberleitg As Boolean
    Public Shared Vor_Winkel As Single
    Public Shared Vor_Abstand As Single
    Public Shared Vor_Radius As Single
    Public Shared Vor_LgBahnst As Short
    Public Shared Vor_WendeVerz As Short
    Public Shared Vor_AnmeldeVerz As Short
    Public Shared Vor_SignalFreigVerz As Short
    ''' <summary>
    ''' CByte rounds a fraction to the nearest even whole number, so 12.5 becomes 12 and 13.5
    ''' becomes 14, and any value above 255 throws OverflowException.
    ''' </summary>
    Public Shared Vor_MaxLaenge As Byte
    Public Shared Vor_MaxBreite As Byte
    Public Shared Vor_Bauausprae As Byte
    ''' <summary>
    ''' Char fields start as Chr(0), not as a space or any printable character.
    ''' </summary>
    Public Shared DezTrenn As Char

    Public Shared KzSymbolFehler As Boolean

    Public Shared GBS_Verfuegbar As Boolean
    Public Shared GBS_Gewuenscht As Boolean
    Public Shared GBS_AnzZeilen As Byte

    Public Shared KzRel1X_Anlage As Boolean

    Public Shared Symbol_Alt As Byte
    Public Shared Ausrichtung_Alt As Byte

    Public Shared KzDiPlaZeilenGeloescht As Boolean
    Public Shared KonfliktZeile As Byte

    Public Shared ExportErfolgt As Boolean
    Public Shared BS1_DKW_Laterne As Boolean
    Public Shared SigFuncBock As Boolean

    Public Shared KzExportAbbruch As Boolean

    Public Shared SigRicht51_WestOst As Image
    Public Shared SigRicht51_OstWest As Image
    Public Shared SigRicht35_WestOst As Image
    Public Shared SigRicht35_OstWest As Image
    Public Shared SigRicht17_WestOst As Image
    Public Shared SigRicht17_OstWest As Image
    Public Shared SigRicht12_WestOst As Image
    Public Shared SigRicht12_OstWest As Image
    Public Shared BockRicht51_WestOst As Image
    Public Shared BockRicht51_OstWest As Image
    Public Shared BockRicht35_WestOst As Image
    Public Shared BockRicht35_OstWest As Image
    Public Shared BockRicht17_WestOst As Image
    Public Shared BockRicht17_OstWest As Image
    Public Shared BockRicht12_WestOst As Image
    Public Shared BockRicht12_OstWest As Image
    Public Shared Pfeil_links_Aktiv As Image
    Public Shared Pfeil_links_Deakt As Image
    Public Shared Pfeil_rechts_Aktiv As Image
    Public Shared Pfeil_rechts_Deakt As Image
    Public Shared Pfeil_oben_Aktiv As Image
    Public Shared Pfeil_oben_Deakt As Image
    Public Shared Pfeil_unten_Aktiv As Image
    Public Shared Pfeil_unten_Deakt As Image

    Public Shared Winkel_BogenMass As Double
    Public Shared Winkel_Cos As Double
    Public Shared Winkel_Sin As Double

    Public Shared AnzSteuerGleise As Integer


    Public Shared AdrSchaltAuto As Short

    Public Shared CIDP As String
    Public Shared CIDOK As Boolean
    Public Shared CIDSL1 As String
    Public Shared CIDSL2 As String
    Public Shared CIDSLG As String
    Public Shared CIDArt As Char
    Public Shared CIDPgm As String
    Public Shared CIDTxt As String

    ''' <summary>
    ''' Storing these as Byte limits every X, Y, symbol and alignment value to 0 to 255, so a
    ''' position such as X = 300 cannot be stored; each of the four arrays is sized on its own by
    ''' ReDim, so code that indexes them together must give them the same length.
    ''' </summary>
    Public Shared GlTab_X() As Byte
    Public Shared GlTab_Y() As Byte
    Public Shared GlTab_Symbol() As Byte
    Public Shared GlTab_Ausrichtung() As Byte
    Public Shared DrSym_Grund As Image
    Public Shared DrSym_KippHori As Image
    Public Shared DrSym_KippVert As Image

    Public Shared GlAnl_EEPAnlage As String
    Public Shared GlAnl_Name As String
    Public Shared GlAnl_Stil As String
    Public Shared GlAnl_StilId As String
    Public Shared GlAnl_Oberleitung As Boolean
    Public Shared GlAnl_GlHoehe As Short
    Public Shared GlAnl_Abstand As Single
    Public Shared GlAnl_Winkel As Single
    Public Shared GlAnl_Radius As Single
    ''' <summary>
    ''' Decimal stores decimal fractions such as 0.1 exactly, while Single and Double store binary
    ''' approximations, so a Single length compared with a Decimal limit can differ in its last
    ''' digits.
    ''' </summary>
    Public Shared GlAnl_LaengeObj As Decimal
    Public Shared GlAnl_LaengeBahnst As Short
    Public Shared GlAnl_LaengeMax As Decimal
    Public Shared GlAnl_LaengeWarnKz As Boolean
    Public Shared GlAnl_LaengeWarnung As Decimal
    Public Shared GlAnl_BreiteMax As Decimal
    Public Shared GlAnl_BreiteWarnKz As Boolean
    Public Shared GlAnl_BreiteWarnung As Decimal
    Public Shared GlAnl_GBS_DiPlaAnalogie As Boolean
    Public Shared GlAnl_AnzBahnst_XAchse As Byte
    Public Shared GlAnl_PfadName As String

    Public Shared BloZielx_Low As Byte
    Public Shared BloZielx_High As Byte
    Public Shared BloZiely_Low As Byte
    Public Shared BloZiely_High As Byte

    ''' <summary>
    ''' Path strings stay Nothing until assigned; passing Nothing to Path.Combine throws
    ''' ArgumentNullException.
    ''' </summary>
    Public Shared Pfad_PlanEx As String
    Public Shared Pfad_EEP As String
    Public Shared Pfad_EEP_Unp As String
    Public Shared Pfad_PDF As String
    Public Shared Pfad_DarkTr As String
    Public Shared Pfad_Shop As String
    Public Shared Pfad_FM As String

    Public Shared EigColor As String

    Public Shared BSAufl As Char

    Public Shared StaZi_VerlVon_X As Byte
    Public Shared StaZi_VerlVon_Y As Byte
    Public Shared GlNrAnlage As Short
    Public Shared GlNrBlock As Short
    Public Shared DiPla_Index As Byte
    Public Shared DiPla_IndexZielGl As Byte
    Public Shared DiPla_StartZiel_OK As Boolean

    Public Shared AnzStrassen_SKM As Short
    Public Shared WeichenGrundSt_SKM() As Char

    Public Shared AnzSX_Aktuell As Byte
    Public Shared AnzSY_Aktuell As Byte

    Public Shared Tak_Index As Short

    Public Shared ZugInd As Short


    ''' <summary>
    ''' Shared Double fields keep their last values between calls, so a calculation that adds into
    ''' them has to set them back to 0 before it starts.
    ''' </summary>
    Public Shared Ges_Laenge_Gerade As Double
    Public Shared Ges_Laenge_Diagol As Double
    Public Shared Bogen_Laenge As Double
    Public Shared Sehnen_Laenge As Double
    Public Shared Weichen_Laenge_Diag As Double
    Public Shared Weichen_Lng_Gerade_Lang As Double
    Public Shared Weichen_Lng_Gerade_Kurz As Double
    Public Shared Mittel_Laenge_Gerade As Double
    Public Shared Mittel_Laenge_Diagol As Double
    Public Shared Hoehe_Diff As Double

    ''' <summary>
    ''' The option flags, texts and return flags come in three numbered groups of separate fields;
    ''' setting a flag without its text leaves the text at Nothing or at whatever an earlier caller
    ''' stored.
    ''' </summary>
    Public Shared Fehl_Code As String
    Public Shared Fehl_Art As Char
    Public Shared Fehl_Detail As Boolean
    Public Shared Fehl_KzOpt1 As Boolean
    Public Shared Fehl_TextOpt1 As String
    Public Shared Fehl_KzOpt2 As Boolean
    Public Shared Fehl_TextOpt2 As String
    Public Shared Fehl_KzOpt3 As Boolean
    Public Shared Fehl_TextOpt3 As String
    Public Shared Fehl_RetOpt1 As Boolean
    Public Shared Fehl_RetOpt2 As Boolean
    Public Shared Fehl_RetOpt3 As Boolean

    ''' <summary>
    ''' All these arrays are declared without a size; reading one before ReDim throws
    ''' NullReferenceException.
    ''' </summary>
    Public Shared Kno_AnzProKnoten() As Byte

    Public Shared Kno_LoeQA_PosX() As Byte
    Public Shared Kno_LoeQA_PosY() As Byte
    Public Shared Kno_LoeQB_PosX() As Byte
    Public Shared Kno_LoeQB_PosY() As Byte
    Public Shared Kno_LoeQC_PosX() As Byte
    Public Shared Kno_LoeQC_PosY() As Byte
    Public Shared Kno_LoeQD_PosX() As Byte
    Public Shared Kno_LoeQD_PosY() As Byte

    ''' <summary>
    ''' ReDim sets every Boolean element to False, and ReDim Preserve keeps the existing elements
    ''' and sets only the new ones to False.
    ''' </summary>
    Public Shared Kno_KzFrei() As Boolean

    Public Shared Wei_AnzProWeiche() As Byte
    Public Shared Wei_FahrSchema() As String
    Public Shared Wei_Symbol() As Byte
    Public Shared Wei_Ausrichtung() As Byte
    Public Shared Wei_PosX() As Byte
    Public Shared Wei_PosY() As Byte
    Public Shared Wei_Status() As Char
    Public Shared Wei_KzFrei() As Boolean

    Public Shared Pas_AnzProPassZie() As Byte
    ''' <summary>
    ''' Because the reference arrays hold Short values, they accept negative numbers, unlike the
    ''' Byte position arrays above.
    ''' </summary>
    Public Shared WeiRef_SchaZiNr() As Short
    Public Shared WeiRef_SchaZiGl_X() As Short
    Public Shared WeiRef_SchaZiGl_Y() As Short
    Public Shared KnoRef_SchaZiNr() As Short
    Public Shared KnoRef_SchaZiGl_X() As Short
    Public Shared KnoRef_SchaZiGl_Y() As Short


    ''' <summary>
    ''' ReDim Preserve can change only the last dimension of these two-dimensional arrays; keeping
    ''' the data while changing the first dimension needs a new array and an element-by-element
    ''' copy.
    ''' </summary>
    Public Shared GBSSym_Nr(,) As String
    Public Shared GBSSym_Name(,) As String
    Public Shared GBSSym_Typ(,) As String
    Public Shared GBSSym_GGA(,) As Byte
    Public Shared GBSSym_GWF(,) As Byte
    Public Shared GBSSym_GWA(,) As Byte
    Public Shared GBSSym_GWX(,) As Byte
    Public Shared GBSSym_GKG(,) As Byte
    Public Shared GBSSym_GKD(,) As Byte
    Public Shared GBSSym_GKAG(,) As Byte
    Public Shared GBSSym_GKGA(,) As Byte
    Public Shared GBSSym_GDO(,) As Byte
    Public Shared GBSSym_GDU(,) As Byte
    Public Shared GBSSym_RGA(,) As Byte
    Public Shared GBSSym_RWF(,) As Byte
    Public Shared GBSSym_RWA(,) As Byte
    Public Shared GBSSym_RWX(,) As Byte
    Public Shared GBSSym_RKG(,) As Byte
    Public Shared GBSSym_RKD(,) As Byte
    Public Shared GBSSym_RKAG(,) As Byte
    Public Shared GBSSym_RKGA(,) As Byte
    Public Shared GBSSym_RDO(,) As Byte
    Public Shared GBSSym_RDU(,) As Byte

    ''' <summary>
    ''' These arrays of different element types are resized separately, so a ReDim on one leaves the
    ''' lengths of the others unchanged.
    ''' </summary>
    Public Shared GBS_GleisNr() As Short
    Public Shared GBS_PosInGleis() As Single
    Public Shared GBS_Name() As String
    Public Shared GBS_Typ() As String
    Public Shared GBS_SigNr() As Short
    Public Shared GBS_KoZiNr() As String
    Public Shared GBS_KeyIdNr() As String

    Public Shared GBS_Index As Short

    ''' <summary>
    ''' Lat_GleisNr and Lat_Parm are two separate arrays; giving one a new size with ReDim does not
    ''' change the size of the other.
    ''' </summary>
    Public Shared Lat_GleisNr() As Short
    Public Shared Lat_Parm() As Char

End Class
