Imports VBLibrary

Partial Friend Class f77Gfip8
    Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Returns 0 when skipped or saved, and -1 on failure. GrTp1012 is set only after a record is
    ''' actually saved.
    ''' </summary>
    Private Function fGeraReg14() As Short

        Dim sEndereco As String
        sEndereco = ""
        On Error GoTo Err_Renamed

        'Se não for para gerar o Grupo de alterações
        If chkGrAlt.Value = VBRUN.CheckBoxConstants.vbUnchecked Then Exit Function

        'Se for Recebimento de 13.Sal
        If chkRec13Sal.Value = VBRUN.CheckBoxConstants.vbChecked Then Exit Function

        'Se não for das categorias de trabalhador que tem contrato de trabalho
        Select Case Trim(CategTrab)
            ' Only categories 01 to 07 get this record; the trimmed code must match exactly.
            Case "01", "02", "03", "04", "05", "06", "07"
            Case Else
                Exit Function
        End Select

        'Monta o endereço do trabalhador
        sEndereco = Strings.Left(CR77Lib.oLib.CR_fEliminaAcentos(CR77Lib.oModObj.CR_fGetCodPteCarac("TPLOGRAD", "" & dsetrmo.Fields("PESESEndTpLogradouro").Value, 0) & " " & dsetrmo.Fields("pesEndRua").Value & " " & dsetrmo.Fields("pesEndNumero").Value & " " & dsetrmo.Fields("pesEndComplem").Value, True), 50)

        'Se o endereço do trabalhador for o mesmo da empresa
        If (dsetrml.EOF = False) Then
            'endereço do trabalhador
            If sEndereco = ("" & dsetrml.Fields("rmlEndLograd").Value) Then
                'bairro do trabalhador
                If (CR77Lib.oLib.CR_fEliminaAcentos("" & dsetrmo.Fields("pesEndBairro").Value, True) = "" & dsetrml.Fields("rmlEndBairro").Value) Then
                    'cidade endereço do trabalhador
                    If (CR77Lib.oLib.CR_fEliminaAcentos("" & dsetrmo.Fields("pesEndCidade").Value, True) = "" & dsetrml.Fields("rmlEndCidade").Value) Then
                        'estado endereço do trabalhador
                        If ("" & dsetrmo.Fields("pesEndEstado").Value) = ("" & dsetrml.Fields("rmlEndEstado").Value) Then
                            'cep endereço do trabalhador
                            If ("" & dsetrmo.Fields("pesEndCEP").Value) = ("" & dsetrml.Fields("rmlEndCEP").Value) Then
                                ' No record is written when street, district, city, state and CEP
                                ' all match the dsetrml row. Street, district and city are
                                ' compared without accents, and the street only in its first 50
                                ' characters. If dsetrml is at EOF, the line is always built.
                                Exit Function
                            End If
                        End If
                    End If
                End If
            End If
        End If

        'MONTANDO REGISTRO 14 - GRUPO DE ALTERACOES CADASTRAIS DAS CATEGORIAS: 01, 02, 03, 04, 05, 06, 07
        Reg14.sfp14TpReg.Value = "14"
        If opTpProc(0).Value Then '"ESTABELECIMENTO MATRIZ")
            Reg14.sfp14TpInscr.Value = tipo_inscr
        Else
            Reg14.sfp14TpInscr.Value = tipoFilial
        End If
        ' Pads the inscription to 14 digits, so "12345" becomes nine zeros followed by 12345.
        Reg14.sfp14NrInscr.Value = Strings.Right("00000000000000" & inscr_empr, 14)
        ' Every field is blanked to its fixed width first, so fields a branch leaves untouched
        ' still keep the line aligned.
        Reg14.sfp14Fill1.Value = VB6Methods.String6(36, "0")
        Reg14.sfp14NrFun.Value = Space(11)
        Reg14.sfp14DtAdm.Value = Space(8)
        Reg14.sfp14CatTrab.Value = Space(2)
        Reg14.sfp14NoFun.Value = Space(70)
        Reg14.sfp14NCart.Value = Space(7)
        Reg14.sfp14SCart.Value = Space(5)
        Reg14.sfp14Ender.Value = Space(50)
        Reg14.sfp14Bairr.Value = Space(20)
        Reg14.sfp14CdCep.Value = Space(8)
        Reg14.sfp14Cidad.Value = Space(20)
        Reg14.sfp14Estad.Value = Space(2)
        Reg14.sfp14Fill2.Value = Space(103)
        Reg14.sfp14FinalLin.Value = "*"

        Reg14.sfp14CatTrab.Value = CategTrab

        ' When vrDespr_hre is 1, the social ID, admission date, name and work card come from
        ' dsetrmo, otherwise from dsetrml. The address always comes from dsetrmo.
        If vrDespr_hre = 1 Then  'Somente Prevsoc 14,21,31,41

            Reg14.sfp14NrFun.Value = VB6Methods.Format6(dsetrmo.Fields("pfiPISNumeroDigito").Value, "@@@@@@@@@@@", 0, 0)

            'DATA DA ADMISSÃO PARA CATEG. SOCIAL: 01 - Empregado; 03 - Trabalhador avulso portuário; 04 - Trabalhador temporário;
            'DATA DA ADMISSÃO PARA CATEG. SOCIAL: 05 - Servidor Público - Estatutárioou empregado público da Administração Direta,Autárquica e Fundacional da União,Estados, Distrito Federal ou Municípios
            'DATA DA ADMISSÃO PARA CATEG. SOCIAL: 06 - Trabalhador Cedido com onus para a cedente; 07 - Trabalhador Cedido com onus para a cessionária
            'BRANCOS PARA AS DEMAIS CATEGORIAS SOCIAIS

            Select Case Trim(CategTrab)
                ' Category 02 gets no admission date, unlike the other categories here.
                Case "01", "03", "04", "05", "06", "07"
                    dd = VB6Methods.Format6(Day(dsetrmo.Fields("pfuDtInicioContrato").Value), "0#", 0, 0)
                    mm = VB6Methods.Format6(Month(dsetrmo.Fields("pfuDtInicioContrato").Value), "0#", 0, 0)
                    aa = CStr(Year(dsetrmo.Fields("pfuDtInicioContrato").Value))
                    Reg14.sfp14DtAdm.Value = dd & mm & aa
                Case Else
                    Reg14.sfp14DtAdm.Value = Space(8)
            End Select

            Reg14.sfp14NoFun.Value = fElimMaiEsp("" & dsetrmo.Fields("pesNomeExtenso").Value)

            'CARTEIRA DE TRABALHO - NÚMERO E SÉRIE PARA CATEG. SOCIAL: 01 - Empregado; 02 - Empregado - Doméstico;
            'CARTEIRA DE TRABALHO - NÚMERO E SÉRIE PARA CATEG. SOCIAL: 03 - Trabalhador avulso portuário; 04 - Trabalhador temporário; 06 - Trabalhador Cedido com onus para a cedente;
            'CARTEIRA DE TRABALHO - NÚMERO E SÉRIE PARA CATEG. SOCIAL: 07 - Trabalhador Cedido com onus para a cessionária
            'BRANCOS PARA AS DEMAIS CATEGORIAS SOCIAIS...

            Select Case Trim(CategTrab)
                ' Category 05 gets no work-card number or series.
                Case "01", "02", "03", "04", "06", "07"
                    ' Pads on the left with zeros and keeps the rightmost digits, so series "123"
                    ' becomes "00123". Longer values lose their leftmost digits.
                    Reg14.sfp14NCart.Value = Strings.Right("0000000" & dsetrmo.Fields("pfiCTPSNumero").Value, 7)
                    Reg14.sfp14SCart.Value = Strings.Right("0000000" & dsetrmo.Fields("pfiCTPSSerie").Value, 5)
                Case Else
                    Reg14.sfp14NCart.Value = Space(7)
                    Reg14.sfp14SCart.Value = Space(5)
            End Select
        Else

            Reg14.sfp14NrFun.Value = VB6Methods.Format6(dsetrml.Fields("rmlPIS").Value, "@@@@@@@@@@@", 0, 0)
            Select Case Trim(CategTrab)
                Case "01", "03", "04", "05", "06", "07"
                    dd = VB6Methods.Format6(Day(dsetrml.Fields("rmlDtAdmissao").Value), "0#", 0, 0)
                    mm = VB6Methods.Format6(Month(dsetrml.Fields("rmlDtAdmissao").Value), "0#", 0, 0)
                    aa = CStr(Year(dsetrml.Fields("rmlDtAdmissao").Value))
                    Reg14.sfp14DtAdm.Value = dd & mm & aa
                Case Else
                    Reg14.sfp14DtAdm.Value = Space(8)
            End Select
            Reg14.sfp14NoFun.Value = fElimMaiEsp("" & dsetrml.Fields("rmlNomeColab").Value)
            Select Case Trim(CategTrab)
                Case "01", "02", "03", "04", "06", "07"
                    Reg14.sfp14NCart.Value = Strings.Right("0000000" & dsetrml.Fields("rmlCTPSNumero").Value, 7)
                    Reg14.sfp14SCart.Value = Strings.Right("0000000" & dsetrml.Fields("rmlCTPSSerie").Value, 5)
                Case Else
                    Reg14.sfp14NCart.Value = Space(7)
                    Reg14.sfp14SCart.Value = Space(5)
            End Select
        End If

        ' sEndereco is already accent-free and cut to 50 characters, the same text that was
        ' compared with dsetrml.
        Reg14.sfp14Ender.Value = fElimMaiEsp(sEndereco & "")
        Reg14.sfp14Bairr.Value = fElimMaiEsp("" & dsetrmo.Fields("pesEndBairro").Value)
        Reg14.sfp14CdCep.Value = "" & dsetrmo.Fields("pesEndCEP").Value
        Reg14.sfp14Cidad.Value = fElimMaiEsp("" & dsetrmo.Fields("pesEndCidade").Value)
        Reg14.sfp14Estad.Value = "" & dsetrmo.Fields("pesEndEstado").Value
        Reg14.sfp14Fill2.Value = Space(103)
        Reg14.sfp14FinalLin.Value = "*"

        Reg14Tx = Reg14.sfp14TpReg.Value & Reg14.sfp14TpInscr.Value & Reg14.sfp14NrInscr.Value
        Reg14Tx = Reg14Tx & Reg14.sfp14Fill1.Value & Reg14.sfp14NrFun.Value & Reg14.sfp14DtAdm.Value
        Reg14Tx = Reg14Tx & Reg14.sfp14CatTrab.Value
        Reg14Tx = Reg14Tx & Reg14.sfp14NoFun.Value & Reg14.sfp14NCart.Value
        Reg14Tx = Reg14Tx & Reg14.sfp14SCart.Value & Reg14.sfp14Ender.Value & Reg14.sfp14Bairr.Value
        Reg14Tx = Reg14Tx & Reg14.sfp14CdCep.Value & Reg14.sfp14Cidad.Value & Reg14.sfp14Estad.Value
        Reg14Tx = Reg14Tx & Reg14.sfp14Fill2.Value & Reg14.sfp14FinalLin.Value


        With oSefip
            .CodEmpresa = sCodEmp
            .TpEmp = Reg14.sfp14TpInscr.Value
            .Inscr = Strings.Right("00000000000000" & inscr_empr, 14)
            .TpTom = 0
            .InscrTom = VB6Methods.String6(14, "0")
            .AgrupReg = 2
            .PisPasep = Reg14.sfp14NrFun.Value
            ' Turns the ddmmyyyy admission field into yyyymmdd, so "05032010" becomes "20100305".
            ' A blank date stays eight spaces.
            .Admissao = Strings.Right(Reg14.sfp14DtAdm.Value, 4) & Mid(Reg14.sfp14DtAdm.Value, 3, 2) & Strings.Left(Reg14.sfp14DtAdm.Value, 2)
            .CategTrab = Reg14.sfp14CatTrab.Value
            .TpReg = "14"
            .NrReg = "0"
            ' The two parts take 250 and 110 characters, 360 in all. The fixed widths set above
            ' add up to 359 plus the inscription type, so this relies on every field holding
            ' exactly its padded width.
            .Parte1 = Strings.Left(Reg14Tx, 250)
            .Parte2 = Mid(Reg14Tx, 251, 110)

            .Salva()

            ' A true Retorno after saving counts as failure. The function returns -1 whatever the
            ' error handler gives back.
            If .Retorno Then
                fGeraReg14 = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Sefip - Reg14 - Matr: " & dsetrmo.Fields("pesMatrExterna").Value)
                fGeraReg14 = -1
                Exit Function
            End If
        End With

        GrTp1012 = True

        Exit Function

Err_Renamed:
        fGeraReg14 = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Sefip - Reg14 - Matr: " & dsetrmo.Fields("pesMatrExterna").Value)
        ' A handler result of 4 retries the failing statement and 5 continues after it. Any other
        ' result makes the function return -1.
        Select Case fGeraReg14
            Case 4
                Resume
            Case 5
                Resume Next
        End Select
        fGeraReg14 = -1

    End Function
End Class
