' Shared helpers for track-layout data: they turn a parameter code into a length value, advance an
' index over parallel arrays and grow them, and reset then display error details. The reset
' routine clears the option fields that the error dialog shown afterwards presumably reads.
Partial Public Class PlanEx_Main
    '----------------- Geraet -----------------

    '----------------- Fehlerbehandlung -------------------------------------------------------------------------------

    '-------------- Fahrweg -------------------------------

    Public Shared Sub P96_ParamterVariablenEinsetzen(ByRef Parm As String, ByRef Wert As Single)
        Dim ParmRTRIM As String
        ' Trailing blanks are trimmed so padded codes still match, while any unknown code yields
        ' 0.
        ParmRTRIM = RTrim(Parm)
        Select Case ParmRTRIM
            Case "GGG" : Wert = Ges_Laenge_Gerade
            Case "GGD" : Wert = Ges_Laenge_Diagol
            Case "WGK" : Wert = Weichen_Lng_Gerade_Kurz
            Case "WGL" : Wert = Weichen_Lng_Gerade_Lang
            Case "WD" : Wert = Weichen_Laenge_Diag
            Case "MD" : Wert = Mittel_Laenge_Diagol
            Case "B" : Wert = Bogen_Laenge
            Case "GGG-WGL" : Wert = Ges_Laenge_Gerade - Weichen_Lng_Gerade_Lang
            Case "GGG-WGK" : Wert = Ges_Laenge_Gerade - Weichen_Lng_Gerade_Kurz
            Case "GGD-WD" : Wert = Ges_Laenge_Diagol - Weichen_Laenge_Diag
            ' Multiplication binds first, so with a total of 100 and a short switch length of 10
            ' the result is 80.
            Case "GGG-WKZ" : Wert = Ges_Laenge_Gerade - Weichen_Lng_Gerade_Kurz * 2
            Case Else : Wert = 0
        End Select

    End Sub

    Public Shared Sub P97_Naechster_GBS_Index()
        ' Capacity grows by 10 only when the new index reaches it, for example index 10 with
        ' dimension 10 gives 20. ReDim Preserve keeps all seven arrays the same size and keeps
        ' their contents.
        GBS_Index = GBS_Index + 1
        If GBS_Index < GBS_Dimension Then
        Else
            GBS_Dimension = GBS_Dimension + 10
        End If
        ReDim Preserve GBS_GleisNr(GBS_Dimension)
        ReDim Preserve GBS_PosInGleis(GBS_Dimension)
        ReDim Preserve GBS_Name(GBS_Dimension)
        ReDim Preserve GBS_Typ(GBS_Dimension)
        ReDim Preserve GBS_SigNr(GBS_Dimension)
        ReDim Preserve GBS_KoZiNr(GBS_Dimension)
        ReDim Preserve GBS_KeyIdNr(GBS_Dimension)
    End Sub

    '--------------------------------------------------------------------------------------------------------------------------
    Public Shared Sub P98_FehlerBehandlungGrundstellen()
        Fehl_Detail = False
        ' Only the first insert slot is cleared.
        Fehl_Inserts(0) = Nothing
        Fehl_KzOpt1 = False
        Fehl_TextOpt1 = Nothing
        Fehl_KzOpt2 = False
        Fehl_TextOpt2 = Nothing
        Fehl_KzOpt3 = False
        Fehl_TextOpt3 = Nothing
    End Sub
    Public Shared Sub P99_FehlerBehandlung()
        Dim F28 As Form28
        F28 = New Form28
        F28.ShowDialog()
        ' ShowDialog blocks until the form closes, and the form is disposed explicitly because a
        ' modal form is not disposed on close.
        F28.Dispose()
    End Sub
End Class
