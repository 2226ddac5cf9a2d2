' Builds the fixed-width SEFIP text lines for one worker (record type 32) and for the closing
' record (type 90), and saves each through oSefip. fGeraReg32T picks its worker data from dsetrmo
' or dsetrml depending on vrDespr_hre and joins the field values into one line. It also reads
' form-level state (CategTrab, RecTomador, inscr_empr) and bumps the NrReg32 counter. fGeraReg90
' writes a trailer whose key fields are all zeros. fGetCodRetAfast translates absence codes into
' the Z codes used in record 32.
Option Strict Off
Option Explicit On

Imports ADODB
Imports VBLibrary
Imports VBLibrary.VB6Methods
Partial Friend Class f77Gfip8Rateio
    Inherits VBLibrary.VB6Form

    'Classe para manipulacao da geracao da SEFIP
    Dim oSefip As oSefip

    ''' <summary>
    ''' When vrDespr_hre is 1, PIS, admission date and name come from dsetrmo; otherwise they come
    ''' from dsetrml. Tomador data and the error-message registration always come from dsetrmo.
    ''' </summary>
    Dim dsetrml As Recordset
    Dim dsetrmo As Recordset
    ''' <summary>
    ''' Raised once for each record 32 saved and stored as its NrReg; nothing here resets it.
    ''' </summary>
    Dim NrReg32 As Short
    ''' <summary>
    ''' Working parts of the admission date: day "05", month "03" and year "2019" join as
    ''' "05032019".
    ''' </summary>
    Dim dd As String
    Dim mm As String
    Dim aa As String

    'Definicao do recolhimento do FGTS e do INSS sobre a remuneracao de 13 salario
    Dim RecTomador As Boolean
    Dim vrDespr_hre As Short 'valor rescisao / despesa processo = rescisao

    ''' <summary>
    ''' Set to True by fGeraReg32T when the movement code is in its list; nothing here sets it back
    ''' to False.
    ''' </summary>
    Dim IdAfastAcidSM As Boolean

    ''' <summary>
    ''' Element 0 checked uses tipo_inscr as the registration type; otherwise tipoFilial is used.
    ''' </summary>
    Public opTpProc As VB6ControlArray(Of VB6OptionButton)

    Private Function fGeraReg32T() As Short
        On Error GoTo TrataErro

        'Reg 32 - Trabalhador
        If chkRec13Sal.Value = VBRUN.CheckBoxConstants.vbChecked Then
            Exit Function
        End If
        ' Only the listed categories get a record; any other returns 0 with nothing saved.
        Select Case Trim(CategTrab)
            Case "01", "02", "03", "04", "05", "06", "07", "11", "12", "19", "20", "21"
                'ok
            Case Else
                Exit Function
        End Select
        ' Each field is first blanked to its fixed width, then filled in below.
        TD_Sefip432.sfp32TpReg.Value = "32"
        TD_Sefip432.sfp32TpInscr.Value = Space(1)
        TD_Sefip432.sfp32NrInscr.Value = Space(14)
        TD_Sefip432.sfp32TpInscrTom.Value = Space(1)
        TD_Sefip432.sfp32NrInscrTom.Value = Space(14)
        TD_Sefip432.sfp32NrFun.Value = Space(11)
        TD_Sefip432.sfp32DtAdm.Value = Space(8)
        TD_Sefip432.sfp32CatTrab.Value = Space(2)
        TD_Sefip432.sfp32NoFun.Value = Space(70)
        TD_Sefip432.sfp32Fill2.Value = Space(225)
        TD_Sefip432.sfp32FinalLin.Value = "*"

        'Conteudo dos campos
        TD_Sefip432.sfp32TpReg.Value = "32"
        If opTpProc(0).Value Then
            TD_Sefip432.sfp32TpInscr.Value = tipo_inscr
        Else
            TD_Sefip432.sfp32TpInscr.Value = tipoFilial
        End If
        ' Left-pads with zeros to 14 characters, so "1234" becomes "00000000001234"; a longer
        ' value keeps only its rightmost 14 characters.
        TD_Sefip432.sfp32NrInscr.Value = Strings.Right("00000000000000" & inscr_empr, 14)
        If RecTomador Then
            TD_Sefip432.sfp32TpInscrTom.Value = "" & dsetrmo.Fields("rmtTpInscrTom").Value
            TD_Sefip432.sfp32NrInscrTom.Value = Strings.Right("00000000000000" & dsetrmo.Fields("rmtInscrTom").Value, 14)
        Else
            TD_Sefip432.sfp32TpInscrTom.Value = Space(1)
            TD_Sefip432.sfp32NrInscrTom.Value = Space(14)
        End If
        If vrDespr_hre = 1 Then
            TD_Sefip432.sfp32NrFun.Value = Format6(dsetrmo.Fields("pfiPISNumeroDigito").Value, "@@@@@@@@@@@", 0, 0)
            'data admissao
            Select Case Trim(CategTrab)
                Case "01", "03", "04", "05", "06", "07", "11", "12", "19", "20", "21"
                    dd = Format6(Day(dsetrmo.Fields("pfuDtInicioContrato").Value), "0#", 0, 0)
                    mm = Format6(Month(dsetrmo.Fields("pfuDtInicioContrato").Value), "0#", 0, 0)
                    aa = CStr(Year(dsetrmo.Fields("pfuDtInicioContrato").Value))
                    TD_Sefip432.sfp32DtAdm.Value = dd & mm & aa
                Case Else
                    TD_Sefip432.sfp32DtAdm.Value = Space(8)
            End Select
        Else
            TD_Sefip432.sfp32NrFun.Value = Format6(dsetrml.Fields("rmlPIS").Value, "@@@@@@@@@@@", 0, 0)
            'data admissao
            Select Case Trim(CategTrab)
                Case "01", "03", "04", "05", "06", "07", "11", "12", "19", "20", "21"
                    dd = Format6(Day(dsetrml.Fields("rmlDtAdmissao").Value), "0#", 0, 0)
                    mm = Format6(Month(dsetrml.Fields("rmlDtAdmissao").Value), "0#", 0, 0)
                    aa = CStr(Year(dsetrml.Fields("rmlDtAdmissao").Value))
                    TD_Sefip432.sfp32DtAdm.Value = dd & mm & aa
                Case Else
                    TD_Sefip432.sfp32DtAdm.Value = Space(8)
            End Select
        End If
        TD_Sefip432.sfp32CatTrab.Value = CategTrab
        If vrDespr_hre = 1 Then
            TD_Sefip432.sfp32NoFun.Value = fElimMaiEsp("" & dsetrmo.Fields("pesNomeExtenso").Value)
        Else
            TD_Sefip432.sfp32NoFun.Value = fElimMaiEsp("" & dsetrml.Fields("rmlNomeColab").Value)
        End If

        TD_Sefip432.sfp32Fill2.Value = Space(225)
        TD_Sefip432.sfp32FinalLin.Value = "*"

        'Verifica se tem ocorrencia de afastamento por acidente p/ o INSS emitir a guia
        Select Case Trim(TD_Sefip432.sfp32CodMov.Value)
            Case "O1", "O2", "R", "Z2", "Z3", "Z4", "P3", "Q1", "Q2", "Z1"
                IdAfastAcidSM = True
        End Select

        'Salva no oSefip
        Reg32Tx = TD_Sefip432.sfp32TpReg.Value _
                & TD_Sefip432.sfp32TpInscr.Value _
                & TD_Sefip432.sfp32NrInscr.Value
        Reg32Tx = Reg32Tx _
                & TD_Sefip432.sfp32TpInscrTom.Value _
                & TD_Sefip432.sfp32NrInscrTom.Value
        Reg32Tx = Reg32Tx _
                & TD_Sefip432.sfp32NrFun.Value _
                & TD_Sefip432.sfp32DtAdm.Value
        Reg32Tx = Reg32Tx _
                & TD_Sefip432.sfp32CatTrab.Value _
                & TD_Sefip432.sfp32NoFun.Value
        Reg32Tx = Reg32Tx _
                & TD_Sefip432.sfp32CodMov.Value _
                & TD_Sefip432.sfp32DtMov.Value _
                & TD_Sefip432.sfp32IdRecFGTS.Value
        Reg32Tx = Reg32Tx _
                & TD_Sefip432.sfp32Fill2.Value _
                & TD_Sefip432.sfp32FinalLin.Value

        With oSefip
            .CodEmpresa = sCodEmp
            .TpEmp = TD_Sefip432.sfp32TpInscr.Value
            .Inscr = Strings.Right("00000000000000" & inscr_empr, 14)
            If RecTomador Then
                .TpTom = "" & dsetrmo.Fields("rmtTpInscrTom").Value
                .InscrTom = Strings.Right("00000000000000" & dsetrmo.Fields("rmtInscrTom").Value, 14)
            Else
                ' Without a tomador, the stored key uses type 0 and 14 zeros, while the text line
                ' carries blanks.
                .TpTom = 0
                .InscrTom = String6(14, "0")
            End If
            .AgrupReg = 3
            .PisPasep = TD_Sefip432.sfp32NrFun.Value
            ' Reorders DDMMYYYY into YYYYMMDD, so "05032019" becomes "20190305"; a blank date
            ' stays 8 spaces.
            .Admissao = Strings.Right(TD_Sefip432.sfp32DtAdm.Value, 4) & Mid(TD_Sefip432.sfp32DtAdm.Value, 3, 2) & Strings.Left(TD_Sefip432.sfp32DtAdm.Value, 2)
            .CategTrab = TD_Sefip432.sfp32CatTrab.Value
            .TpReg = "32"
            ' The counter goes up before Salva, so a failed save still uses up a number.
            NrReg32 = NrReg32 + 1
            .NrReg = CStr(NrReg32)

            ' The line is stored in two pieces: characters 1 to 250 in Parte1 and 251 to 360 in
            ' Parte2.
            .Parte1 = Strings.Left(Reg32Tx, 250)
            .Parte2 = Mid(Reg32Tx, 251, 110)

            .Salva()
            ' On a save failure the error is passed to CR_TrataErros and the function returns -1,
            ' whatever that call returns.
            If .Retorno <> 0 Then
                fGeraReg32T = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Sefip-Reg32T - Matr: " & dsetrmo.Fields("pesMatrExterna").Value)
                fGeraReg32T = -1
                Exit Function
            End If

        End With

        Exit Function
