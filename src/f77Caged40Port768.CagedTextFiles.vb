Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6FileMethods

Partial Friend Class f77Caged40Port768
	Inherits VBLibrary.VB6Form

	''' <summary>
	''' Writes the lines that fGravaCAGED saved in CAGED_APOIO to the file cmdGeraCaged opened
	''' (ArqCAGED): the A record, then each branch's B record followed by its C records, numbered
	''' 00001 upward in that order. Global generation writes every company's lines, otherwise those
	''' of sCodEmp. Returns 0, or -1 when the lines cannot be read or written.
	''' </summary>
	Private Function fGravaTxCAGED() As Short
		Dim iSeq As Integer

		On Error GoTo L1

		fGravaTxCAGED = 0
		iSeq = 0
		With oCagApoio
			.CodEmpresa = sCodEmp
			.MontaSet(chkGlobal.Value)
			Do While .Retorno = 0
				iSeq = iSeq + 1
				FilePrintLine6(ArqCAGED, fLinhaCAGED(.TipoReg, .Parte1, .Parte2, iSeq))
				.LeProximo()
			Loop
			If .Retorno = 2 Then fGravaTxCAGED = -1
		End With
L0:
		Exit Function
L1:
		CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Geração CAGED-Arquivo")
		fGravaTxCAGED = -1
		Resume L0
	End Function

	''' <summary>
	''' Writes one file per branch in the current folder, named as the save dialog showed it with Emp
	''' and Filial replaced (CGEDyyyy_Emp_Filial.Mmm): the A record, with the totals of that
	''' branch (one B record and its C records), then the branch's B and C records, numbered from
	''' 00001 in each file. Returns 0, or -1 when the lines cannot be read or a file written.
	''' </summary>
	Private Function fGravaTxCAGEDFilial() As Short
		Dim sParte1A As String = ""
		Dim sParte2A As String = ""
		Dim sEmp As String = ""
		Dim iFil As Short
		Dim colLinhas As New Collection

		On Error GoTo L1

		fGravaTxCAGEDFilial = 0
		With oCagApoio
			.CodEmpresa = sCodEmp
			.MontaSet(chkGlobal.Value)
			Do While .Retorno = 0
				Select Case .TipoReg
					Case "A"
						sParte1A = .Parte1
						sParte2A = .Parte2
					Case "B"
						' A B record opens the next branch, so the branch gathered so far is written.
						If colLinhas.Count() > 0 Then
							If fGravaArqFilial(sEmp, iFil, sParte1A, sParte2A, colLinhas) = -1 Then GoTo L2
						End If
						colLinhas = New Collection
						sEmp = .CodEmpresa
						iFil = .NroFilial
						colLinhas.Add(New String() {.TipoReg, .Parte1, .Parte2})
					Case Else
						colLinhas.Add(New String() {.TipoReg, .Parte1, .Parte2})
				End Select
				.LeProximo()
			Loop
			If .Retorno = 2 Then GoTo L2
		End With
		If colLinhas.Count() > 0 Then
			If fGravaArqFilial(sEmp, iFil, sParte1A, sParte2A, colLinhas) = -1 Then GoTo L2
		End If
L0:
		Exit Function
L2:
		fGravaTxCAGEDFilial = -1
		GoTo L0
L1:
		CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Geração CAGED-Arquivo Filial")
		fGravaTxCAGEDFilial = -1
		Resume L0
	End Function

	''' <summary>
	''' One branch's file for fGravaTxCAGEDFilial: pLinhas holds the branch's B and C lines (type,
	''' Parte1, Parte2) in file order.
	''' </summary>
	Private Function fGravaArqFilial(ByVal pEmp As String, ByVal pFil As Short, ByVal pParte1A As String, ByVal pParte2A As String, ByVal pLinhas As Collection) As Short
		Dim iArq As Short
		Dim iSeq As Integer
		Dim sLinha As String
		Dim vLinha As Object

		On Error GoTo L1

		iArq = FreeFile6(0)
		FileOpen6(iArq, CurDir() & "\CGED" & VB.Left(lsDtCompet, 4) & "_" & pEmp & "_" & pFil & ".M" & VB.Right(lsDtCompet, 2), OpenMode.Output, OpenAccess.Default, OpenShare.Default, 240)
		' The header counts this file's records: one B, the rest C.
		sLinha = fLinhaCAGED("A", pParte1A, pParte2A, 1)
		Mid(sLinha, 139, 5) = VB6Methods.Format6(1, "00000", 0, 0)
		Mid(sLinha, 144, 5) = VB6Methods.Format6(pLinhas.Count() - 1, "00000", 0, 0)
		FilePrintLine6(iArq, sLinha)
		iSeq = 1
		For Each vLinha In pLinhas
			iSeq = iSeq + 1
			FilePrintLine6(iArq, fLinhaCAGED(vLinha(0), vLinha(1), vLinha(2), iSeq))
		Next vLinha
		FileClose6(iArq)
		fGravaArqFilial = 0
L0:
		Exit Function
L1:
		CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Geração CAGED-Arquivo Filial " & pEmp & "-" & pFil)
		FileClose6(iArq)
		fGravaArqFilial = -1
		Resume L0
	End Function

	''' <summary>
	''' Puts a 240-column line back together from the parts fGravaCAGED kept: the sequence number
	''' goes into columns 17-21 and the fillers it left out come back as blanks (B: 32-36; C: 44-47
	''' and 122-128; every record from column 214 on).
	''' </summary>
	Private Function fLinhaCAGED(ByVal pTipoReg As String, ByVal pParte1 As String, ByVal pParte2 As String, ByVal pSeq As Integer) As String
		Dim sLinha As String

		sLinha = VB.Left(pParte1 & Space(16), 16) & VB6Methods.Format6(pSeq, "00000", 0, 0)
		Select Case pTipoReg
			Case "B"
				sLinha = sLinha & VB.Left(pParte2, 10) & Space(5) & Mid(pParte2, 11)
			Case "C"
				sLinha = sLinha & VB.Left(pParte2, 22) & Space(4) & Mid(pParte2, 23, 74) & Space(7) & Mid(pParte2, 97)
			Case Else
				sLinha = sLinha & pParte2
		End Select
		fLinhaCAGED = VB.Left(sLinha & Space(240), 240)
	End Function

End Class
