' Builds the fixed-width text lines for record types 13, 20 and 21 and stores each one through the
' shared oSefip object. Record 13 is assembled field by field from the employee recordsets dsetrml
' and dsetpff plus form state. Records 20 and 21 only concatenate TD_Sefip420 and TD_Sefip421
' fields that this code reads but does not fill, so callers must populate them first. All three
' split the line into a 250-character first part and a second part of up to 110 characters before
' calling Salva. They share GrTp2021, contSens and NrReg13, and their error handlers let
' CR_TrataErros retry or skip the failing statement.
Option Strict Off
Option Explicit On

Imports ADODB
Imports VBLibrary
Imports CR77Lib.clsDataMethods

Partial Friend Class f77Gfip8
    Inherits VBLibrary.VB6Form

	' conjunto de variaveis do programa
	'fim variaveis do programa

'variáveis neste form
'fim variaveis neste form

    'variaveis de registro
    ' Registro 13 - Alteração de dados do FGTS/Identificação do funcionário

    'variaveis de interferencia do inc. b e inc. c


    Private Function fGeraReg13T() As Short
        On Error GoTo errofgeraReg13T

        ' Returns 0 on success or on a skipped record, and -1 when logging or saving fails.
        Dim rError As Short
        ' Monta Altercao de Nome - supervalores 409 ou 410
        ' conta sensíveis
        If contSens >= 2 Then
            vrOcorrencia = "Esgotou limite alt. cadastrais permitidas"
            rError = fGravaOccor(3)
            If rError = -1 Then Return -1
            Return 0
        End If

        ' The count goes up only after the limit check, so the call that reaches two sensitive
        ' changes still produces its own record.
        If (TD_Sefip413.sfp13CdAlt.Value = "403" Or TD_Sefip413.sfp13CdAlt.Value = "404" Or TD_Sefip413.sfp13CdAlt.Value = "405" Or TD_Sefip413.sfp13CdAlt.Value = "408") Then 
            ' Conta de codigos que nao reconhece
            contSens += 1
        End If
        TD_Sefip413.sfp13TpReg.Value = "13"
        ' The inscription type comes from tipo_inscr when the first processing option is selected,
        ' and from tipoFilial otherwise.
        If opTpProc(0).Value Then
            TD_Sefip413.sfp13TpInscr.Value = tipo_inscr
        Else
            TD_Sefip413.sfp13TpInscr.Value = tipoFilial
        End If
        ' Left-pads to 14 digits and keeps the rightmost 14, e.g. "12345" becomes
        ' "00000000012345".
        TD_Sefip413.sfp13NrInscr.Value = Microsoft.VisualBasic.Right("00000000000000" & inscr_empr, 14)

        TD_Sefip413.sfp13Fill1.Value = VB6Methods.String6(36, "0")

        TD_Sefip413.sfp13NrFun.Value = VB6Methods.Format6(dsetrml.Fields.Item("rmlPIS").Value, "@@@@@@@@@@@", 0, 0)

        ' The admission date is written as DDMMYYYY, e.g. 5 March 2010 gives "05032010".
        ' Categories outside this list get eight spaces.
        Select Case Trim(CategTrab)
            Case "01", "03", "04", "05", "06", "07"
                dd = VB6Methods.Format6(Day(dsetrml.Fields.Item("rmlDtAdmissao").Value), "0#", 0, 0)
                mm = VB6Methods.Format6(Month(dsetrml.Fields.Item("rmlDtAdmissao").Value), "0#", 0, 0)
                aa = CStr(Year(dsetrml.Fields.Item("rmlDtAdmissao").Value))
                TD_Sefip413.sfp13DtAdm.Value = dd & mm & aa

            Case Else
                TD_Sefip413.sfp13DtAdm.Value = Space(8)
        End Select

        TD_Sefip413.sfp13CatTrab.Value = CategTrab

        ' Category 06 gets eleven spaces instead of the registration number.
        If Trim(CategTrab) <> "06" Then
            TD_Sefip413.sfp13MtFun.Value = VB6Methods.Format6(dsetrml.Fields.Item("rmlNroRegistro").Value, "@@@@@@@@@@@", 0, 0)
        Else
            TD_Sefip413.sfp13MtFun.Value = Space(11)
        End If

        Select Case Trim(CategTrab)
            Case "01", "02", "03", "04", "06", "07"
                TD_Sefip413.sfp13NCart.Value = Microsoft.VisualBasic.Right("0000000" & dsetrml.Fields.Item("rmlCTPSNumero").Value, 7)
                ' The series is padded with the seven-zero prefix but cut to five characters, e.g.
                ' "12" becomes "00012".
                TD_Sefip413.sfp13SCart.Value = Microsoft.VisualBasic.Right("0000000" & dsetrml.Fields.Item("rmlCTPSSerie").Value, 5)
            Case Else
                TD_Sefip413.sfp13NCart.Value = Space(7)
                TD_Sefip413.sfp13SCart.Value = Space(5)
        End Select
        TD_Sefip413.sfp13NoFun.Value = fElimMaiEsp("" & dsetrml.Fields.Item("rmlNomeColab").Value)

        ' With no dsetpff row, or a null or blank account, both the employer code and the account
        ' field are left as spaces.
        If dsetpff.EOF Then
            TD_Sefip413.sfp13CdEmp.Value = Space(14)
            TD_Sefip413.sfp13CdFun.Value = Space(11)
        Else
            If VB6VariantMethods.IsNull6(dsetpff.Fields.Item("pffFGTSContaVinc").Value) OrElse Trim(dsetpff.Fields.Item("pffFGTSContaVinc").Value) = "" Then
                TD_Sefip413.sfp13CdEmp.Value = Space(14)
                TD_Sefip413.sfp13CdFun.Value = Space(11)
            Else
                TD_Sefip413.sfp13CdEmp.Value = VB6Methods.Format6(cod_empcef, "00000000000000", 0, 0)
                TD_Sefip413.sfp13CdFun.Value = VB6Methods.Format6(dsetpff.Fields.Item("pffFGTSContaVinc").Value, "00000000000", 0, 0)
            End If
        End If
        TD_Sefip413.sfp13Fill2.Value = Space(94)
        TD_Sefip413.sfp13FinalLin.Value = "*"

        ' Monta Reg13
        Reg13Tx = TD_Sefip413.sfp13TpReg.Value & TD_Sefip413.sfp13TpInscr.Value & TD_Sefip413.sfp13NrInscr.Value
        ' Concatenation order is the record layout. sfp13CdAlt and sfp13NvCon are read here but
        ' not set, so the caller must fill them.
        Reg13Tx = Reg13Tx & TD_Sefip413.sfp13Fill1.Value & TD_Sefip413.sfp13NrFun.Value & TD_Sefip413.sfp13DtAdm.Value
        Reg13Tx = Reg13Tx & TD_Sefip413.sfp13CatTrab.Value
        Reg13Tx = Reg13Tx & TD_Sefip413.sfp13MtFun.Value & TD_Sefip413.sfp13NCart.Value & TD_Sefip413.sfp13SCart.Value
        Reg13Tx = Reg13Tx & TD_Sefip413.sfp13NoFun.Value & TD_Sefip413.sfp13CdEmp.Value
        Reg13Tx = Reg13Tx & TD_Sefip413.sfp13CdFun.Value & TD_Sefip413.sfp13CdAlt.Value & TD_Sefip413.sfp13NvCon.Value
        Reg13Tx = Reg13Tx & TD_Sefip413.sfp13Fill2.Value & TD_Sefip413.sfp13FinalLin.Value

        ' Record 13 carries the worker's PIS and admission date, a zero taker and grouping flag 1.
        ' Records 20 and 21 use grouping 0 and zero-filled worker fields.
        With oSefip
            .CodEmpresa = sCodEmp
            .TpEmp = CType(TD_Sefip413.sfp13TpInscr.Value, Short)
            .Inscr = Microsoft.VisualBasic.Right("00000000000000" & inscr_empr, 14)
            .TpTom = 0
            .InscrTom = VB6Methods.String6(14, "0")
            .AgrupReg = 1
            .PisPasep = TD_Sefip413.sfp13NrFun.Value
            ' Rearranges DDMMYYYY into YYYYMMDD, e.g. "05032010" becomes "20100305". The
            ' eight-space date stays eight spaces.
            .Admissao = Microsoft.VisualBasic.Right(TD_Sefip413.sfp13DtAdm.Value, 4) & Mid(TD_Sefip413.sfp13DtAdm.Value, 3, 2) & Microsoft.VisualBasic.Left(TD_Sefip413.sfp13DtAdm.Value, 2)
            .CategTrab = TD_Sefip413.sfp13CatTrab.Value
            .TpReg = "13"
            ' NrReg13 is incremented before each save and gives record 13 lines a running sequence
            ' number.
            NrReg13 += 1
            .NrReg = CStr(NrReg13)
            ' A 360-character line is split into 250 plus 110 characters. Anything beyond position
            ' 360 is not stored.
            .Parte1 = Microsoft.VisualBasic.Left(Reg13Tx, 250)
            .Parte2 = Mid(Reg13Tx, 251, 110)
            .Salva()
            If .Retorno <> 0 Then
                rError = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "Sefip-Reg13T - Matr: " & dsetrmo.Fields("pesMatrExterna").Value)
                Return -1
            End If
        End With

        ' Set only after a successful save. Skipped and failed records leave it unchanged.
        GrTp1012 = True           'para testar grupo de emitir GFIP

        Return 0

