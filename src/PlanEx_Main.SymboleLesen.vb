Imports System.Math

Partial Public Class PlanEx_Main

#Region "Lesen der Symbole"

    '********************
    Public Shared Sub P01_Lesen_Symbole(ByRef MyForm As Form3_Main)
        '********************

        Dim Graphik As Graphics
        ' Fills every symbol image array from files under Pfad_PlanEx & "Symbole\". The path is
        ' joined without a separator, so Pfad_PlanEx must end with one. Image.FromFile throws for
        ' a missing file or an unreadable format. Nothing is caught here, so a failure stops the
        ' method midway and every array filled after that point stays unset. Image.FromFile keeps
        ' each file open until its image is disposed, so the symbol files stay locked while these
        ' images are held.
        Dim Gr_breit As Short
        ' Gr_breit and Gr_hoch hold the edge of one square tile for the section being cut. Each
        ' cutting section sets both to the same value, 12, 17, 35 or 51, before it reads a strip,
        ' and every offset and tile size below is taken from them.
        Dim Gr_hoch As Short
        ' K_Art is used only in the rotation step near the end, where it walks slots 1 to 3 of
        ' DrSym_Bild, so a Byte covers its range.
        Dim K_Art As Byte
        ' LBild holds the strip of the current section. Each new load replaces the reference, so
        ' the loops that follow read only the strip loaded just before them.
        Dim LBild As Bitmap
        ' SymGraphik is the drawing surface for the control symbols and for the scratch canvas in
        ' the rotation step. Graphik serves every other cut, including the write-back after
        ' rotation.
        Dim SymGraphik As Graphics

        ' Typ is reused as a counter in three roles: symbol index when the GlSym_Bild canvases are
        ' created, symbol or bundle index for GlSym_WeiStra and the bundle arrays, and type index
        ' for the control symbols.
        Dim Typ As Short = 0
        ' XRaster is the left edge of a tile inside a GlSym strip, Symbol × Gr_breit. The widest
        ' such offset here is 24 × 51 = 1224, well inside the Short range.
        Dim XRaster As Short
        ' Zoom has two roles. In the canvas fill loop it walks the variant index, and from the
        ' cutting sections on it is the size level 0 to 3 that selects the first index of every
        ' size-indexed array.
        Dim Zoom As Short = 0
        ' Symbol is the tile index within a strip. Later it also counts the control rows and the
        ' rotation kinds, and it is reset before each of those uses.
        Dim Symbol As Short = 0
        ' YRaster is never changed, so every strip is read from its top row only. All tiles in a
        ' strip sit side by side in one row.
        Dim YRaster As Short = 0
        ' Abstand plays the same role as XRaster for the bundle and control strips.
        Dim Abstand As Short

        '--------------------------------
        ' Normales Bild laden (Zoom = 0)
        '--------------------------------
        GlSym_Grund(0) = P48_BildLaden(Pfad_PlanEx & "Symbole\SymNorm12_Grund.bmp")
        ' The order of these four loads fixes the size index used by every size-indexed array in
        ' this method: 0 is 12 px, 1 is 17 px, 2 is 35 px and 3 is 51 px.
        GlSym_Grund(1) = P48_BildLaden(Pfad_PlanEx & "Symbole\SymNorm17_Grund.bmp")
        GlSym_Grund(2) = P48_BildLaden(Pfad_PlanEx & "Symbole\SymNorm35_Grund.bmp")
        GlSym_Grund(3) = P48_BildLaden(Pfad_PlanEx & "Symbole\SymNorm51_Grund.bmp")
        '--------------------------------
        ' Blockbild laden (Zoom = 0)
        '--------------------------------
        GlSym_Block(0) = P48_BildLaden(Pfad_PlanEx & "Symbole\SymBlock12_Grund.bmp")
        ' GlSym_Block follows the same size index as GlSym_Grund but loads the Block base files.
        ' This method draws nothing onto either array, so both keep their images as loaded.
        GlSym_Block(1) = P48_BildLaden(Pfad_PlanEx & "Symbole\SymBlock17_Grund.bmp")
        GlSym_Block(2) = P48_BildLaden(Pfad_PlanEx & "Symbole\SymBlock35_Grund.bmp")
        GlSym_Block(3) = P48_BildLaden(Pfad_PlanEx & "Symbole\SymBlock51_Grund.bmp")


        '------------------------------------
        ' Homogener Grubnd laden (Zoom = 0)
        '------------------------------------
        Typ = 0
        ' GlSym_Bild(size, symbol, variant): the first index is the size level (12, 17, 35, 51
        ' px), the second is symbol 0 to 16, and the third is variant 0 to 3, matching the Norm,
        ' Mark, Block and Fehler strips cut below. In this fill loop Typ walks the symbol index
        ' and Zoom walks the variant index. Each slot gets its own Image.FromFile instance because
        ' tiles are drawn into it later. If one instance were shared, every slot would show the
        ' last tile drawn.
        Do
            ' Zoom is reset before each inner loop because the previous loop leaves it at 4.
            ' Do…Loop Until runs its body once before testing, so without the reset the body would
            ' address variant index 4.
            Zoom = 0
            Do
                ' Level 0 canvases come from the 12 px base file. The base image's size bounds
                ' what a later DrawImage can show, because anything drawn past its edges is
                ' clipped.
                GlSym_Bild(0, Typ, Zoom) = P48_BildLaden(Pfad_PlanEx & "Symbole\SymNorm12_Grund.bmp")
                Zoom += 1
            Loop Until Zoom > 3
            Zoom = 0
            Do
                ' Level 1 canvases use the 17 px base file. Each variant slot is filled by a
                ' separate load call.
                GlSym_Bild(1, Typ, Zoom) = P48_BildLaden(Pfad_PlanEx & "Symbole\SymNorm17_Grund.bmp")
                Zoom += 1
            Loop Until Zoom > 3
            Zoom = 0
            Do
                ' Level 2 takes the 35 px base file.
                GlSym_Bild(2, Typ, Zoom) = P48_BildLaden(Pfad_PlanEx & "Symbole\SymNorm35_Grund.bmp")
                Zoom += 1
            Loop Until Zoom > 3
            Zoom = 0
            Do
                ' Level 3 takes the 51 px base file, the largest canvas size used for symbol tiles
                ' here.
                GlSym_Bild(3, Typ, Zoom) = P48_BildLaden(Pfad_PlanEx & "Symbole\SymNorm51_Grund.bmp")
                Zoom += 1
            Loop Until Zoom > 3

            ' After 17 outer passes Typ reaches 17 and the loop ends, having created 17 × 4 sizes
            ' × 4 variants = 272 GlSym_Bild canvases.
            Typ += 1
        Loop Until Typ > 16

        ' GlSym_WeiStra(size, symbol) holds 25 symbols, 0 to 24, per size level.
        Typ = 0
        ' Each pass creates one GlSym_WeiStra canvas per size level for symbol Typ, 25 × 4 = 100
        ' canvases in total.
        Do
            GlSym_WeiStra(0, Typ) = P48_BildLaden(Pfad_PlanEx & "Symbole\SymNorm12_Grund.bmp")
            GlSym_WeiStra(1, Typ) = P48_BildLaden(Pfad_PlanEx & "Symbole\SymNorm17_Grund.bmp")
            GlSym_WeiStra(2, Typ) = P48_BildLaden(Pfad_PlanEx & "Symbole\SymNorm35_Grund.bmp")
            GlSym_WeiStra(3, Typ) = P48_BildLaden(Pfad_PlanEx & "Symbole\SymNorm51_Grund.bmp")

            ' The exit after Typ 24 matches the 25 tiles cut from each Fahr strip later, so every
            ' tile has a canvas to land on.
            Typ += 1
        Loop Until Typ > 24

        '--------------
        'Buendelgrund
        '--------------
        Typ = 0
        ' The bundle arrays hold 52 entries, 0 to 51, per size level. BuSteuRot, BuSteuGruen and
        ' BuSteuBlau have no size index and only get 12 px canvases.
        Do
            ' Each pass loads, for one bundle index, the five bundle arrays at all four size
            ' levels plus the three single-size control arrays. That makes 5 × 4 + 3 = 23 loads
            ' per pass and 52 × 23 = 1196 loads in the loop.
            BuGrund(0, Typ) = P48_BildLaden(Pfad_PlanEx & "Symbole\SymNorm12_Grund.bmp")
            BuStart(0, Typ) = P48_BildLaden(Pfad_PlanEx & "Symbole\SymNorm12_Grund.bmp")
            BuZiel(0, Typ) = P48_BildLaden(Pfad_PlanEx & "Symbole\SymNorm12_Grund.bmp")
            BuAusschl(0, Typ) = P48_BildLaden(Pfad_PlanEx & "Symbole\SymNorm12_Grund.bmp")
            BuBlau(0, Typ) = P48_BildLaden(Pfad_PlanEx & "Symbole\SymNorm12_Grund.bmp")

            ' These three arrays take only a bundle index, so each entry gets one 12 px canvas.
            BuSteuRot(Typ) = P48_BildLaden(Pfad_PlanEx & "Symbole\SymNorm12_Grund.bmp")
            BuSteuGruen(Typ) = P48_BildLaden(Pfad_PlanEx & "Symbole\SymNorm12_Grund.bmp")
            BuSteuBlau(Typ) = P48_BildLaden(Pfad_PlanEx & "Symbole\SymNorm12_Grund.bmp")

            BuGrund(1, Typ) = P48_BildLaden(Pfad_PlanEx & "Symbole\SymNorm17_Grund.bmp")
            BuStart(1, Typ) = P48_BildLaden(Pfad_PlanEx & "Symbole\SymNorm17_Grund.bmp")
            BuZiel(1, Typ) = P48_BildLaden(Pfad_PlanEx & "Symbole\SymNorm17_Grund.bmp")
            BuAusschl(1, Typ) = P48_BildLaden(Pfad_PlanEx & "Symbole\SymNorm17_Grund.bmp")
            BuBlau(1, Typ) = P48_BildLaden(Pfad_PlanEx & "Symbole\SymNorm17_Grund.bmp")

            BuGrund(2, Typ) = P48_BildLaden(Pfad_PlanEx & "Symbole\SymNorm35_Grund.bmp")
            BuStart(2, Typ) = P48_BildLaden(Pfad_PlanEx & "Symbole\SymNorm35_Grund.bmp")
            BuZiel(2, Typ) = P48_BildLaden(Pfad_PlanEx & "Symbole\SymNorm35_Grund.bmp")
            BuAusschl(2, Typ) = P48_BildLaden(Pfad_PlanEx & "Symbole\SymNorm35_Grund.bmp")
            BuBlau(2, Typ) = P48_BildLaden(Pfad_PlanEx & "Symbole\SymNorm35_Grund.bmp")

            BuGrund(3, Typ) = P48_BildLaden(Pfad_PlanEx & "Symbole\SymNorm51_Grund.bmp")
            BuStart(3, Typ) = P48_BildLaden(Pfad_PlanEx & "Symbole\SymNorm51_Grund.bmp")
            BuZiel(3, Typ) = P48_BildLaden(Pfad_PlanEx & "Symbole\SymNorm51_Grund.bmp")
            BuAusschl(3, Typ) = P48_BildLaden(Pfad_PlanEx & "Symbole\SymNorm51_Grund.bmp")
            BuBlau(3, Typ) = P48_BildLaden(Pfad_PlanEx & "Symbole\SymNorm51_Grund.bmp")

            ' Typ ends at 52, so bundle indexes 0 to 51 all hold canvases before any cutting
            ' section draws on them.
            Typ += 1
        Loop Until Typ > 51

        '------------
        'Zoom = 0
        '------------
        Zoom = 0
        ' Tile edge 12 belongs to size level 0. The strip files loaded in this section carry the
        ' same number in their names, and their grid must match this edge.
        Gr_breit = 12
        Gr_hoch = 12

        ' The 12 px strips must hold 17 tiles, so they must be at least 17 × 12 = 204 px wide.
        LBild = CType(P48_BildLaden(Pfad_PlanEx & "Symbole\Sym_20_Norm12.bmp"), Bitmap)

        ' Symbol walks tiles 0 to 16. Each pass opens a Graphics on one canvas and copies one tile
        ' of the strip onto it.
        Symbol = 0
        Do
            ' Graphics.FromImage throws for images with an indexed pixel format, so every
            ' *_Grund.bmp used as a canvas must be saved in a non-indexed format. The literal 0 in
            ' the first index equals Zoom in this section.
            Graphik = Graphics.FromImage(GlSym_Bild(0, Symbol, 0))
            ' The offset grows by one tile width per symbol. Symbol 16 gives 192, so the last Norm
            ' tile covers columns 192 to 203.
            XRaster = Symbol * Gr_breit
            ' CInt widens each Short to the Integer the Rectangle constructor takes. YRaster keeps
            ' every cut in the strip's top row.
            Dim dest_rect As New Rectangle(CInt(XRaster), CInt(YRaster), CInt(Gr_breit), CInt(Gr_hoch))
            ' In this DrawImage overload the rectangle is the source: despite its name, dest_rect
            ' marks the tile cut out of LBild, and the tile is painted at 0,0 of the canvas.
            ' Example at size 12: Symbol 5 gives XRaster = 60, so columns 60 to 71 are copied.
            Graphik.DrawImage(LBild, 0, 0, dest_rect, GraphicsUnit.Pixel)
            ' The counter advances after the draw, so the Loop Until test ends the loop only after
            ' tile 16 has been copied.
            Symbol += 1
        Loop Until Symbol > 16

        ' The Mark strip replaces the Norm strip in LBild. Its tiles are read with the same
        ' offsets, so tile n of Mark belongs to the same symbol as tile n of Norm.
        LBild = CType(P48_BildLaden(Pfad_PlanEx & "Symbole\Sym_20_Mark12.bmp"), Bitmap)

        Symbol = 0
        Do
            ' Third index 1 takes the tiles from the Mark strip.
            Graphik = Graphics.FromImage(GlSym_Bild(Zoom, Symbol, 1))
            ' Same offset rule as for the Norm strip: Symbol 3 gives XRaster 36, columns 36 to 47.
            XRaster = Symbol * Gr_breit
            Dim dest_rect As New Rectangle(CInt(XRaster), CInt(YRaster), CInt(Gr_breit), CInt(Gr_hoch))
            Graphik.DrawImage(LBild, 0, 0, dest_rect, GraphicsUnit.Pixel)
            Symbol += 1
        Loop Until Symbol > 16

        ' The Block strip is cut with the identical 12 px grid into the third variant slot.
        LBild = CType(P48_BildLaden(Pfad_PlanEx & "Symbole\Sym_20_Block12.bmp"), Bitmap)

        Symbol = 0
        Do
            ' Third index 2 takes the tiles from the Block strip.
            Graphik = Graphics.FromImage(GlSym_Bild(Zoom, Symbol, 2))
            XRaster = Symbol * Gr_breit
            Dim dest_rect As New Rectangle(CInt(XRaster), CInt(YRaster), CInt(Gr_breit), CInt(Gr_hoch))
            Graphik.DrawImage(LBild, 0, 0, dest_rect, GraphicsUnit.Pixel)
            Symbol += 1
        Loop Until Symbol > 16

        ' Once this strip is cut, every GlSym_Bild slot at size level 0 holds a tile, 17 symbols
        ' in four variants.
        LBild = CType(P48_BildLaden(Pfad_PlanEx & "Symbole\Sym_20_Fehler12.bmp"), Bitmap)

        Symbol = 0
        Do
            ' Third index 3 takes the tiles from the Fehler strip.
            Graphik = Graphics.FromImage(GlSym_Bild(Zoom, Symbol, 3))
            XRaster = Symbol * Gr_breit
            Dim dest_rect As New Rectangle(CInt(XRaster), CInt(YRaster), CInt(Gr_breit), CInt(Gr_hoch))
            Graphik.DrawImage(LBild, 0, 0, dest_rect, GraphicsUnit.Pixel)
            Symbol += 1
        Loop Until Symbol > 16

        ' The Fahr strip holds 25 tiles, 300 px at size 12.
        LBild = CType(P48_BildLaden(Pfad_PlanEx & "Symbole\Sym_20_Fahr12.bmp"), Bitmap)

        ' This loop runs to 24 instead of 16 because GlSym_WeiStra has 25 symbols per size level.
        Symbol = 0
        Do
            ' GlSym_WeiStra has no variant index, so each symbol has one canvas per size level.
            Graphik = Graphics.FromImage(GlSym_WeiStra(Zoom, Symbol))
            ' Example: Symbol 24 gives 288, so the last Fahr tile covers columns 288 to 299 of the
            ' 12 px strip.
            XRaster = Symbol * Gr_breit
            Dim dest_rect As New Rectangle(CInt(XRaster), CInt(YRaster), CInt(Gr_breit), CInt(Gr_hoch))
            Graphik.DrawImage(LBild, 0, 0, dest_rect, GraphicsUnit.Pixel)
            Symbol += 1
        Loop Until Symbol > 24

        '----------------------
        'Buendel
        '----------------------
        LBild = CType(P48_BildLaden(Pfad_PlanEx & "Symbole\Bu2012Grund.bmp"), Bitmap)
        ' Bundle strips hold 52 tiles: 624 px wide at 12, 884 at 17, 1820 at 35 and 2652 at 51.
        ' The largest offset, 51 × 51 = 2601, fits in a Short.
        Symbol = 0
        ' Bundle loops use Abstand for the offset. At this size Symbol 51 gives 612, so the last
        ' tile covers columns 612 to 623.
        Do
            ' BuGrund canvases at the current level receive the Grund strip tiles in strip order,
            ' one bundle index per tile.
            Graphik = Graphics.FromImage(BuGrund(Zoom, Symbol))
            Abstand = Symbol * Gr_breit
            Dim dest_rect As New Rectangle(CInt(Abstand), CInt(YRaster), CInt(Gr_breit), CInt(Gr_hoch))
            Graphik.DrawImage(LBild, 0, 0, dest_rect, GraphicsUnit.Pixel)
            Symbol += 1
        Loop Until Symbol > 51

        ' The Start strip uses the same 52-tile layout as the Grund strip, so bundle index n
        ' refers to the same column range in all five bundle strips.
        LBild = CType(P48_BildLaden(Pfad_PlanEx & "Symbole\Bu2012Start.bmp"), Bitmap)
        Symbol = 0
        Do
            Graphik = Graphics.FromImage(BuStart(Zoom, Symbol))
            Abstand = Symbol * Gr_breit
            Dim dest_rect As New Rectangle(CInt(Abstand), CInt(YRaster), CInt(Gr_breit), CInt(Gr_hoch))
            Graphik.DrawImage(LBild, 0, 0, dest_rect, GraphicsUnit.Pixel)
            Symbol += 1
        Loop Until Symbol > 51

        ' The Ziel strip follows the same layout into BuZiel.
        LBild = CType(P48_BildLaden(Pfad_PlanEx & "Symbole\Bu2012Ziel.bmp"), Bitmap)
        Symbol = 0
        Do
            Graphik = Graphics.FromImage(BuZiel(Zoom, Symbol))
            Abstand = Symbol * Gr_breit
            Dim dest_rect As New Rectangle(CInt(Abstand), CInt(YRaster), CInt(Gr_breit), CInt(Gr_hoch))
            Graphik.DrawImage(LBild, 0, 0, dest_rect, GraphicsUnit.Pixel)
            Symbol += 1
        Loop Until Symbol > 51

        ' The Ausschl strip follows the same layout into BuAusschl.
        LBild = CType(P48_BildLaden(Pfad_PlanEx & "Symbole\Bu2012Ausschl.bmp"), Bitmap)
        Symbol = 0
        Do
            Graphik = Graphics.FromImage(BuAusschl(Zoom, Symbol))
            Abstand = Symbol * Gr_breit
            Dim dest_rect As New Rectangle(CInt(Abstand), CInt(YRaster), CInt(Gr_breit), CInt(Gr_hoch))
            Graphik.DrawImage(LBild, 0, 0, dest_rect, GraphicsUnit.Pixel)
            Symbol += 1
        Loop Until Symbol > 51

        ' The Blau strip is the last per-size bundle strip of this section.
        LBild = CType(P48_BildLaden(Pfad_PlanEx & "Symbole\Bu2012Blau.bmp"), Bitmap)
        Symbol = 0
        Do
            Graphik = Graphics.FromImage(BuBlau(Zoom, Symbol))
            Abstand = Symbol * Gr_breit
            Dim dest_rect As New Rectangle(CInt(Abstand), CInt(YRaster), CInt(Gr_breit), CInt(Gr_hoch))
            Graphik.DrawImage(LBild, 0, 0, dest_rect, GraphicsUnit.Pixel)
            Symbol += 1
        Loop Until Symbol > 51

        ' The BuSteu strips are cut only in this section. The sections for levels 1 to 3 have no
        ' counterpart, so these symbols exist only at 12 px.
        LBild = CType(P48_BildLaden(Pfad_PlanEx & "Symbole\BuSteuRot.bmp"), Bitmap)
        ' Symbol is reset for each of the three BuSteu strips because the previous loop leaves it
        ' at 52.
        Symbol = 0
        Do
            ' BuSteuRot is addressed by bundle index alone, so Zoom plays no part in this cut.
            Graphik = Graphics.FromImage(BuSteuRot(Symbol))
            Abstand = Symbol * Gr_breit
            Dim dest_rect As New Rectangle(CInt(Abstand), CInt(YRaster), CInt(Gr_breit), CInt(Gr_hoch))
            Graphik.DrawImage(LBild, 0, 0, dest_rect, GraphicsUnit.Pixel)
            Symbol += 1
        Loop Until Symbol > 51

        LBild = CType(P48_BildLaden(Pfad_PlanEx & "Symbole\BuSteuGruen.bmp"), Bitmap)
        Symbol = 0
        Do
            ' BuSteuGruen is cut with the same 12 px offsets as BuSteuRot.
            Graphik = Graphics.FromImage(BuSteuGruen(Symbol))
            Abstand = Symbol * Gr_breit
            Dim dest_rect As New Rectangle(CInt(Abstand), CInt(YRaster), CInt(Gr_breit), CInt(Gr_hoch))
            Graphik.DrawImage(LBild, 0, 0, dest_rect, GraphicsUnit.Pixel)
            Symbol += 1
        Loop Until Symbol > 51

        LBild = CType(P48_BildLaden(Pfad_PlanEx & "Symbole\BuSteuBlau.bmp"), Bitmap)
        Symbol = 0
        Do
            ' BuSteuBlau is the third of the three control strips cut only at this size.
            Graphik = Graphics.FromImage(BuSteuBlau(Symbol))
            Abstand = Symbol * Gr_breit
            Dim dest_rect As New Rectangle(CInt(Abstand), CInt(YRaster), CInt(Gr_breit), CInt(Gr_hoch))
            Graphik.DrawImage(LBild, 0, 0, dest_rect, GraphicsUnit.Pixel)
            Symbol += 1
        Loop Until Symbol > 51

        '------------
        'Zoom = 1
        '------------
        Zoom = 1
        ' 17 px strips: 17 tiles need 289 px, and the Fahr strip needs 425 px.
        Gr_breit = 17
        ' From here to the next section every offset is Symbol × 17. For example Symbol 10 gives
        ' 170, columns 170 to 186.
        Gr_hoch = 17

        ' The strip's tile grid must match the 17 px edge set just above, or the cuts drift by a
        ' growing amount across the strip.
        LBild = CType(P48_BildLaden(Pfad_PlanEx & "Symbole\Sym_20_Norm17.bmp"), Bitmap)

        Symbol = 0
        Do
            ' Writing level 1 does not touch the level 0 canvases filled earlier, because each
            ' level was loaded into separate array slots.
            Graphik = Graphics.FromImage(GlSym_Bild(Zoom, Symbol, 0))
            ' Symbol 16 gives 272 here, so the last Norm tile covers columns 272 to 288.
            XRaster = Symbol * Gr_breit
            Dim dest_rect As New Rectangle(CInt(XRaster), CInt(YRaster), CInt(Gr_breit), CInt(Gr_hoch))
            Graphik.DrawImage(LBild, 0, 0, dest_rect, GraphicsUnit.Pixel)
            Symbol += 1
        Loop Until Symbol > 16

        LBild = CType(P48_BildLaden(Pfad_PlanEx & "Symbole\Sym_20_Mark17.bmp"), Bitmap)

        Symbol = 0
        Do
            ' The Mark tiles go to variant 1 at level 1, mirroring the 12 px section.
            Graphik = Graphics.FromImage(GlSym_Bild(Zoom, Symbol, 1))
            XRaster = Symbol * Gr_breit
            Dim dest_rect As New Rectangle(CInt(XRaster), CInt(YRaster), CInt(Gr_breit), CInt(Gr_hoch))
            Graphik.DrawImage(LBild, 0, 0, dest_rect, GraphicsUnit.Pixel)
            Symbol += 1
        Loop Until Symbol > 16

        LBild = CType(P48_BildLaden(Pfad_PlanEx & "Symbole\Sym_20_Block17.bmp"), Bitmap)

        Symbol = 0
        Do
            ' The Block tiles go to variant 2 at level 1.
            Graphik = Graphics.FromImage(GlSym_Bild(Zoom, Symbol, 2))
            XRaster = Symbol * Gr_breit
            Dim dest_rect As New Rectangle(CInt(XRaster), CInt(YRaster), CInt(Gr_breit), CInt(Gr_hoch))
            Graphik.DrawImage(LBild, 0, 0, dest_rect, GraphicsUnit.Pixel)
            Symbol += 1
        Loop Until Symbol > 16

        LBild = CType(P48_BildLaden(Pfad_PlanEx & "Symbole\Sym_20_Fehler17.bmp"), Bitmap)

        Symbol = 0
        Do
            ' The Fehler tiles go to variant 3 at level 1, completing the 17 px GlSym_Bild set.
            Graphik = Graphics.FromImage(GlSym_Bild(Zoom, Symbol, 3))
            XRaster = Symbol * Gr_breit
            Dim dest_rect As New Rectangle(CInt(XRaster), CInt(YRaster), CInt(Gr_breit), CInt(Gr_hoch))
            Graphik.DrawImage(LBild, 0, 0, dest_rect, GraphicsUnit.Pixel)
            Symbol += 1
        Loop Until Symbol > 16

        LBild = CType(P48_BildLaden(Pfad_PlanEx & "Symbole\Sym_20_Fahr17.bmp"), Bitmap)

        Symbol = 0
        Do
            Graphik = Graphics.FromImage(GlSym_WeiStra(Zoom, Symbol))
            ' Symbol 24 gives 408, so the last Fahr tile covers columns 408 to 424.
            XRaster = Symbol * Gr_breit
            Dim dest_rect As New Rectangle(CInt(XRaster), CInt(YRaster), CInt(Gr_breit), CInt(Gr_hoch))
            Graphik.DrawImage(LBild, 0, 0, dest_rect, GraphicsUnit.Pixel)
            Symbol += 1
        Loop Until Symbol > 24

        '----------------------
        'Buendel
        '----------------------
        LBild = CType(P48_BildLaden(Pfad_PlanEx & "Symbole\Bu2017Grund.bmp"), Bitmap)
        Symbol = 0
        Do
            Graphik = Graphics.FromImage(BuGrund(Zoom, Symbol))
            ' At 17 px Symbol 51 gives Abstand 867, so each bundle strip must reach column 883.
            Abstand = Symbol * Gr_breit
            Dim dest_rect As New Rectangle(CInt(Abstand), CInt(YRaster), CInt(Gr_breit), CInt(Gr_hoch))
            Graphik.DrawImage(LBild, 0, 0, dest_rect, GraphicsUnit.Pixel)
            Symbol += 1
        Loop Until Symbol > 51

        LBild = CType(P48_BildLaden(Pfad_PlanEx & "Symbole\Bu2017Start.bmp"), Bitmap)
        Symbol = 0
        Do
            ' BuStart is filled at level 1 from its own 17 px strip.
            Graphik = Graphics.FromImage(BuStart(Zoom, Symbol))
            Abstand = Symbol * Gr_breit
            Dim dest_rect As New Rectangle(CInt(Abstand), CInt(YRaster), CInt(Gr_breit), CInt(Gr_hoch))
            Graphik.DrawImage(LBild, 0, 0, dest_rect, GraphicsUnit.Pixel)
            Symbol += 1
        Loop Until Symbol > 51

        LBild = CType(P48_BildLaden(Pfad_PlanEx & "Symbole\Bu2017Ziel.bmp"), Bitmap)
        Symbol = 0
        Do
            ' BuZiel is filled at level 1 with the same offsets.
            Graphik = Graphics.FromImage(BuZiel(Zoom, Symbol))
            Abstand = Symbol * Gr_breit
            Dim dest_rect As New Rectangle(CInt(Abstand), CInt(YRaster), CInt(Gr_breit), CInt(Gr_hoch))
            Graphik.DrawImage(LBild, 0, 0, dest_rect, GraphicsUnit.Pixel)
            Symbol += 1
        Loop Until Symbol > 51

        LBild = CType(P48_BildLaden(Pfad_PlanEx & "Symbole\Bu2017Ausschl.bmp"), Bitmap)
        Symbol = 0
        Do
            ' BuAusschl is filled at level 1 with the same offsets.
            Graphik = Graphics.FromImage(BuAusschl(Zoom, Symbol))
            Abstand = Symbol * Gr_breit
            Dim dest_rect As New Rectangle(CInt(Abstand), CInt(YRaster), CInt(Gr_breit), CInt(Gr_hoch))
            Graphik.DrawImage(LBild, 0, 0, dest_rect, GraphicsUnit.Pixel)
            Symbol += 1
        Loop Until Symbol > 51

        LBild = CType(P48_BildLaden(Pfad_PlanEx & "Symbole\Bu2017Blau.bmp"), Bitmap)
        Symbol = 0
        Do
            ' BuBlau at level 1 ends this section. No BuSteu strips follow at this size.
            Graphik = Graphics.FromImage(BuBlau(Zoom, Symbol))
            Abstand = Symbol * Gr_breit
            Dim dest_rect As New Rectangle(CInt(Abstand), CInt(YRaster), CInt(Gr_breit), CInt(Gr_hoch))
            Graphik.DrawImage(LBild, 0, 0, dest_rect, GraphicsUnit.Pixel)
            Symbol += 1
        Loop Until Symbol > 51

        '------------
        'Zoom = 2
        '------------
        Zoom = 2
        ' 35 px strips: 17 tiles need 595 px, and the Fahr strip needs 875 px.
        Gr_breit = 35
        ' Every offset in this section is Symbol × 35, the same edge that the control symbols use
        ' later.
        Gr_hoch = 35

        ' The strip name ends in 35, matching the tile edge and size level 2.
        LBild = CType(P48_BildLaden(Pfad_PlanEx & "Symbole\Sym_20_Norm35.bmp"), Bitmap)

        Symbol = 0
        Do
            Graphik = Graphics.FromImage(GlSym_Bild(Zoom, Symbol, 0))
            ' Symbol 16 gives 560, so the last Norm tile covers columns 560 to 594.
            XRaster = Symbol * Gr_breit
            Dim dest_rect As New Rectangle(CInt(XRaster), CInt(YRaster), CInt(Gr_breit), CInt(Gr_hoch))
            Graphik.DrawImage(LBild, 0, 0, dest_rect, GraphicsUnit.Pixel)
            Symbol += 1
        Loop Until Symbol > 16

        LBild = CType(P48_BildLaden(Pfad_PlanEx & "Symbole\Sym_20_Mark35.bmp"), Bitmap)

        Symbol = 0
        Do
            ' The Mark tiles go to variant 1 at level 2.
            Graphik = Graphics.FromImage(GlSym_Bild(Zoom, Symbol, 1))
            XRaster = Symbol * Gr_breit
            Dim dest_rect As New Rectangle(CInt(XRaster), CInt(YRaster), CInt(Gr_breit), CInt(Gr_hoch))
            Graphik.DrawImage(LBild, 0, 0, dest_rect, GraphicsUnit.Pixel)
            Symbol += 1
        Loop Until Symbol > 16

        LBild = CType(P48_BildLaden(Pfad_PlanEx & "Symbole\Sym_20_Block35.bmp"), Bitmap)

        Symbol = 0
        Do
            ' The Block tiles go to variant 2 at level 2.
            Graphik = Graphics.FromImage(GlSym_Bild(Zoom, Symbol, 2))
            XRaster = Symbol * Gr_breit
            Dim dest_rect As New Rectangle(CInt(XRaster), CInt(YRaster), CInt(Gr_breit), CInt(Gr_hoch))
            Graphik.DrawImage(LBild, 0, 0, dest_rect, GraphicsUnit.Pixel)
            Symbol += 1
        Loop Until Symbol > 16

        LBild = CType(P48_BildLaden(Pfad_PlanEx & "Symbole\Sym_20_Fehler35.bmp"), Bitmap)

        Symbol = 0
        Do
            ' The Fehler tiles go to variant 3 at level 2.
            Graphik = Graphics.FromImage(GlSym_Bild(Zoom, Symbol, 3))
            XRaster = Symbol * Gr_breit
            Dim dest_rect As New Rectangle(CInt(XRaster), CInt(YRaster), CInt(Gr_breit), CInt(Gr_hoch))
            Graphik.DrawImage(LBild, 0, 0, dest_rect, GraphicsUnit.Pixel)
            Symbol += 1
        Loop Until Symbol > 16

        LBild = CType(P48_BildLaden(Pfad_PlanEx & "Symbole\Sym_20_Fahr35.bmp"), Bitmap)

        Symbol = 0
        Do
            Graphik = Graphics.FromImage(GlSym_WeiStra(Zoom, Symbol))
            ' Symbol 24 gives 840, so the last Fahr tile covers columns 840 to 874.
            XRaster = Symbol * Gr_breit
            Dim dest_rect As New Rectangle(CInt(XRaster), CInt(YRaster), CInt(Gr_breit), CInt(Gr_hoch))
            Graphik.DrawImage(LBild, 0, 0, dest_rect, GraphicsUnit.Pixel)
            Symbol += 1
        Loop Until Symbol > 24

        '----------------------
        'Buendel
        '----------------------
        LBild = CType(P48_BildLaden(Pfad_PlanEx & "Symbole\Bu2035Grund.bmp"), Bitmap)
        Symbol = 0
        Do
            Graphik = Graphics.FromImage(BuGrund(Zoom, Symbol))
            ' At 35 px Symbol 51 gives Abstand 1785, so each bundle strip must reach column 1819.
            Abstand = Symbol * Gr_breit
            Dim dest_rect As New Rectangle(CInt(Abstand), CInt(YRaster), CInt(Gr_breit), CInt(Gr_hoch))
            Graphik.DrawImage(LBild, 0, 0, dest_rect, GraphicsUnit.Pixel)
            Symbol += 1
        Loop Until Symbol > 51

        LBild = CType(P48_BildLaden(Pfad_PlanEx & "Symbole\Bu2035Start.bmp"), Bitmap)
        Symbol = 0
        Do
            ' BuStart at level 2, same layout as its Grund strip.
            Graphik = Graphics.FromImage(BuStart(Zoom, Symbol))
            Abstand = Symbol * Gr_breit
            Dim dest_rect As New Rectangle(CInt(Abstand), CInt(YRaster), CInt(Gr_breit), CInt(Gr_hoch))
            Graphik.DrawImage(LBild, 0, 0, dest_rect, GraphicsUnit.Pixel)
            Symbol += 1
        Loop Until Symbol > 51

        LBild = CType(P48_BildLaden(Pfad_PlanEx & "Symbole\Bu2035Ziel.bmp"), Bitmap)
        Symbol = 0
        Do
            ' BuZiel at level 2.
            Graphik = Graphics.FromImage(BuZiel(Zoom, Symbol))
            Abstand = Symbol * Gr_breit
            Dim dest_rect As New Rectangle(CInt(Abstand), CInt(YRaster), CInt(Gr_breit), CInt(Gr_hoch))
            Graphik.DrawImage(LBild, 0, 0, dest_rect, GraphicsUnit.Pixel)
            Symbol += 1
        Loop Until Symbol > 51

        LBild = CType(P48_BildLaden(Pfad_PlanEx & "Symbole\Bu2035Ausschl.bmp"), Bitmap)
        Symbol = 0
        Do
            ' BuAusschl at level 2.
            Graphik = Graphics.FromImage(BuAusschl(Zoom, Symbol))
            Abstand = Symbol * Gr_breit
            Dim dest_rect As New Rectangle(CInt(Abstand), CInt(YRaster), CInt(Gr_breit), CInt(Gr_hoch))
            Graphik.DrawImage(LBild, 0, 0, dest_rect, GraphicsUnit.Pixel)
            Symbol += 1
        Loop Until Symbol > 51

        LBild = CType(P48_BildLaden(Pfad_PlanEx & "Symbole\Bu2035Blau.bmp"), Bitmap)
        Symbol = 0
        Do
            ' BuBlau at level 2. This is the last bundle cut before the 51 px section.
            Graphik = Graphics.FromImage(BuBlau(Zoom, Symbol))
            Abstand = Symbol * Gr_breit
            Dim dest_rect As New Rectangle(CInt(Abstand), CInt(YRaster), CInt(Gr_breit), CInt(Gr_hoch))
            Graphik.DrawImage(LBild, 0, 0, dest_rect, GraphicsUnit.Pixel)
            Symbol += 1
        Loop Until Symbol > 51

        '------------
        'Zoom = 3
        '------------
        Zoom = 3
        ' 51 px strips: 17 tiles need 867 px, and the Fahr strip needs 1275 px.
        Gr_breit = 51
        ' At 51 px, Symbol 16 gives 816 and the last Norm tile covers columns 816 to 866.
        Gr_hoch = 51

        ' The strip name ends in 51, matching size level 3.
        LBild = CType(P48_BildLaden(Pfad_PlanEx & "Symbole\Sym_20_Norm51.bmp"), Bitmap)

        Symbol = 0
        Do
            Graphik = Graphics.FromImage(GlSym_Bild(Zoom, Symbol, 0))
            XRaster = Symbol * Gr_breit
            Dim dest_rect As New Rectangle(CInt(XRaster), CInt(YRaster), CInt(Gr_breit), CInt(Gr_hoch))
            Graphik.DrawImage(LBild, 0, 0, dest_rect, GraphicsUnit.Pixel)
            Symbol += 1
        Loop Until Symbol > 16

        LBild = CType(P48_BildLaden(Pfad_PlanEx & "Symbole\Sym_20_Mark51.bmp"), Bitmap)

        Symbol = 0
        Do
            ' The Mark tiles go to variant 1 at level 3.
            Graphik = Graphics.FromImage(GlSym_Bild(Zoom, Symbol, 1))
            XRaster = Symbol * Gr_breit
            Dim dest_rect As New Rectangle(CInt(XRaster), CInt(YRaster), CInt(Gr_breit), CInt(Gr_hoch))
            Graphik.DrawImage(LBild, 0, 0, dest_rect, GraphicsUnit.Pixel)
            Symbol += 1
        Loop Until Symbol > 16

        LBild = CType(P48_BildLaden(Pfad_PlanEx & "Symbole\Sym_20_Block51.bmp"), Bitmap)

        Symbol = 0
        Do
            ' The Block tiles go to variant 2 at level 3.
            Graphik = Graphics.FromImage(GlSym_Bild(Zoom, Symbol, 2))
            XRaster = Symbol * Gr_breit
            Dim dest_rect As New Rectangle(CInt(XRaster), CInt(YRaster), CInt(Gr_breit), CInt(Gr_hoch))
            Graphik.DrawImage(LBild, 0, 0, dest_rect, GraphicsUnit.Pixel)
            Symbol += 1
        Loop Until Symbol > 16

        LBild = CType(P48_BildLaden(Pfad_PlanEx & "Symbole\Sym_20_Fehler51.bmp"), Bitmap)

        Symbol = 0
        Do
            ' The Fehler tiles go to variant 3 at level 3. After this all four size levels of
            ' GlSym_Bild hold tiles.
            Graphik = Graphics.FromImage(GlSym_Bild(Zoom, Symbol, 3))
            XRaster = Symbol * Gr_breit
            Dim dest_rect As New Rectangle(CInt(XRaster), CInt(YRaster), CInt(Gr_breit), CInt(Gr_hoch))
            Graphik.DrawImage(LBild, 0, 0, dest_rect, GraphicsUnit.Pixel)
            Symbol += 1
        Loop Until Symbol > 16

        LBild = CType(P48_BildLaden(Pfad_PlanEx & "Symbole\Sym_20_Fahr51.bmp"), Bitmap)

        Symbol = 0
        Do
            Graphik = Graphics.FromImage(GlSym_WeiStra(Zoom, Symbol))
            ' Symbol 24 gives 1224, so the last Fahr tile covers columns 1224 to 1274.
            XRaster = Symbol * Gr_breit
            Dim dest_rect As New Rectangle(CInt(XRaster), CInt(YRaster), CInt(Gr_breit), CInt(Gr_hoch))
            Graphik.DrawImage(LBild, 0, 0, dest_rect, GraphicsUnit.Pixel)
            Symbol += 1
        Loop Until Symbol > 24

        '----------------------
        'Buendel
        '----------------------
        LBild = CType(P48_BildLaden(Pfad_PlanEx & "Symbole\Bu2051Grund.bmp"), Bitmap)
        Symbol = 0
        Do
            Graphik = Graphics.FromImage(BuGrund(Zoom, Symbol))
            ' At this size the bundle offset reaches 2601, the largest Abstand computed in the
            ' method.
            Abstand = Symbol * Gr_breit
            Dim dest_rect As New Rectangle(CInt(Abstand), CInt(YRaster), CInt(Gr_breit), CInt(Gr_hoch))
            Graphik.DrawImage(LBild, 0, 0, dest_rect, GraphicsUnit.Pixel)
            Symbol += 1
        Loop Until Symbol > 51

        LBild = CType(P48_BildLaden(Pfad_PlanEx & "Symbole\Bu2051Start.bmp"), Bitmap)
        Symbol = 0
        Do
            ' BuStart at level 3.
            Graphik = Graphics.FromImage(BuStart(Zoom, Symbol))
            Abstand = Symbol * Gr_breit
            Dim dest_rect As New Rectangle(CInt(Abstand), CInt(YRaster), CInt(Gr_breit), CInt(Gr_hoch))
            Graphik.DrawImage(LBild, 0, 0, dest_rect, GraphicsUnit.Pixel)
            Symbol += 1
        Loop Until Symbol > 51

        LBild = CType(P48_BildLaden(Pfad_PlanEx & "Symbole\Bu2051Ziel.bmp"), Bitmap)
        Symbol = 0
        Do
            ' BuZiel at level 3.
            Graphik = Graphics.FromImage(BuZiel(Zoom, Symbol))
            Abstand = Symbol * Gr_breit
            Dim dest_rect As New Rectangle(CInt(Abstand), CInt(YRaster), CInt(Gr_breit), CInt(Gr_hoch))
            Graphik.DrawImage(LBild, 0, 0, dest_rect, GraphicsUnit.Pixel)
            Symbol += 1
        Loop Until Symbol > 51

        LBild = CType(P48_BildLaden(Pfad_PlanEx & "Symbole\Bu2051Ausschl.bmp"), Bitmap)
        Symbol = 0
        Do
            ' BuAusschl at level 3.
            Graphik = Graphics.FromImage(BuAusschl(Zoom, Symbol))
            Abstand = Symbol * Gr_breit
            Dim dest_rect As New Rectangle(CInt(Abstand), CInt(YRaster), CInt(Gr_breit), CInt(Gr_hoch))
            Graphik.DrawImage(LBild, 0, 0, dest_rect, GraphicsUnit.Pixel)
            Symbol += 1
        Loop Until Symbol > 51

        LBild = CType(P48_BildLaden(Pfad_PlanEx & "Symbole\Bu2051Blau.bmp"), Bitmap)
        Symbol = 0
        Do
            ' BuBlau at level 3 completes the bundle arrays for all four size levels.
            Graphik = Graphics.FromImage(BuBlau(Zoom, Symbol))
            Abstand = Symbol * Gr_breit
            Dim dest_rect As New Rectangle(CInt(Abstand), CInt(YRaster), CInt(Gr_breit), CInt(Gr_hoch))
            Graphik.DrawImage(LBild, 0, 0, dest_rect, GraphicsUnit.Pixel)
            Symbol += 1
        Loop Until Symbol > 51

        '*************************************
        '* Kopfsymbole
        '*************************************
        '-------------
        'KP_Norm_DL
        '-------------
        KoSym_Bild(0, 0) = P48_BildLaden(Pfad_PlanEx & "Symbole\KopNorm_Diag_Links_Oben.bmp")
        '-------------
        'KP_Norm_DR
        '-------------
        KoSym_Bild(1, 0) = P48_BildLaden(Pfad_PlanEx & "Symbole\KopNorm_Diag_Rechts_Oben.bmp")
        '-------------
        'KP_Norm_UL
        '-------------
        KoSym_Bild(2, 0) = P48_BildLaden(Pfad_PlanEx & "Symbole\KopNorm_Diag_Links_Unten.bmp")
        '-------------
        'KP_Norm_UR
        '-------------
        KoSym_Bild(3, 0) = P48_BildLaden(Pfad_PlanEx & "Symbole\KopNorm_Diag_Rechts_Unten.bmp")
        '-------------
        'KP_Norm_L
        '-------------
        KoSym_Bild(4, 0) = P48_BildLaden(Pfad_PlanEx & "Symbole\KopNorm_Links.bmp")
        '-------------
        'KP_Norm_O
        '-------------
        KoSym_Bild(5, 0) = P48_BildLaden(Pfad_PlanEx & "Symbole\KopNorm_Oben.bmp")
        '-------------
        'KP_Norm_R
        '-------------
        KoSym_Bild(6, 0) = P48_BildLaden(Pfad_PlanEx & "Symbole\KopNorm_Rechts.bmp")
        '-------------
        'KP_Norm_U
        '-------------
        KoSym_Bild(7, 0) = P48_BildLaden(Pfad_PlanEx & "Symbole\KopNorm_Unten.bmp")


        '-------------
        'KP_Mark_DL
        '-------------
        KoSym_Bild(0, 1) = P48_BildLaden(Pfad_PlanEx & "Symbole\KopMark_Diag_Links_Oben.bmp")
        '-------------
        'KP_Mark_DR
        '-------------
        KoSym_Bild(1, 1) = P48_BildLaden(Pfad_PlanEx & "Symbole\KopMark_Diag_Rechts_Oben.bmp")
        '-------------
        'KP_Mark_UL
        '-------------
        KoSym_Bild(2, 1) = P48_BildLaden(Pfad_PlanEx & "Symbole\KopMark_Diag_Links_Unten.bmp")
        '-------------
        'KP_Mark_UR
        '-------------
        KoSym_Bild(3, 1) = P48_BildLaden(Pfad_PlanEx & "Symbole\KopMark_Diag_Rechts_Unten.bmp")
        '-------------
        'KP_Mark_L
        '-------------
        KoSym_Bild(4, 1) = P48_BildLaden(Pfad_PlanEx & "Symbole\KopMark_Links.bmp")
        '-------------
        'KP_Mark_O
        '-------------
        KoSym_Bild(5, 1) = P48_BildLaden(Pfad_PlanEx & "Symbole\KopMark_Oben.bmp")
        '-------------
        'KP_Mark_R
        '-------------
        KoSym_Bild(6, 1) = P48_BildLaden(Pfad_PlanEx & "Symbole\KopMark_Rechts.bmp")
        '-------------
        'KP_Mark_U
        '-------------
        KoSym_Bild(7, 1) = P48_BildLaden(Pfad_PlanEx & "Symbole\KopMark_Unten.bmp")

        '****************************
        'Drehsymbole
        '****************************
        Symbol = 0
        ' DrSym_Bild(kind, slot): 14 kinds, each loaded four times into slots 0 to 3 so that each
        ' slot owns a separate image. Slots 1 to 3 are overwritten by the rotation step further
        ' down.
        Do
            ' Symbol is the slot index here. Each pass loads all 14 kinds into one slot, and four
            ' passes fill slots 0 to 3.
            DrSym_Bild(0, Symbol) = P48_BildLaden(Pfad_PlanEx & "Symbole\SymDreh_Gerade.bmp")
            DrSym_Bild(1, Symbol) = P48_BildLaden(Pfad_PlanEx & "Symbole\SymDreh_Bogen.bmp")
            DrSym_Bild(2, Symbol) = P48_BildLaden(Pfad_PlanEx & "Symbole\SymDreh_Diag_Diagonal.bmp")
            DrSym_Bild(3, Symbol) = P48_BildLaden(Pfad_PlanEx & "Symbole\SymDreh_Ende.bmp")
            DrSym_Bild(4, Symbol) = P48_BildLaden(Pfad_PlanEx & "Symbole\SymDreh_Abzw_Gerade.bmp")
            DrSym_Bild(5, Symbol) = P48_BildLaden(Pfad_PlanEx & "Symbole\SymDreh_Abzw_Diagonal.bmp")
            DrSym_Bild(6, Symbol) = P48_BildLaden(Pfad_PlanEx & "Symbole\SymDreh_Dreiweg.bmp")
            DrSym_Bild(7, Symbol) = P48_BildLaden(Pfad_PlanEx & "Symbole\SymDreh_Verzweig.bmp")
            DrSym_Bild(8, Symbol) = P48_BildLaden(Pfad_PlanEx & "Symbole\SymDreh_Kreuz.bmp")
            DrSym_Bild(9, Symbol) = P48_BildLaden(Pfad_PlanEx & "Symbole\SymDreh_EKW.bmp")
            DrSym_Bild(10, Symbol) = P48_BildLaden(Pfad_PlanEx & "Symbole\SymDreh_DKW.bmp")
            DrSym_Bild(11, Symbol) = P48_BildLaden(Pfad_PlanEx & "Symbole\SymDreh_DiagKreuz.bmp")
            DrSym_Bild(12, Symbol) = P48_BildLaden(Pfad_PlanEx & "Symbole\SymDreh_Signal.bmp")
            DrSym_Bild(13, Symbol) = P48_BildLaden(Pfad_PlanEx & "Symbole\SymDreh_Signal_OhneRiUm.bmp")

            ' The loop ends with Symbol at 4. Later uses reset it before reading.
            Symbol += 1
        Loop Until Symbol > 3

        ' These three single images are loaded once, and this method never draws onto them.
        DrSym_Grund = P48_BildLaden(Pfad_PlanEx & "Symbole\SymDreh_Grund.bmp")
        DrSym_KippHori = P48_BildLaden(Pfad_PlanEx & "Symbole\SymDreh_Kippen_Hori.bmp")
        DrSym_KippVert = P48_BildLaden(Pfad_PlanEx & "Symbole\SymDreh_Kippen_Vert.bmp")

        '*********************************
        'Lesen der Steuersymbole aus Datei
        '*********************************
        Typ = 0

        ' GlSym_Steu(type, row) holds 13 types in 2 rows, all on 35 px canvases whatever the
        ' current zoom.
        Do
            ' Symbol is reset on each outer pass because the inner loop leaves it at 2.
            Symbol = 0
            Do
                ' All 26 control canvases, 13 types × 2 rows, start from the 35 px base file
                ' whatever size level was cut last.
                GlSym_Steu(Typ, Symbol) = P48_BildLaden(Pfad_PlanEx & "Symbole\SymNorm35_Grund.bmp")
                Symbol += 1
            Loop Until Symbol > 1
            Typ += 1
        Loop Until Typ > 12

        ' Control symbols exist at one size only, so the tile edge is set to 35 again here,
        ' independent of the zoom sections above.
        Gr_breit = 35
        Gr_hoch = 35

        ' The outer loop picks the row and the inner loop the type. Typ is reset for each row
        ' because the inner loop leaves it at 13.
        LBild = CType(P48_BildLaden(Pfad_PlanEx & "Symbole\SteuStreck20.bmp"), Bitmap)
        Symbol = 0
        Do
            Typ = 0
            Do
                ' The canvas is addressed as GlSym_Steu(Typ, Symbol), with the type first even
                ' though the type is the inner loop counter.
                SymGraphik = Graphics.FromImage(GlSym_Steu(Typ, Symbol))
                ' Example: Symbol 1, Typ 2 gives 420 + 2 × 35 = 490, so that tile covers columns
                ' 490 to 524. The furthest tile (Symbol 1, Typ 12) starts at 840 and ends at 875,
                ' so SteuStreck20.bmp must be at least 875 px wide and 35 px high.
                Abstand = (Symbol * 420) + (Typ * Gr_breit)
                Dim dest_rect As New Rectangle(CInt(Abstand), CInt(YRaster), CInt(Gr_breit), CInt(Gr_hoch))
                SymGraphik.DrawImage(LBild, 0, 0, dest_rect, GraphicsUnit.Pixel)
                Typ += 1
            Loop Until Typ > 12
            Symbol += 1
        Loop Until Symbol > 1

        '****************************************************
        'Temporaeres Symbol fuer Buendellaenge beim Drehen
        '****************************************************
        '------------
        'Grund_N-Z35
        '------------
        GlSym_Temp(0) = P48_BildLaden(Pfad_PlanEx & "Symbole\SymNorm12_Grund.bmp")
        ' GlSym_Temp slots 0 to 3 follow the same size order as the other size-indexed arrays.
        ' This method does not draw on them.
        GlSym_Temp(1) = P48_BildLaden(Pfad_PlanEx & "Symbole\SymNorm17_Grund.bmp")
        GlSym_Temp(2) = P48_BildLaden(Pfad_PlanEx & "Symbole\SymNorm35_Grund.bmp")
        GlSym_Temp(3) = P48_BildLaden(Pfad_PlanEx & "Symbole\SymNorm51_Grund.bmp")
        ' Slots 0 to 3 are canvases for the four size levels. Slot 4 is the scratch canvas for the
        ' rotation step below and must be loaded before that step runs.
        GlSym_Temp(4) = P48_BildLaden(Pfad_PlanEx & "Symbole\SymDreh_Grund.bmp")
        '------------
        ' Zoom + Aktiv
        '------------
        Sym_ZoomPlus_Aktiv = P48_BildLaden(Pfad_PlanEx & "Symbole\Sym_Zoom_Plus_Aktiv.bmp")
        '------------
        ' Zoom - Aktiv
        '------------
        Sym_ZoomMinus_Aktiv = P48_BildLaden(Pfad_PlanEx & "Symbole\Sym_Zoom_Minus_Aktiv.bmp")
        '------------
        ' Zoom + Deaktiv
        '------------
        Sym_ZoomPlus_Deakt = P48_BildLaden(Pfad_PlanEx & "Symbole\Sym_Zoom_Plus_Deakt.bmp")

        '------------
        ' Zoom - Deaktiv
        '------------
        Sym_ZoomMinus_Deakt = P48_BildLaden(Pfad_PlanEx & "Symbole\Sym_Zoom_Minus_Deakt.bmp")


        '-------------------
        ' Loeschen Aktiv
        '-------------------
        Sym_Loesch_Aktiv = P48_BildLaden(Pfad_PlanEx & "Symbole\SymMark_Loesch.bmp")

        '-------------------
        ' Loeschen Deakt
        '-------------------
        Sym_Loesch_Deakt = P48_BildLaden(Pfad_PlanEx & "Symbole\SymNorm_Loesch.bmp")

        '----------
        ' StaZi loeschen Aktiv
        '----------
        Sym_StaZiLoesch_Aktiv = P48_BildLaden(Pfad_PlanEx & "Symbole\Sym_StaZiLoesch_Aktiv.bmp")

        '---------------------
        ' StaZi loeschen Deaktiv
        '---------------------
        Sym_StaZiLoesch_Deakt = P48_BildLaden(Pfad_PlanEx & "Symbole\Sym_StaZiLoesch_Deakt.bmp")
        '----------
        ' DiZeiAend Aktiv
        '----------
        Sym_DieZeiAend_Aktiv = P48_BildLaden(Pfad_PlanEx & "Symbole\Sym_DieZeiAend_Aktiv.bmp")

        '---------------------
        ' DiZeiAend Deaktiv
        '---------------------
        Sym_DieZeiAend_Deakt = P48_BildLaden(Pfad_PlanEx & "Symbole\Sym_DieZeiAend_Deakt.bmp")

        ' Each state of a toolbar control is loaded from its own file into its own field. None of
        ' these images is changed after loading.
        Sym_Ausricht_Aktiv = P48_BildLaden(Pfad_PlanEx & "Symbole\SymAusAktiv.bmp")

        Sym_Ausricht_Deakt = P48_BildLaden(Pfad_PlanEx & "Symbole\SymAusDeakt.bmp")

        Sym_Zug_Aktiv = P48_BildLaden(Pfad_PlanEx & "Symbole\SymZugAktiv.bmp")

        Sym_Zug_Deakt = P48_BildLaden(Pfad_PlanEx & "Symbole\SymZugDeakt.bmp")

        ' These two fields take fixed toolbox images, and no inactive counterpart is loaded for
        ' them here.
        Sym_Funkt_Export = P48_BildLaden(Pfad_PlanEx & "Symbole\Sym_Toolbox_06.bmp")
        Sym_Funkt_Automatik = P48_BildLaden(Pfad_PlanEx & "Symbole\Sym_Toolbox_11.bmp")

        ' Move and Analyse each get an active and an inactive image, loaded as separate fields.
        Sym_DiZeile_Move_Aktiv = P48_BildLaden(Pfad_PlanEx & "Symbole\SymDiPla_Move.bmp")
        Sym_DiZeile_Move_Inakt = P48_BildLaden(Pfad_PlanEx & "Symbole\SymDiPla_Move_Inakt.bmp")

        Sym_DiPlan_Analyse_Aktiv = P48_BildLaden(Pfad_PlanEx & "Symbole\SymDiPla_Analyse_Aktiv.bmp")
        Sym_DiPlan_Analyse_Inakt = P48_BildLaden(Pfad_PlanEx & "Symbole\SymDiPla_Analyse_Inakt.bmp")

        ' Each state has three pieces, L, M and R. The Ina, Akt and Aus groups load the same three
        ' suffixes.
        FahrStrIna_L = P48_BildLaden(Pfad_PlanEx & "Symbole\FaStrIna_L.bmp")
        FahrStrIna_M = P48_BildLaden(Pfad_PlanEx & "Symbole\FaStrIna_M.bmp")
        FahrStrIna_R = P48_BildLaden(Pfad_PlanEx & "Symbole\FaStrIna_R.bmp")

        FahrStrAkt_L = P48_BildLaden(Pfad_PlanEx & "Symbole\FaStrAkt_L.bmp")
        FahrStrAkt_M = P48_BildLaden(Pfad_PlanEx & "Symbole\FaStrAkt_M.bmp")
        FahrStrAkt_R = P48_BildLaden(Pfad_PlanEx & "Symbole\FaStrAkt_R.bmp")

        FahrStrAus_L = P48_BildLaden(Pfad_PlanEx & "Symbole\FaStrAus_L.bmp")
        FahrStrAus_M = P48_BildLaden(Pfad_PlanEx & "Symbole\FaStrAus_M.bmp")
        FahrStrAus_R = P48_BildLaden(Pfad_PlanEx & "Symbole\FaStrAus_R.bmp")

        ' Each of the three display groups here loads three states: active, inactive and one for
        ' removing the display.
        ZielKonfliktAnzeigeAktiv = P48_BildLaden(Pfad_PlanEx & "Symbole\Sym_WeiKonf_Aktiv.bmp")
        ZielKonfliktAnzeigeInaktiv = P48_BildLaden(Pfad_PlanEx & "Symbole\Sym_WeiKonf_Inaktiv.bmp")
        ZielKonfliktAnzeigeAnzLoe = P48_BildLaden(Pfad_PlanEx & "Symbole\Sym_WeiKonf_AnzLoe.bmp")

        WeichenAnzeigeAktiv = P48_BildLaden(Pfad_PlanEx & "Symbole\Sym_Weichen_Aktiv.bmp")
        WeichenAnzeigeInaktiv = P48_BildLaden(Pfad_PlanEx & "Symbole\Sym_Weichen_Inaktiv.bmp")
        WeichenAnzeigeLoeschen = P48_BildLaden(Pfad_PlanEx & "Symbole\Sym_Weichen_AnzLoe.bmp")

        ZielKnotenAnzeigeAktiv = P48_BildLaden(Pfad_PlanEx & "Symbole\Sym_Knoten_Aktiv.bmp")
        ZielKnotenAnzeigeInaktiv = P48_BildLaden(Pfad_PlanEx & "Symbole\Sym_Knoten_Inaktiv.bmp")
        ZielKnotenAnzeigeAnzLoe = P48_BildLaden(Pfad_PlanEx & "Symbole\Sym_Knoten_AnzLoe.bmp")

        ' The direction images come in pairs for the sizes 51, 35, 17 and 12, eight fields in all,
        ' listed here from largest to smallest.
        SigRicht51_WestOst = P48_BildLaden(Pfad_PlanEx & "Symbole\SigRicht51_WestOst.bmp")
        SigRicht51_OstWest = P48_BildLaden(Pfad_PlanEx & "Symbole\SigRicht51_OstWest.bmp")
        SigRicht35_WestOst = P48_BildLaden(Pfad_PlanEx & "Symbole\SigRicht35_WestOst.bmp")
        SigRicht35_OstWest = P48_BildLaden(Pfad_PlanEx & "Symbole\SigRicht35_OstWest.bmp")
        SigRicht17_WestOst = P48_BildLaden(Pfad_PlanEx & "Symbole\SigRicht17_WestOst.bmp")
        SigRicht17_OstWest = P48_BildLaden(Pfad_PlanEx & "Symbole\SigRicht17_OstWest.bmp")
        SigRicht12_WestOst = P48_BildLaden(Pfad_PlanEx & "Symbole\SigRicht12_WestOst.bmp")
        SigRicht12_OstWest = P48_BildLaden(Pfad_PlanEx & "Symbole\SigRicht12_OstWest.bmp")

        ' The Bock images use the same scheme, one WestOst and one OstWest image per size.
        BockRicht51_WestOst = P48_BildLaden(Pfad_PlanEx & "Symbole\BockRicht51_WestOst.bmp")
        BockRicht51_OstWest = P48_BildLaden(Pfad_PlanEx & "Symbole\BockRicht51_OstWest.bmp")
        BockRicht35_WestOst = P48_BildLaden(Pfad_PlanEx & "Symbole\BockRicht35_WestOst.bmp")
        BockRicht35_OstWest = P48_BildLaden(Pfad_PlanEx & "Symbole\BockRicht35_OstWest.bmp")
        BockRicht17_WestOst = P48_BildLaden(Pfad_PlanEx & "Symbole\BockRicht17_WestOst.bmp")
        BockRicht17_OstWest = P48_BildLaden(Pfad_PlanEx & "Symbole\BockRicht17_OstWest.bmp")
        BockRicht12_WestOst = P48_BildLaden(Pfad_PlanEx & "Symbole\BockRicht12_WestOst.bmp")
        BockRicht12_OstWest = P48_BildLaden(Pfad_PlanEx & "Symbole\BockRicht12_OstWest.bmp")

        '-------------
        'Pfeil_Links_Aktiv
        '-------------
        Pfeil_links_Aktiv = P48_BildLaden(Pfad_PlanEx & "Symbole\Pfeil_links_Aktiv.bmp")
        '-------------
        'Pfeil_Links_Deakt
        '-------------
        Pfeil_links_Deakt = P48_BildLaden(Pfad_PlanEx & "Symbole\Pfeil_links_Deakt.bmp")
        '-------------
        'Pfeil_rechts_Aktiv
        '-------------
        Pfeil_rechts_Aktiv = P48_BildLaden(Pfad_PlanEx & "Symbole\Pfeil_rechts_Aktiv.bmp")
        '-------------
        'Pfeil_rechts_Deakt
        '-------------
        Pfeil_rechts_Deakt = P48_BildLaden(Pfad_PlanEx & "Symbole\Pfeil_rechts_Deakt.bmp")

        '-------------
        'Pfeil_oben_Aktiv
        '-------------
        Pfeil_oben_Aktiv = P48_BildLaden(Pfad_PlanEx & "Symbole\Pfeil_oben_Aktiv.bmp")
        '-------------
        'Pfeil_oben_Deakt
        '-------------
        Pfeil_oben_Deakt = P48_BildLaden(Pfad_PlanEx & "Symbole\Pfeil_oben_Deakt.bmp")
        '-------------------
        'Pfeil_unten_Aktiv
        '-------------------
        Pfeil_unten_Aktiv = P48_BildLaden(Pfad_PlanEx & "Symbole\Pfeil_unten_Aktiv.bmp")
        '-------------
        'Pfeil_unten_Deakt
        '-------------
        Pfeil_unten_Deakt = P48_BildLaden(Pfad_PlanEx & "Symbole\Pfeil_unten_Deakt.bmp")


        '*************************************************
        ' Hoehenanpassung der Blocksymbole berechnen
        '*************************************************
        BlockTab_HoehenDiff(0) = 0
        ' The five entries are symmetric: index 0 gives no shift, indexes 1 and 2 are the
        ' negatives of 3 and 4. Hoehe_Diff and GlAnl_Abstand are read at this point, so they must
        ' hold their values before this method runs.
        BlockTab_HoehenDiff(1) = Hoehe_Diff * -1
        ' Example: with Hoehe_Diff 3 and GlAnl_Abstand 8 the table reads 0, -3, -8, 3, 8.
        BlockTab_HoehenDiff(2) = GlAnl_Abstand * -1
        BlockTab_HoehenDiff(3) = Hoehe_Diff
        BlockTab_HoehenDiff(4) = GlAnl_Abstand

        '***************************************
        ' Drehsymbole aus den Norm-Grundsymbolen berechnen
        '***************************************
        Symbol = 0
        ' This step must come after DrSym_Bild and GlSym_Temp(4) are loaded. Symbol walks the 14
        ' kinds (0 to 13) and K_Art the slots 1 to 3. Slot 0 is never passed here and keeps the
        ' image exactly as loaded.
        Do
            ' K_Art restarts at 1 for each kind because the inner loop leaves it at 4, and
            ' starting at 1 is what keeps slot 0 out of the step.
            K_Art = 1
            Do
                ' The source is first drawn onto the scratch canvas, so the processing works on
                ' GlSym_Temp(4) and not on the DrSym_Bild slot itself.
                SymGraphik = Graphics.FromImage(GlSym_Temp(4))
                ' The source slot still holds the image as loaded from file, because slots are
                ' rewritten only after this copy.
                SymGraphik.DrawImage(DrSym_Bild(Symbol, K_Art), 0, 0)
                ' The output is read back from GlSym_Temp(4) right after this call, so the call
                ' must leave its result in that slot. Slot 4 is the scratch canvas loaded from
                ' SymDreh_Grund.bmp.
                P03_SymbolDrehen(Symbol, 0, K_Art, 4)
                '-------------------
                ' Das Drehsymbol in Sym-Array verschieben
                '-------------------
                Graphik = Graphics.FromImage(DrSym_Bild(Symbol, K_Art))
                ' Both images are aligned at their top left corners, so pixels map one to one
                ' within the canvas bounds.
                Graphik.DrawImage(GlSym_Temp(4), 0, 0)
                K_Art += 1
            Loop Until K_Art > 3

            ' The loop ends after kind 13, so the step runs 14 × 3 = 42 times in total.
            Symbol += 1
        Loop Until Symbol > 13

        '********************************************
        'Standardwerte fuer GBS_GleisID_Ausw eintragen
        '********************************************
        GBS_GleisID_Ausw(0) = 421
        ' Slot n holds 421 + n for n from 0 to 4. These values are written last, after all images
        ' are in place.
        GBS_GleisID_Ausw(1) = 422
        GBS_GleisID_Ausw(2) = 423
        GBS_GleisID_Ausw(3) = 424
        GBS_GleisID_Ausw(4) = 425

    End Sub 'P01_Lesen_Symbole

#End Region

End Class