' A CR_TrataErros result of 4 retries the failing statement, and 5 goes on with the next one. Any
' other result returns -1. The message reads dsetrmo, so it needs an open record.
TrataErro:
        fGeraReg32T = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Sefip-Reg32T - Matr: " & dsetrmo.Fields("pesMatrExterna").Value)
        Select Case fGeraReg32T
            Case 4 'Retry
                Resume
            Case 5 'Ignore
                Resume Next
        End Select
        fGeraReg32T = -1
    End Function
    Private Function fGeraReg90() As Short
        On Error GoTo TrataErro

        'Reg 90 - Trabalhador
        TD_Sefip490.sfp90TpReg.Value = "90"
        ' "90", 51 nines, 306 spaces and "*" give exactly 360 characters, which fills Parte1 (250)
        ' and Parte2 (110).
        TD_Sefip490.sfp90MarcaFin.Value = String6(51, "9")
        TD_Sefip490.sfp90Fill2.Value = Space(306)
        TD_Sefip490.sfp90FinalLin.Value = "*"

        Reg90Tx = TD_Sefip490.sfp90TpReg.Value _
                & TD_Sefip490.sfp90MarcaFin.Value _
                & TD_Sefip490.sfp90Fill2.Value
        Reg90Tx = Reg90Tx & TD_Sefip490.sfp90FinalLin.Value

        'Salva no Sefip
        With oSefip
            ' The trailer's key is fixed: type 9, zeroed registration, PIS and admission, category
            ' "00", group 0 and NrReg "0".
            .CodEmpresa = sCodEmp
            .TpEmp = 9
            .Inscr = String6(14, "0")
            .TpTom = 0
            .InscrTom = String6(14, "0")
            .AgrupReg = 0
            .PisPasep = String6(11, "0")
            .Admissao = String6(10, "0")
            .CategTrab = "00"
            .TpReg = "90"
            .NrReg = "0"

            .Parte1 = Strings.Left(Reg90Tx, 250)
            .Parte2 = Mid(Reg90Tx, 251, 110)

            .Salva()
            If .Retorno <> 0 Then
                fGeraReg90 = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Geração Sefip - Reg90")
                fGeraReg90 = -1
                Exit Function
            End If
        End With
        Exit Function
