' Writes the pieces of a platform track into a binary block file and links each piece to its
' neighbours. P07_BahnstParameter walks the platform's piece lengths and fills the form's shared
' record fields for one piece at a time. It then calls P08_GleisSchreiben, which appends those
' fields to the stream as one fixed-layout record, so every field must be set before each write.
' Start and end links come from the symbol grid left and right of column x, and P10_KorrFolgeAnf
' sets the start link's sequence flag from how both pieces face. P09_BahnsteigCheck separately
' reports whether a column range holds a platform symbol.
Option Strict Off
Option Explicit On
Partial Public Class Form33
    Inherits System.Windows.Forms.Form

    'Blockbeschreibung (Glso)



    Private Sub P07_BahnstParameter(ByRef BlockBinary As System.IO.FileStream, ByRef Adr_Breite_imSymbol As Single, ByRef Adr_Hoehe As Integer, ByRef LfdIdNr As Integer, ByRef s As Byte, ByRef r As Byte, ByRef x As Byte, ByRef y As Byte, ByRef xl As Byte, ByRef xh As Byte)

        ' n indexes the platform's pieces and i the GBlock entry; i stays 0, so every piece takes
        ' type, curvature and angle from the same entry (s, r, 0).
        Dim tx, ty, ans_s, ans_r, n As Byte

        Dim i As Byte = 0
        n = 0
        Dim sa As Short

        ' Runs at most ten times (n = 0 to 9) and stops earlier at the first zero entry in
        ' GlSym_BahnstGlTeile; AnzBahnstGleise gets the number of pieces written, e.g. lengths 2,
        ' 3, 0 give 2.
        Do

            'Abbruchkriterium Bahnsteiggleis
            If PlanEx_Main.GlSym_BahnstGlTeile(n) = 0 Then Exit Do

            GUID1_4 = GBlock_GUID1_4(PlanEx_Main.GBlock_GleisTyp(s, r, i))
            GUID5_8 = GBlock_GUID5_8(PlanEx_Main.GBlock_GleisTyp(s, r, i))
            GUID9_12 = GBlock_GUID9_12(PlanEx_Main.GBlock_GleisTyp(s, r, i))
            GUID13_16 = GBlock_GUID13_16(PlanEx_Main.GBlock_GleisTyp(s, r, i))

            Kruemmung = PlanEx_Main.BlockTab_Kruemmung(PlanEx_Main.GBlock_Kruemmung(s, r, i))
            Torsion = 0
            Fuehrungsv = 0
            ' Piece length is the entry times 100, e.g. 3 gives 300.
            Laenge = CSng(PlanEx_Main.GlSym_BahnstGlTeile(n) * 100)

            AnfClsId = GBlock_GUID1_4(PlanEx_Main.GBlock_GleisTyp(s, r, i))

            ' X moves on by the previous piece's length, so with lengths 2 and 3 the second piece
            ' starts 200 past the first; the caller's Adr_Breite_imSymbol keeps the advanced
            ' value.
            If n > 0 Then
                Adr_Breite_imSymbol = Adr_Breite_imSymbol + CSng(PlanEx_Main.GlSym_BahnstGlTeile(n - 1) * 100)
            End If

            Pos_X = Adr_Breite_imSymbol
            Pos_Y = Adr_Hoehe
            ' Without BauAuspraegung the height comes from RefNr_Anl / 10, and RefNr_Anl drops by
            ' one per piece, e.g. 20 gives 2.0 and the next piece uses 19.
            If PlanEx_Main.BauAuspraegung > 0 Then
                Pos_Z = PlanEx_Main.GlAnl_GlHoehe
            Else
                Pos_Z = CSng(RefNr_Anl / 10)
                sa = CShort((RefNr_Anl * -1) - 1000)
                RefNr_Anl = RefNr_Anl - 1
            End If

            ' Direction and normal come from the angle table row picked by the block's angle code;
            ' the binormal is fixed at (0,0,1).
            Dir_X = PlanEx_Main.BlockTab_AbzwWinkel(PlanEx_Main.GBlock_KzWinkel(s, r, i), 0)
            Dir_Y = PlanEx_Main.BlockTab_AbzwWinkel(PlanEx_Main.GBlock_KzWinkel(s, r, i), 1)
            Dir_Z = 0
            Nor_X = PlanEx_Main.BlockTab_AbzwWinkel(PlanEx_Main.GBlock_KzWinkel(s, r, i), 2)
            Nor_Y = PlanEx_Main.BlockTab_AbzwWinkel(PlanEx_Main.GBlock_KzWinkel(s, r, i), 3)
            Nor_Z = 0
            Bin_X = 0
            Bin_Y = 0
            Bin_Z = 1

            ' Each piece takes the next running number, shared with the caller through LfdIdNr,
            ' and its signature is looked up from that number.
            LfdIdNr = LfdIdNr + 1
            Gleis_ID = LfdIdNr
            Signatur = LfdSigNr(LfdIdNr)
            ErstFolge1 = PlanEx_Main.GBlock_Fol_Anf(s, r, i)
            ErstFolge2 = PlanEx_Main.GBlock_Fol_End(s, r, i)
            ' Branch and counter-track links are always written as zero for platform pieces.
            VerbAbz_Sig = 0
            VerbAbz_ID = 0
            ErstFolge3 = 0
            VerbKoa_Sig = 0
            VerbKoa_ID = 0
            ErstFolge4 = 0


            'Anschluß am Anfang im gleichen Symbol möglich
            If (x <> xl) Or (PlanEx_Main.GlAnl_GleisSymbol(x - 1, y) = 13) Then
                tx = x - 1
                ty = y

                'keine Endstellen und Block im Symbol hinter Gleis
                If PlanEx_Main.GlAnl_GleisSymbol(tx, ty) <> 255 Then
                    'Check ob Block ist vor Gleismitte
                    If n = 0 Then
                        'ja
                        'Anschluß im gleichen Symbol
                        If PlanEx_Main.GlAnl_GleisSymbol(tx, ty) = 13 Then
                            'keine Endstellen und Block im Symbol hinter Gleis
                            VerbAnf_ID = 0
                            VerbAnf_Sig = 0
                            ErstFolge1 = 0
                        Else
                            ans_s = PlanEx_Main.GlAnl_GleisSymbol(tx, ty)
                            ans_r = PlanEx_Main.GlAnl_Ausrichtung(tx, ty)
                            ' The neighbour's ID is its block base number plus the offset GlNrTab
                            ' gives for connection point 4 of its symbol and alignment; n is 0 on
                            ' this path.
                            VerbAnf_ID = PlanEx_Main.GlAnl_GleisNrBlock(tx, ty) + PlanEx_Main.GlNrTab(ans_s, ans_r, 4) + n
                        End If
                    Else
                        'nein
                        'aktuelles Gleis
                        ans_s = 14
                        ans_r = 0
                        ' Later pieces link back to the piece written just before, and ans_s = 14
                        ' marks it as a platform piece, which P10_KorrFolgeAnf treats as
                        ' east-facing.
                        VerbAnf_ID = Gleis_ID - 1
                    End If
                    ' A zero ID means no connection, so the signature lookup and flag correction
                    ' are skipped.
                    If VerbAnf_ID <> 0 Then
                        VerbAnf_Sig = LfdSigNr(VerbAnf_ID)
                        P10_KorrFolgeAnf(s, r, i, ans_s, ans_r, 4, ErstFolge1)
                    End If
                End If

            End If

            'Anschluß am Ende im gleichen Symbol möglich
            If x <> xh Then
                tx = x + 1
                ty = y

                ' Only the last piece (next entry zero) connects to the neighbouring symbol;
                ' earlier pieces connect to the following piece, marked ans_s = 14.
                If PlanEx_Main.GlSym_BahnstGlTeile(n + 1) = 0 Then
                    'Anschluß am Anfang
                    ans_s = PlanEx_Main.GlAnl_GleisSymbol(tx, ty)
                    ans_r = PlanEx_Main.GlAnl_Ausrichtung(tx, ty)
                Else
                    'aktuelles Gleis
                    ans_s = 14
                    ans_r = 0
                End If

                'keine Endstellen und Block im Symbol vor Gleis
                If PlanEx_Main.GlAnl_GleisSymbol(tx, ty) <> 255 Then
                    If PlanEx_Main.GlSym_BahnstGlTeile(n + 1) = 0 Or n > 9 Then
                        ' Uses connection point 1 of the neighbour, e.g. a base number of 40 with
                        ' a table offset of 2 gives ID 42.
                        VerbEnd_ID = PlanEx_Main.GlAnl_GleisNrBlock(tx, ty) + PlanEx_Main.GlNrTab(ans_s, ans_r, 1)
                    Else
                        ' This points at the next piece, Gleis_ID + 1.
                        VerbEnd_ID = Gleis_ID + 1
                    End If

                    VerbEnd_Sig = LfdSigNr(VerbEnd_ID)
                    P11_KorrFolgeEnd(s, r, i, ans_s, ans_r, 1, ErstFolge2)
                End If
            End If

            ' All shared fields for this piece are set at this point, so the record is written
            ' before n moves to the next piece.
            P08_GleisSchreiben(BlockBinary)
            n = CByte(n + 1)

            ' Nur Einstellung bis 10 Wegen Bahnsteigkante möglich

        Loop While n <= 9
        AnzBahnstGleise = n

    End Sub


    Private Sub P08_GleisSchreiben(ByRef BlockBinary As System.IO.FileStream)

        ' Declared as Object, so with Option Strict Off each Write is bound at run time to the
        ' overload for the field's actual type, which sets how many bytes each field takes.
        Dim BinWrite As Object = New System.IO.BinaryWriter(BlockBinary)

        ' Field order is the record layout: type GUID, geometry, position, direction, normal,
        ' binormal, own signature and ID, then the start, end, branch and counter links, each as
        ' signature, ID and sequence flag.
        BinWrite.Write(Gleisstil_ID)
        BinWrite.Write(Kz_Oberleit)
        BinWrite.Write(GUID1_4)
        BinWrite.Write(GUID5_8)
        BinWrite.Write(GUID9_12)
        BinWrite.Write(GUID13_16)
        BinWrite.Write(Kruemmung)
        BinWrite.Write(Torsion)
        BinWrite.Write(Fuehrungsv)
        BinWrite.Write(Laenge)
        BinWrite.Write(AnfClsId)
        BinWrite.Write(Pos_X)
        BinWrite.Write(Pos_Y)
        BinWrite.Write(Pos_Z)
        BinWrite.Write(Dir_X)
        BinWrite.Write(Dir_Y)
        BinWrite.Write(Dir_Z)
        BinWrite.Write(Nor_X)
        BinWrite.Write(Nor_Y)
        BinWrite.Write(Nor_Z)
        BinWrite.Write(Bin_X)
        BinWrite.Write(Bin_Y)
        BinWrite.Write(Bin_Z)
        BinWrite.Write(Signatur)
        BinWrite.Write(Gleis_ID)
        BinWrite.Write(VerbAnf_Sig)
        BinWrite.Write(VerbAnf_ID)
        BinWrite.Write(ErstFolge1)
        BinWrite.Write(VerbEnd_Sig)
        BinWrite.Write(VerbEnd_ID)
        BinWrite.Write(ErstFolge2)
        BinWrite.Write(VerbAbz_Sig)
        BinWrite.Write(VerbAbz_ID)
        BinWrite.Write(ErstFolge3)
        BinWrite.Write(VerbKoa_Sig)
        BinWrite.Write(VerbKoa_ID)
        BinWrite.Write(ErstFolge4)


    End Sub


    Private Sub P09_BahnsteigCheck(ByRef x As Byte, ByRef yl As Byte, ByRef yh As Byte, ByRef KzBahnsteig As Boolean)

        Dim y As Byte

        ' Starts false and turns true at the first symbol 14 or 15 in column x between rows yl and
        ' yh; an empty range (yl > yh) leaves it false.
        KzBahnsteig = False
        For y = yl To yh
            If PlanEx_Main.GlAnl_GleisSymbol(x, y) = 14 Or PlanEx_Main.GlAnl_GleisSymbol(x, y) = 15 Then
                KzBahnsteig = True
                Exit For
            End If
        Next y

    End Sub

    Private Sub P10_KorrFolgeAnf(ByRef s As Byte, ByRef r As Byte, ByRef l As Byte, ByRef ans_s As Byte, ByRef ans_r As Byte, ByRef ap As Byte, ByRef KorrFolgeAnf As Byte)

        Dim nap As Byte
        Dim KzRicht1, KzRicht2 As Char
        ' Flag 2 is the default result and is kept whenever ans_s is above 14.
        KorrFolgeAnf = 2

        'keine Endstellen oder Bahnsteig im Symbol vor aktuellen Gleis
        If ans_s > 14 Then Exit Sub

        'Ausrichtung aktuelles Gleis ermitteln

        'Kennzeichnung Ostausrichtung aktuelles Gleis
        If s > 13 Then
            KzRicht1 = "O"
        Else
            If PlanEx_Main.GBlock_KzWinkel(s, r, l) = 0 Or PlanEx_Main.GBlock_KzWinkel(s, r, l) = 2 Or PlanEx_Main.GBlock_KzWinkel(s, r, l) = 3 Then
                KzRicht1 = "O"
            Else
                KzRicht1 = "W"
            End If
        End If

        ' Ausrichtung anschließendes Gleis ermitteln

        'Kennzeichnung Ostausrichtung anschließendes Gleis
        If ans_s > 13 Then
            KzRicht2 = "O"
        Else
            ' Finds the neighbour's block entry for connection point ap before reading its angle
            ' code.
            nap = PlanEx_Main.GlNrTab(ans_s, ans_r, ap)
            If PlanEx_Main.GBlock_KzWinkel(ans_s, ans_r, nap) = 0 Or PlanEx_Main.GBlock_KzWinkel(ans_s, ans_r, nap) = 2 Or PlanEx_Main.GBlock_KzWinkel(ans_s, ans_r, nap) = 3 Then
                KzRicht2 = "O"
            Else
                KzRicht2 = "W"
            End If
        End If
        ' Opposite facings give 1, e.g. current angle code 1 (W) against a platform neighbour (O);
        ' matching facings leave 2.
        Select Case KzRicht1
            Case "O"
                If KzRicht2 = "W" Then KorrFolgeAnf = 1
            Case "W"
                If KzRicht2 = "O" Then KorrFolgeAnf = 1
        End Select
    End Sub

End Class