errofgeraReg13T:
        rError = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "Sefip-Reg13T - Matr: " & dsetrmo.Fields("pesMatrExterna").Value)
        ' A result of 4 re-executes the statement that raised the error, and 5 continues after it.
        ' Any other value returns -1.
        Select Case rError
            Case 4
                Resume
            Case 5
                Resume Next
        End Select
        Return -1

    End Function

    ''' <summary>
    ''' Returns 0 without saving when GrTp2021 is False.
    ''' </summary>
    Private Function fGeraReg20T() As Short
        On Error GoTo errofGeraReg20T
        Dim rError As Short
        ' condicao incluida em 130
        If Not GrTp2021 Then Return 0
        ' With the checkbox unchecked, the family allowance total is written without a separator:
        ' 13 integer digits plus 2 decimals. For example, 1234.5 formats as "0000000001234.50" and
        ' becomes "000000000123450". When checked, sfp20SalFam keeps whatever the caller set.
        If chkRec13Sal.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked Then
            TD_Sefip420.sfp20SalFam.Value = Microsoft.VisualBasic.Left(VB6Methods.Format6(TtSalFam, "0000000000000.00", 0, 0), 13) & Microsoft.VisualBasic.Right(VB6Methods.Format6(TtSalFam, "0000000000000.00", 0, 0), 2)
        End If

        Reg20Tx = TD_Sefip420.sfp20TpReg.Value & TD_Sefip420.sfp20TpInscr.Value
        Reg20Tx = Reg20Tx & TD_Sefip420.sfp20NrInscr.Value & TD_Sefip420.sfp20TpInscrTom.Value & TD_Sefip420.sfp20NrInscrTom.Value
        Reg20Tx = Reg20Tx & TD_Sefip420.sfp20Fill1.Value
        Reg20Tx = Reg20Tx & TD_Sefip420.sfp20NoEmpTom.Value & TD_Sefip420.sfp20Lograd.Value
        Reg20Tx = Reg20Tx & TD_Sefip420.sfp20Bairro.Value & TD_Sefip420.sfp20CdCep.Value & TD_Sefip420.sfp20Cidade.Value
        Reg20Tx = Reg20Tx & TD_Sefip420.sfp20UF.Value & TD_Sefip420.sfp20CodGPS.Value
        Reg20Tx = Reg20Tx & TD_Sefip420.sfp20SalFam.Value
        Reg20Tx = Reg20Tx & TD_Sefip420.sfp20ContrDesc.Value & TD_Sefip420.sfp20IdVlrNP.Value & TD_Sefip420.sfp20VlrDevPrev.Value
        Reg20Tx = Reg20Tx & TD_Sefip420.sfp20VlrRetTom.Value & TD_Sefip420.sfp20VlrFatTom.Value & TD_Sefip420.sfp20Fill2.Value
        Reg20Tx = Reg20Tx & TD_Sefip420.sfp20Fill3.Value
        Reg20Tx = Reg20Tx & TD_Sefip420.sfp20FinalLin.Value
        With oSefip
            .CodEmpresa = sCodEmp
            .TpEmp = CType(TD_Sefip420.sfp20TpInscr.Value, Short)
            .Inscr = Microsoft.VisualBasic.Right("00000000000000" & inscr_empr, 14)
            .TpTom = CType(TD_Sefip420.sfp20TpInscrTom.Value, Short)
            .AgrupReg = 0
            .InscrTom = TD_Sefip420.sfp20NrInscrTom.Value
            ' Records 20 and 21 are not tied to a worker, so PIS and admission are zero-filled,
            ' the category is "00" and the sequence number is "0".
            .PisPasep = VB6Methods.String6(11, "0")
            .Admissao = VB6Methods.String6(10, "0")
            .CategTrab = "00" 'Acrescentado em 27/08/2012
            .TpReg = "20"
            .NrReg = "0"
            .Parte1 = Microsoft.VisualBasic.Left(Reg20Tx, 250)
            .Parte2 = Mid(Reg20Tx, 251, 110)
            .Salva()
            If .Retorno <> 0 Then
                rError = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "Sefip-Reg21T Nr:" & inscr_empr & "/" & TD_Sefip420.sfp20NrInscrTom.Value)
                Return -1
            End If
        End With
        Return 0
errofGeraReg20T:
        rError = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "Sefip-Reg21T Nr:" & inscr_empr & "/" & TD_Sefip420.sfp20NrInscrTom.Value)
        ' Same recovery codes as the record 13 handler: 4 retries, 5 skips and others return -1.
        Select Case rError
            Case 4
                Resume
            Case 5
                Resume Next
        End Select
        Return -1
    End Function

    Private Function fGeraReg21T() As Short
        On Error GoTo errofgeraReg21T
        Dim rError As Short
        ' Only these collection codes in txCodRec produce a record 21. Any other code returns 0
        ' with nothing saved, before GrTp2021 is checked.
        Select Case txCodRec.Text
            Case "130", "135", "150", "155", "211", "317", "337", "608"
                ' altenada linha 10/08/15
            Case Else
                Return 0
        End Select
        If Not GrTp2021 Then Return 0
        ' Every field is read from TD_Sefip421 as already filled. This code computes none of the
        ' values, including the compensation fields.
        Reg21Tx = TD_Sefip421.sfp21TpReg.Value & TD_Sefip421.sfp21TpInscr.Value & TD_Sefip421.sfp21NrInscr.Value
        Reg21Tx = Reg21Tx & TD_Sefip421.sfp21TpInscrTom.Value & TD_Sefip421.sfp21NrInscrTom.Value
        Reg21Tx = Reg21Tx & TD_Sefip421.sfp21Fill1.Value
        ' Verificar abaixo se deve gerar este dado computando direto no sistema
        Reg21Tx = Reg21Tx & TD_Sefip421.sfp21CompValor.Value
        Reg21Tx = Reg21Tx & TD_Sefip421.sfp21CompPerIn.Value & TD_Sefip421.sfp21CompPerFim.Value
        Reg21Tx = Reg21Tx & TD_Sefip421.sfp21RecCompAntSeg.Value & TD_Sefip421.sfp21RecCompAntOutr.Value & TD_Sefip421.sfp21ParcelFGTSCatA.Value
        Reg21Tx = Reg21Tx & TD_Sefip421.sfp21ParcelFGTSCatB.Value & TD_Sefip421.sfp21ParcelFGTSRec.Value
        Reg21Tx = Reg21Tx & TD_Sefip421.sfp21Fill2.Value
        Reg21Tx = Reg21Tx & TD_Sefip421.sfp21FinalLin.Value
        With oSefip
            .CodEmpresa = sCodEmp
            .TpEmp = CType(TD_Sefip421.sfp21TpInscr.Value, Short)
            .Inscr = Microsoft.VisualBasic.Right("00000000000000" & inscr_empr, 14)
            .TpTom = CType(TD_Sefip421.sfp21TpInscrTom.Value, Short)
            .InscrTom = TD_Sefip421.sfp21NrInscrTom.Value
            .AgrupReg = 0
            .PisPasep = VB6Methods.String6(11, "0")
            .Admissao = VB6Methods.String6(10, "0")
            .CategTrab = "00" 'Acrescentado em 27/08/2012
            .TpReg = "21"
            .NrReg = "0"
            .Parte1 = Microsoft.VisualBasic.Left(Reg21Tx, 250)
            .Parte2 = Mid(Reg21Tx, 251, 110)
            .Salva()
            If .Retorno <> 0 Then
                rError = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "Sefip-Reg21T Nr:" & inscr_empr & "/" & TD_Sefip421.sfp21NrInscrTom.Value)
                Return -1
            End If
        End With
        Return 0
errofgeraReg21T:
        rError = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "Sefip-Reg21T Nr:" & inscr_empr & "/" & TD_Sefip421.sfp21NrInscrTom.Value)
        ' As in the other handlers, 4 retries the failing statement, 5 resumes after it, and
        ' anything else returns -1.
        Select Case rError
            Case 4
                Resume
            Case 5
                Resume Next
        End Select
        Return -1

    End Function

End Class