TrataErro:
        fGeraReg90 = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Geração Sefip - Reg90")
        Select Case fGeraReg90
            Case 4 'Retry
                Resume
            Case 5 'Ignore
                Resume Next
        End Select
        fGeraReg90 = -1
    End Function

    ''' <summary>
    ''' Q1, Q2 and Q3 map to Z1; O1 maps to Z2; O2 to Z3; R to Z4; P1, P2, W, Y and X map to Z5. The
    ''' match is exact and case-sensitive, and any other code leaves the result as Nothing.
    ''' </summary>
    Private Function fGetCodRetAfast(ByVal pCodAfast As String) As String
        'Funcao exclusiva p/ retornar o codigo que deve ser gerado no reg32, pois atualmente so 
        'comecaram a aceitar o codigo Z1 para saque de competencias anteriores
        If pCodAfast = "Q1" Then
            fGetCodRetAfast = "Z1"
        ElseIf pCodAfast = "Q2" Then
            fGetCodRetAfast = "Z1"
        ElseIf pCodAfast = "Q3" Then
            fGetCodRetAfast = "Z1"
        ElseIf pCodAfast = "O1" Then
            fGetCodRetAfast = "Z2"
        ElseIf pCodAfast = "O2" Then
            fGetCodRetAfast = "Z3"
        ElseIf pCodAfast = "R" Then
            fGetCodRetAfast = "Z4"
        ElseIf pCodAfast = "P1" Then
            fGetCodRetAfast = "Z5"
        ElseIf pCodAfast = "P2" Then
            fGetCodRetAfast = "Z5"
        ElseIf pCodAfast = "W" Then
            fGetCodRetAfast = "Z5"
        ElseIf pCodAfast = "Y" Then
            fGetCodRetAfast = "Z5"
        ElseIf pCodAfast = "X" Then
            fGetCodRetAfast = "Z5"
        End If
    End Function

End Class
