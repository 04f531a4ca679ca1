' Manages node data held in shared PlanEx_Main and GBS arrays. One routine reads a node number for
' one of four outputs from a symbol string, another records the cell next to a grid position for
' that output, and two routines check whether a node number is still referenced. No state is kept
' here; all reads and writes go to those shared arrays.
Option Strict Off
Option Explicit On

Partial Public Class Form33
	Inherits System.Windows.Forms.Form
	
	Private KnotenNr As Short
	
	
	''' <summary>
	''' Reads the 3-character number for output x from Symbol_Knoten at offset x*3; for example, x=2
	''' reads characters 7–9. Values 0, 1 and 2 pick A, B and C, and any higher x uses D. KnotenNr
	''' and KnotenStop change only when that output's function code at index k equals Funktion;
	''' otherwise the ByRef values keep what the caller passed. CShort throws if the slice is not
	''' numeric.
	''' </summary>
	Private Sub P22B_KnotenNummerFeststellen(ByVal x As Byte, ByVal Funktion As Char, ByVal Symbol_Knoten As String, ByRef KnotenStop As Char, ByVal k As Byte, ByRef KnotenNr As Short)
		
		Dim ua As Byte
		If x = 0 Then
			If PlanEx_Main.Kno_QAFu(k) = Funktion Then
				KnotenNr = CShort(Mid(Symbol_Knoten, 1 + (x * 3), 3))
				KnotenStop = PlanEx_Main.Kno_QALs(k)
			End If
		ElseIf x = 1 Then 
			If PlanEx_Main.Kno_QBFu(k) = Funktion Then
				KnotenNr = CShort(Mid(Symbol_Knoten, 1 + (x * 3), 3))
				KnotenStop = PlanEx_Main.Kno_QBLs(k)
			End If
		ElseIf x = 2 Then 
			If PlanEx_Main.Kno_QCFu(k) = Funktion Then
				KnotenNr = CShort(Mid(Symbol_Knoten, 1 + (x * 3), 3))
				KnotenStop = PlanEx_Main.Kno_QCLs(k)
			End If
		Else
			If PlanEx_Main.Kno_QDFu(k) = Funktion Then
				KnotenNr = CShort(Mid(Symbol_Knoten, 1 + (x * 3), 3))
				KnotenStop = PlanEx_Main.Kno_QDLs(k)
			End If
		End If
	End Sub
	
	
	''' <summary>
	''' Raises KnotenAnzGes to cover KnotenNr, then stores a diagonal neighbour of (PosX,PosY) for
	''' the output named by KnotenStop. A gets (PosX-1,PosY-1), B (PosX+1,PosY-1), C
	''' (PosX-1,PosY+1), and any other character (PosX+1,PosY+1).
	''' </summary>
	Private Sub P22C_KnotenAusgaengeVerwalten(ByVal KnotenNr As Short, ByVal PosX As Byte, ByVal PosY As Byte, ByVal KnotenStop As Char)
		
		Dim ua As Char
        If KnotenNr > PlanEx_Main.KnotenAnzGes Then
            PlanEx_Main.KnotenAnzGes = KnotenNr
        End If
		' This call must come first because it sets PlanEx_Main.Kno_Ind, the slot that the writes
		' below use.
		P3204_Index_Kno_IndEinstellen(KnotenNr)
		Select Case KnotenStop
			Case "A"c
                PlanEx_Main.Kno_LoeQA_PosX(PlanEx_Main.Kno_Ind) = PosX - 1
                PlanEx_Main.Kno_LoeQA_PosY(PlanEx_Main.Kno_Ind) = PosY - 1
			Case "B"c
                PlanEx_Main.Kno_LoeQB_PosX(PlanEx_Main.Kno_Ind) = PosX + 1
                PlanEx_Main.Kno_LoeQB_PosY(PlanEx_Main.Kno_Ind) = PosY - 1
			Case "C"c
                PlanEx_Main.Kno_LoeQC_PosX(PlanEx_Main.Kno_Ind) = PosX - 1
                PlanEx_Main.Kno_LoeQC_PosY(PlanEx_Main.Kno_Ind) = PosY + 1
			Case Else
                PlanEx_Main.Kno_LoeQD_PosX(PlanEx_Main.Kno_Ind) = PosX + 1
                PlanEx_Main.Kno_LoeQD_PosY(PlanEx_Main.Kno_Ind) = PosY + 1
		End Select
	End Sub
	
	
	''' <summary>
	''' Returns True at the first GBS_WeiStra_Knoten entry equal to k, scanning rows 0 to
	''' GBS_AnzWeiStra inclusive. If k is 0, the result is always False.
	''' </summary>
	Private Sub P22D_PruefenObKnotenInGBSbenutzt(ByVal k As Short, ByRef KzKnotenBenutzt As Boolean)
		
		Dim u As Short, v As Byte
		
		KzKnotenBenutzt = False
		If k <> 0 Then
			For u = 0 To GBS_AnzWeiStra
				For v = 0 To GBS_WeiStra_Knoten_Dim
					If GBS_WeiStra_Knoten(u, v) = k Then
						KzKnotenBenutzt = True
						Exit Sub
					End If
				Next v
			Next u
		End If
	End Sub
	
	
	''' <summary>
	''' Scans each duty-plan entry below DiPla_Index and up to 8 target tracks per entry, stopping
	''' at the first track valued 255. A match of k in any of the three conflict tables sets the
	''' flag and returns. Unlike P22D, k = 0 is searched too.
	''' </summary>
	Private Sub P22E_PruefenObKnotenInDienstplanBenutzt(ByVal k As Short, ByRef KzKnotenBenutzt As Boolean)
        Dim m As Integer, n, o As Byte

        KzKnotenBenutzt = False
        For m = 0 To PlanEx_Main.DiPla_Index - 1
            For o = 0 To 7
                If PlanEx_Main.DiPla_ZielGleise(m, o) = 255 Then Exit For
                For n = 0 To PlanEx_Main.DiPla_DimKnoten
                    If PlanEx_Main.DiPla_KonfliktKnoten(m, o, n) = k Then
                        KzKnotenBenutzt = True
                        Exit Sub
                    End If
                Next n
                For n = 0 To PlanEx_Main.DiPla_DimKnoWeg1
                    If PlanEx_Main.DiPla_KonfliktKnoWeg1(m, o, n) = k Then
                        KzKnotenBenutzt = True
                        Exit Sub
                    End If
                Next n
                For n = 0 To PlanEx_Main.DiPla_DimKnoWeg2
                    If PlanEx_Main.DiPla_KonfliktKnoWeg2(m, o, n) = k Then
                        KzKnotenBenutzt = True
                        Exit Sub
                    End If
                Next n
            Next o
        Next m
	End Sub
End Class
