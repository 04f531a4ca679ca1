' Holds the shared state of PlanEx_Main as Shared fields: a 101 by 101 cell grid of parallel
' GlAnl_ arrays, tables of DiPla_ arrays indexed 0 to 100, the StaZi_, Tak_ and block tables,
' symbol image tables, and a set of Boolean flags. Because every field is Shared, all instances
' and methods of the partial class read and write one copy. Parallel arrays are linked only by
' using the same index. P00_GrundstGleisanlage calls P57_GleisTabellenGrundstellen, then
' P55_DienstPlanLoeschen(True), and only then copies the current length, width and track count
' into the edit form.
Imports System.Globalization.CultureInfo
Imports System.Security.Cryptography

Imports System.Drawing.Printing
Imports System.Math
Partial Public Class PlanEx_Main

    Public Shared sTest As Boolean = False

    'aktuelle Programmversion PLAN.EX
    Public Shared Pgm_Version As String = "PLX271-V2.7.173/20.10.2012"
    Public Shared Anlage_Version As String = "PLX000-V2.7.173/TT.MM.JJJJ/ME/TT.MM.JJJJ/HH.MM.SS/nn/nn/nn/nn"


    ''' <summary>
    ''' VB array declarations give the upper bound, not the count, so (4) holds five images, indexed
    ''' 0 to 4; the same applies to every array below.
    ''' </summary>
    Public Shared GlSym_Temp(4) As Image

    Public Shared Symbol_Auswahl As Byte = 255
    Public Shared Symbol_Ausrichtung As Byte = 0
    Public Shared GrPlanTab As Int16 = 5100
    Public Shared GrPlanQua As Int16 = 51

    ''' <summary>
    ''' These flags are Shared, so a value set from one form is the value every other form and
    ''' method sees.
    ''' </summary>
    Public Shared KzEditForm As Boolean = False
    Public Shared KzDienstForm As Boolean = False
    Public Shared KzExportForm As Boolean = False
    Public Shared KzAutoForm As Boolean = False
    Public Shared KzFehler As Boolean = False

    ''' <summary>
    ''' As New on a Shared field creates each form once, when the class's shared fields are
    ''' initialized. Every later use gets that same instance rather than a new form.
    ''' </summary>
    Public Shared FormDiPlaAnalyse As New Form10
    Public Shared FormMoveDiePlaZeile As New Form15
    Public Shared FormAendDiePlaZeile As New Form21
    Public Shared FormDiPlaKonflikte As New Form35

    Public Shared EEP_Version7 As Boolean = True
    Public Shared EEP_Version8 As Boolean = False

    ''' <summary>
    ''' Each name has its own As clause, so only RB1 and RB3 get the initializer True; RB2 and RB4
    ''' keep the Boolean default False.
    ''' </summary>
    Public Shared RB1 As Boolean = True, RB2 As Boolean, RB3 As Boolean = True, RB4 As Boolean
    Public Shared KzLoeschen As Boolean
    Public Shared KzEckpunkte As Boolean
    Public Shared KzBauStop As Boolean
    Public Shared KzVeraendert As Boolean
    Public Shared KzSaveStop As Boolean
    Public Shared KzGeneralStop As Boolean
    Public Shared KzSignalStopp As Boolean
    ''' <summary>
    ''' The single As Byte covers all three arrays. ValiTab and GlNrTab hold 17 × 4 × 7 = 476
    ''' entries each, while GlNrTab_SK's last index runs to 8, giving 17 × 4 × 9 = 612.
    ''' </summary>
    Public Shared ValiTab(16, 3, 6), GlNrTab(16, 3, 6), GlNrTab_SK(16, 3, 8) As Byte
    Public Shared AnzZiele As Byte
    Public Shared KontMerker(6) As Boolean
    Public Shared ParmWinkel As Byte = 255

    Public Shared SigName_DKW As String = "DKW-Signal_Alt"

    Public Shared GBS_Hoehe As Int16 = 100
    ''' <summary>
    ''' Two fields are declared on this line, each with its own type and start value: GBS_GleisID
    ''' starts at 421 and WeichenNr at 1.
    ''' </summary>
    Public Shared GBS_GleisID As Int16 = 421, WeichenNr As Int16 = 1
    Public Shared GBS_GleisID_Ausw(4) As Int16
    Public Shared GBS_SynchronZeit As Byte = 15
    Public Shared GBS_DiePlaAnalogie As Boolean = True


    ''' <summary>
    ''' The bound 100 matches the first dimension of the DiPla_ arrays, so there is one flag for
    ''' each DiPla_ row index 0 to 100.
    ''' </summary>
    Public Shared DiPlaLoeschZeilen(100) As Boolean

    Public Shared DKWLatNr As Int16 = 9902
    ''' <summary>
    ''' No As clause is given, and type inference does not apply to class fields, so KzGruDaAend is
    ''' typed Object and holds a boxed False rather than a Boolean.
    ''' </summary>
    Public Shared KzGruDaAend = False


    Public Shared CIDTX As String = "‚¥’" & ChrW(&HA0) & "y«pµ´Âe¾§œ¢Q™™˜¬" & ChrW(&H9D) & ChrW(&HA0) & "Yt¡¡£ÅÀ¦ÀeÆ›š˜¥U–¥ž¡™ž¤•œ"

    Public Shared KnotenAnzGes As Int16 = 0

    ''' <summary>
    ''' 4 × 17 × 4 = 272 image slots. Every slot is Nothing until it is assigned.
    ''' </summary>
    Public Shared GlSym_Bild(3, 16, 3) As Image
    ''' <summary>Variant index (third index) of GlSym_Bild: Hp0 is the plain (Norm) variant.</summary>
    Public Enum SigFunktion
        Hp0 = 0
    End Enum
    ''' <summary>
    ''' Both Char fields are set from one-character String literals rather than "W"c or "L"c, so
    ''' each gets the first character of its string through String-to-Char conversion.
    ''' </summary>
    Public Shared GlSym_OstWest As Char = "W"
    Public Shared GlSym_LinksRechts As Char = "L"
    Public Shared GlSym_Grund(3) As Image
    Public Shared GlSym_Block(3) As Image
    Public Shared GlSym_AnzGlTyp(15, 3) As Byte

    Public Shared GlSym_BahnstGlTeile(9) As Decimal
    Public Shared GlSym_WeiStra(3, 24) As Image
    Public Shared GlSym_Steu(12, 1) As Image

    ''' <summary>
    ''' KoSym_KzAktiviert's bound 7 equals the first bound of KoSym_Bild, and DrSym_KzAktiviert's
    ''' bound 3 equals the second bound of DrSym_Bild.
    ''' </summary>
    Public Shared KoSym_Bild(7, 1) As Image
    Public Shared KoSym_KzAktiviert(7) As Boolean
    Public Shared DrSym_Bild(13, 3) As Image
    Public Shared DrSym_KzAktiviert(3) As Boolean

    ''' <summary>
    ''' Each GlAnl_ array has bounds (100, 100), so 101 × 101 = 10,201 entries. Because the bounds
    ''' are the same, one index pair addresses the matching entry in every GlAnl_ array.
    ''' </summary>
    Public Shared GlAnl_GleisSymbol(100, 100), GlAnl_Ausrichtung(100, 100) As Byte
    Public Shared GlAnl_Markiert(100, 100), GlAnl_FehlerNr(100, 100), GlAnl_StartZiel(100, 100) As Byte
    Public Shared GlAnl_GleisNummer(100, 100), GlAnl_GleisNrBlock(100, 100), GlAnl_LfdWeicheId(100, 100) As Int16
    Public Shared GlAnl_Ziel(100, 100), GlAnl_WendeGleis(100, 100) As Boolean
    Public Shared GlAnl_Start(100, 100) As Byte
    Public Shared GlAnl_ZielKonflikt(100, 100) As Boolean
    ''' <summary>
    ''' String arrays start with every element Nothing, not an empty string, until a value is
    ''' stored.
    ''' </summary>
    Public Shared GlAnl_Knoten(100, 100) As String
    Public Shared GlAnl_Laterne(100, 100) As String

    Public Shared GlAnl_DKWLat(100, 100) As Char
    Public Shared GlAnl_DKWLatNr(100, 100) As Int16
    Public Shared GlAnl_GBS_Symbol(100, 100) As Int16
    Public Shared GlAnl_GBS_FreiKo(100, 100) As Byte
    Public Shared GlAnl_GBS_ResKon(100, 100) As Byte

    ''' <summary>
    ''' The single As Byte applies to every name in the list, so all six coordinates are Byte. The
    ''' _Alt values start at 255, which lies outside the grid range 0 to 100 and so matches no cell.
    ''' Posx/Posy are the current marked cell. P13 treats 0 and 100 as the edges.
    ''' </summary>
    Public Shared Glx_Low, Glx_High, Gly_Low, Gly_High, Posx, Posy As Byte, Posx_Alt As Byte = 255, Posy_Alt As Byte = 255
    Public Shared GlAnl_AnzGleiseAkt As Int16
    ''' <summary>
    ''' P00 shows these with "###0.000", which gives at least one integer digit and exactly three
    ''' decimals: 12.5 becomes "12.500" and 0.25 becomes "0.250". The decimal separator comes from
    ''' the current culture.
    ''' </summary>
    Public Shared GlAnl_LaengeAkt, GlAnl_BreiteAkt As Decimal
    Public Shared GlAnl_EndGleiseOst(100), GlAnl_EndGleiseWest(100) As Byte

    ''' <summary>
    ''' These start at 255, the same out-of-grid start value used for Posx_Alt and Posy_Alt.
    ''' </summary>
    Public Shared Blockx_Low As Byte = 255
    Public Shared Blockx_High As Byte = 255
    Public Shared Blocky_Low As Byte = 255
    Public Shared Blocky_High As Byte = 255
    Public Shared BloZix As Byte = 255
    Public Shared BloZiy As Byte = 255

    ''' <summary>
    ''' StaZi_ arrays and ZielRef share the bound 51, giving entries 0 to 51.
    ''' </summary>
    Public Shared StaZi_Gleis_X(51), StaZi_Gleis_Y(51), StaZi_Gleis_P(51) As Byte
    Public Shared StaZi_GleisRicht(51) As Char
    Public Shared StaZi_KontaktAdrAnmeld(51), StaZi_KontaktAdrAbmeld(51) As Single
    Public Shared StaZi_SchaSi_X(51), StaZi_SchaSi_Y(51) As Int16
    Public Shared StaZi_KontRichtAnmeld(51), StaZi_KontRichtAbmeld(51) As Byte
    Public Shared StaZi_Signal(51) As String
    Public Shared StaZi_SigKzFunc(51) As Boolean
    ''' <summary>
    ''' StaZi_SigFunCode and StaZi_SigFunName have the same (51, 10) shape, so a code and a name at
    ''' one index pair belong together.
    ''' </summary>
    Public Shared StaZi_SigFunCode(51, 10) As Byte
    Public Shared StaZi_SigFunName(51, 10) As String
    Public Shared StaZi_StopSignalNr(51) As Int16

    Public Shared StaZi_GBS_Start(51), StaZi_GBS_Ziel(51), StaZi_GBS_Signal(51), StaZi_GBS_RiUm(51) As Int16
    Public Shared StaZi_GBS_StartAuswWeiNr(51), StaZi_GBS_StartAuswWeiGl(51) As Int16
    Public Shared StaZi_GBS_ZielAuswWeiNr(51), StaZi_GBS_ZielAuswWeiGl(51) As Int16
    Public Shared StaZi_GBS_Ausschluss(51) As Boolean

    ''' <summary>
    ''' A bound of 0 gives a single element. GleisTeil_Ind and GleisTeil_Dim are Byte, so any index
    ''' kept in them is limited to 0 to 255.
    ''' </summary>
    Public Shared GleisTeilX_Low(0), GleisTeilX_High(0), GleisTeilY_Low(0), GleisTeilY_High(0) As Byte
    Public Shared GleisTeil_Ind, GleisTeil_Dim As Byte

    Public Shared DiPla_StartGleis(100), DiPla_ZielGleise(100, 7), DiPla_AnzAltZielGleise(100) As Byte
    ''' <summary>
    ''' Each DiPla_Weg_ array has 101 × 8 × 11 = 8,888 entries. The third index runs 0 to 10, the
    ''' value DiPla_DimWeg holds.
    ''' </summary>
    Public Shared DiPla_Weg_X(100, 7, 10), DiPla_Weg_Y(100, 7, 10) As Byte
    Public Shared DiPla_Weg_N(100, 7, 10), DiPla_Weg_M(100, 7, 10), DiPla_Weg_S(100, 7, 10) As Boolean
    Public Shared DiPla_Weg_V(100, 7, 10), DiPla_Weg_W(100, 7, 10), DiPla_Weg_R(100, 7, 10) As Char
    Public Shared DiPla_ZielGleisPlus(100), DiPla_ZweitWeg(100) As Boolean
    Public Shared DiPla_Filter(100, 10) As String

    Public Shared DiPla_RichtUmkehr(100) As Boolean
    Public Shared DiPla_Verzoegerung(100), DiPla_WendeVerz(100) As Int16
    Public Shared DiPla_Prioritaet(100) As Boolean
    Public Shared DiPla_StandFilter(100) As Boolean
    Public Shared DiPla_RoutenFilter(100) As Boolean
    Public Shared DiPla_SigStHalt(100), DiPla_SigStFahrt(100) As Byte
    Public Shared DiPla_Sigkmh(100) As Int16
    Public Shared DiPla_SigStFoZiHalt(100), DiPla_SigStFoZiFahrt(100) As Byte
    Public Shared DiPla_SigFokmh(100) As Int16
    Public Shared DiPla_KzSoundH(100) As Boolean
    Public Shared DiPla_SoundNameH(100) As String
    Public Shared DiPla_KzSoundF(100) As Boolean
    Public Shared DiPla_SoundNameF(100) As String
    Public Shared DiPla_StreGesch(100) As Int16
    ''' <summary>
    ''' DiPla_DimWeg and DiPla_DimFilter start at 10, equal to the last bounds of DiPla_Weg_* and
    ''' DiPla_Filter.
    ''' </summary>
    Public Shared DiPla_DimWeg As Byte = 10, DiPla_DimFilter As Byte = 10

    ''' <summary>
    ''' The last dimension has bound 0, so each row and index pair has a single slot. The Byte Ind
    ''' and Dim fields below start at 0.
    ''' </summary>
    Public Shared DiPla_KonfliktKnoten(100, 7, 0), DiPla_KonfliktKnoWeg1(100, 7, 0), DiPla_KonfliktKnoWeg2(100, 7, 0) As Int16
    Public Shared DiPla_GemKnotenKonflikte(100, 0), DiPla_AnzGemAltKnotenKonflikte(100) As Int16
    Public Shared DiPla_IndKnoten, DiPla_IndKnoWeg1, DiPla_IndKnoWeg2 As Byte
    Public Shared DiPla_DimKnoten, DiPla_DimKnoWeg1, DiPla_DimKnoWeg2, DiPla_DimGemKnoten As Byte

    Public Shared DiPla_KonfliktWeichen(100, 7, 0), DiPla_KonfliktWeichWeg1(100, 7, 0), DiPla_KonfliktWeichWeg2(100, 7, 0) As Int16
    Public Shared DiPla_GemWeichenKonflikte(100, 0) As Int16
    Public Shared DiPla_IndWeichen, DiPla_IndWeichWeg1, DiPla_IndWeichWeg2 As Byte
    Public Shared DiPla_DimWeichen, DiPla_DimWeichWeg1, DiPla_DimWeichWeg2, DiPla_DimGemWeichen As Byte

    Public Shared DiPla_KonfliktPassZie(100, 7, 0), DiPla_KonfliktPassZieWeg1(100, 7, 0), DiPla_KonfliktPassZieWeg2(100, 7, 0) As Int16
    Public Shared DiPla_GemPassZieKonflikte(100, 0), DiPla_AnzGemAltPassZieKonflikte(100) As Int16
    Public Shared DiPla_IndPassZie, DiPla_IndPassZieWeg1, DiPla_IndPassZieWeg2 As Byte
    Public Shared DiPla_DimPassZie, DiPla_DimPassZieWeg1, DiPla_DimPassZieWeg2, DiPla_DimGemPassZie As Byte

    Public Shared DiPla_KonfliktWeiStat(100, 7, 0), DiPla_KonfliktWeiRich(100, 7, 0), DiPla_KonfliktWeiVerz(100, 7, 0) As Char
    Public Shared DiPla_KonfliktWeiSymb(100, 7, 0), DiPla_KonfliktWeiAusr(100, 7, 0) As Byte
    Public Shared DiPla_KonfliktWeiStatWeg1(100, 7, 0), DiPla_KonfliktWeiRichWeg1(100, 7, 0), DiPla_KonfliktWeiVerzWeg1(100, 7, 0) As Char
    Public Shared DiPla_KonfliktWeiSymbWeg1(100, 7, 0), DiPla_KonfliktWeiAusrWeg1(100, 7, 0) As Byte
    Public Shared DiPla_KonfliktWeiStatWeg2(100, 7, 0), DiPla_KonfliktWeiRichWeg2(100, 7, 0), DiPla_KonfliktWeiVerzWeg2(100, 7, 0) As Char
    Public Shared DiPla_KonfliktWeiSymbWeg2(100, 7, 0), DiPla_KonfliktWeiAusrWeg2(100, 7, 0) As Byte

    Public Shared DiPla_GemWeiKonStat(100, 0), DiPla_GemWeiKonRich(100, 0), DiPla_GemWeiKonVerz(100, 0) As Char
    Public Shared DiPla_GemWeiKonSymb(100, 0), DiPla_GemWeiKonAusr(100, 0) As Byte

    Public Shared DiPla_AnzGemAltWeiKonflikte(100) As Int16

    Public Shared GBS_WeiStra_Start(0), GBS_WeiStra_Ziel(0) As Byte
    Public Shared GBS_WeiStra_Richt(0) As Char
    ''' <summary>
    ''' Each name carries its own As clause: GBS_WeiStra_ErstStep and GBS_WeiStra_AnmWeich_Y are
    ''' Int16, while GBS_WeiStra_AnmWeich_X is Byte.
    ''' </summary>
    Public Shared GBS_WeiStra_ErstStep(0) As Int16, GBS_WeiStra_AnmWeich_X(0) As Byte, GBS_WeiStra_AnmWeich_Y(0) As Int16
    Public Shared GBS_WeiStra_Ind, GBS_WeiStra_Dim As Int16

    Public Shared GBS_WeiStep_X(0), GBS_WeiStep_Y(0) As Byte
    Public Shared GBS_WeiStep_N(0), GBS_WeiStep_M(0), GBS_WeiStep_S(0) As Boolean
    Public Shared GBS_WeiStep_V(0), GBS_WeiStep_W(0), GBS_WeiStep_R(0) As Char
    Public Shared GBS_WeiStep_Ind, GBS_WeiStep_Dim As Int16



    ''' <summary>
    ''' The one As Byte covers the two arrays and also AllgWeiAus_Ind and AllgWeiAus_Dim.
    ''' </summary>
    Public Shared AllgWeiAusStart(0), AllgWeiAusZiel(0), AllgWeiAus_Ind, AllgWeiAus_Dim As Byte
    Public Shared WeiGruSt_SKM_Dim As Int16

    ''' <summary>
    ''' GBlock_ arrays share the shape (15, 3, 7), which is 16 × 4 × 8 = 512 entries each. SBlock_
    ''' below uses (12, 1, 7), which is 13 × 2 × 8 = 208 entries.
    ''' </summary>
    Public Shared GBlock_LfdGlNr(15, 3, 7) As Byte
    Public Shared GBlock_Adresse(15, 3, 7), GBlock_Laenge(15, 3, 7) As Single
    Public Shared GBlock_GleisTyp(15, 3, 7), GBlock_KzHoehe(15, 3, 7), GBlock_KzWinkel(15, 3, 7), GBlock_Kruemmung(15, 3, 7) As Byte
    Public Shared GBlock_Ext_Anf(15, 3, 7), GBlock_Ext_End(15, 3, 7), GBlock_Int_Anf(15, 3, 7), GBlock_Int_End(15, 3, 7) As Byte
    Public Shared GBlock_Int_Abz(15, 3, 7), GBlock_Int_Koa(15, 3, 7), GBlock_Fol_Anf(15, 3, 7), GBlock_Fol_End(15, 3, 7) As Byte
    Public Shared GBlock_Fol_Abz(15, 3, 7), GBlock_Fol_Koa(15, 3, 7) As Byte
    Public Shared BlockTab_HoehenDiff(4), BlockTab_AbzwWinkel(5, 3), BlockTab_Kruemmung(2) As Double

    Public Shared Tak_ZielTyp(10), Tak_Typ(10) As Char
    Public Shared Tak_ZielNr(10), Tak_ZielAdresse(10), Tak_EEPKontaktZiel(10), Tak_EEPKeyId(10) As Int16
    Public Shared Tak_KontaktAdresseTyp(10) As Char
    Public Shared Tak_KontaktAdresse(10) As Int16
    Public Shared Tak_AdrInGleis(10) As Single
    Public Shared Tak_Richtung(10) As Byte
    Public Shared Tak_Funktion(10) As Char
    Public Shared Tak_AnfangOderEnde(10) As Char
    Public Shared Tak_Verzoegerung(10) As Int16
    Public Shared Tak_Umkehr(10) As Boolean
    Public Shared Tak_Filter(10) As String

    Public Shared Tak_Route(10) As String
    Public Shared Tak_Signal(10) As String
    Public Shared Tak_SigHalt(10), Tak_SigFahrt(10) As Byte

    ''' <summary>
    ''' Tak_Dimension starts at 10, equal to the bound of the Tak_ arrays; ZugDim likewise equals
    ''' ZugTab's bound.
    ''' </summary>
    Public Shared Tak_BedSchaltNr(10) As Int16, Tak_BedValue(10) As Byte, Tak_Dimension As Int16 = 10
    Public Shared ZugTab(10) As String, ZugDim As Int16 = 10

    ''' <summary>
    ''' The first As Byte covers the two Zei arrays, and the second As String covers the two Fil
    ''' arrays.
    ''' </summary>
    Public Shared DiWid_DiPlaZeiQ(10), DiWid_DiPlaZeiZ(10) As Byte, DiWid_DiPlaFilQ(10), DiWid_DiPlaFilZ(10) As String


    ''' <summary>
    ''' DiWid_Dimen starts at 10, the bound of the four DiWid_ arrays.
    ''' </summary>
    Public Shared DiWid_Index As Int16, DiWid_Dimen As Int16 = 10
    Public Shared Fehl_Inserts(10) As String

    Public Shared BuGrund(3, 52), BuStart(3, 52), BuZiel(3, 52), BuAusschl(3, 52), BuBlau(3, 52) As Image
    Public Shared BuSteuRot(52), BuSteuGruen(52), BuSteuBlau(52) As Image

    ''' <summary>
    ''' Kno_Q and Kno_Z have bound 30 and Kno_Sarea has bound 200, all String. The eight Kno_Q...Fu
    ''' and Kno_Q...Ls arrays are Char with bound 200.
    ''' </summary>
    Public Shared Kno_Q(30), Kno_Z(30), Kno_Sarea(200) As String, Kno_QAFu(200), Kno_QBFu(200), Kno_QCFu(200), Kno_QDFu(200), Kno_QALs(200), Kno_QBLs(200), Kno_QCLs(200), Kno_QDLs(200) As Char
    Public Shared Kno_SymAQ(160), Kno_GART(160) As String
    Public Shared Kno_Ind, Kno_Dim As Int16

    Public Shared Wei_Ind, Wei_Dim As Int16
    Public Shared Pas_Ind, Pas_Dim As Int16
    Public Shared ZielRef(51) As Int16

    Public Shared GBS_Dimension As Int16
    Public Shared Lat_Ind, Lat_Dim As Int16

    Public Shared SBlock_LfdGlNr(12, 1, 7) As Byte, SBlock_Adresse(12, 1, 7) As Single, SBlock_Laenge(12, 1, 7) As Single
    Public Shared SBlock_GleisTyp(12, 1, 7), SBlock_KzHoehe(12, 1, 7), SBlock_KzWinkel(12, 1, 7), SBlock_Kruemmung(12, 1, 7) As Byte
    Public Shared SBlock_Ext_Anf(12, 1, 7), SBlock_Ext_End(12, 1, 7), SBlock_Int_Anf(12, 1, 7), SBlock_Int_End(12, 1, 7) As Byte
    Public Shared SBlock_Int_Abz(12, 1, 7), SBlock_Int_Koa(12, 1, 7), SBlock_Fol_Anf(12, 1, 7), SBlock_Fol_End(12, 1, 7) As Byte
    Public Shared SBlock_Fol_Abz(12, 1, 7), SBlock_Fol_Koa(12, 1, 7) As Byte

    Public Shared WeiGleisNr(10) As Int16
    Public Shared WeiGleisGrust(10) As Char
    ''' <summary>
    ''' WeiGleisNrDim starts at 10, the bound of WeiGleisNr and WeiGleisGrust.
    ''' </summary>
    Public Shared WeiGleisNrDim As Int16 = 10

    Public Shared Test_Byte(10) As Byte
    Public Shared Test_Char(10) As Char
    Public Shared Test_Short(10) As Int16
    Public Shared Test_String(10) As String
    Public Shared Test_Single(10) As Single
    Public Shared Test_Long(10) As Long

    ''' <summary>
    ''' MyForm is taken ByRef but is never reassigned, so the caller's variable still refers to the
    ''' same form afterwards.
    ''' </summary>
    Public Shared Sub P00_GrundstGleisanlage(ByRef MyForm As Form1_EditMain)
        P57_GleisTabellenGrundstellen()
        P55_DienstPlanLoeschen(True)
        ' The text boxes are filled only after both calls above have run, so they show the values
        ' as those calls leave them.
        MyForm.TextBox3.Text = GlAnl_LaengeAkt.ToString("###0.000")
        MyForm.TextBox4.Text = GlAnl_BreiteAkt.ToString("###0.000")
        ' "####0" gives at least one digit and no group separators: 0 becomes "0" and 1234 becomes
        ' "1234".
        MyForm.TextBox6.Text = GlAnl_AnzGleiseAkt.ToString("####0")
        ' Refresh repaints the group box at once, so the three new texts are drawn without waiting
        ' for a later paint.
        MyForm.GroupBox5.Refresh()
    End Sub

End Class
