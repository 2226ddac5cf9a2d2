Imports VBLibrary

Partial Class f77Gfip8
    Inherits VBLibrary.VB6Form

    Private Function fGeraReg00() As Short
        On Error GoTo ERRO_GERAR_REG00
        Dim rsRegEmp As ADODB.Recordset
        Dim bEmpColigada As Boolean
        Dim vParametro As String = ""
        Dim vEmpresa As String
        Dim vFilial As Short
        Dim nRetorno As Short
        Dim vTpInscrEmpresa As String
        Dim vInscrEmpresa As String
        Dim vRazSocEmpresa As String
        Dim vCodLograd As String
        Dim vNumEmpresa As String
        Dim vCompEmpresa As String
        Dim vBairroEmpresa As String
        Dim vCidEmpresa As String
        Dim vUFEmpresa As String
        Dim vCepEmpresa As String
        Dim vSql As String

        'Inicializa as Variaveis com espaco
        Reg00.sfp00TpReg.Value = "00"                     'Tipo de Registro - Nao Formata
        Reg00.sfp00Fill1.Value = Space$(51)     'Fillier - Valor Fixo = " "
        Reg00.sfp00TpRemessa.Value = Space$(1)                     'Tipo de remessa - Valor Fixo = " "
        Reg00.sfp00TpResp.Value = Space$(1)                     'Tipo Inscricao do Respons
        Reg00.sfp00NrResp.Value = Space$(14)                     'Numero Inscricao do Respons
        Reg00.sfp00EmpResp.Value = Space$(30)                     'Nome do Responsavel
        Reg00.sfp00Contato.Value = Space$(20)                     'Contato do Responsavel
        Reg00.sfp00Lograd.Value = Space$(50)                     'Endereco da empresa
        Reg00.sfp00Bairro.Value = Space$(20)                     'bairro da empresa
        Reg00.sfp00CdCep.Value = Space$(8)                     'cep da empresa (incl. hifen)
        Reg00.sfp00Cidade.Value = Space$(20)                     'cidade da empresa
        Reg00.sfp00UF.Value = Space$(2)                     'uf da empresa
        Reg00.sfp00Telef.Value = Space$(12)                     'Telefone do Responsavel
        Reg00.sfp00EMail.Value = Space$(60)                     'eMail do Responsavel
        Reg00.sfp00Compet.Value = Space$(6)                     'Competencia
        Reg00.sfp00CodRec.Value = Space$(3)                     'Codigo de recolhimento
        Reg00.sfp00IdRecFgts.Value = Space$(1)                     'Indicador recolhimento FGTS
        Reg00.sfp00ModParcel.Value = Space$(1)                     'Modalidade da parcela
        Reg00.sfp00DtRecFgts.Value = Space$(8)                     'Data de recolhimento
        Reg00.sfp00IdRecGrps.Value = Space$(1)                     'Indicador recolhimento GRPS
        Reg00.sfp00DtRecGrps.Value = Space$(8)                     'Data de recolhimento GRPS
        Reg00.sfp00IndiceRecGrps.Value = Space$(7)                     'Indice recolhimento GRPS (d,dddd)
        Reg00.sfp00TpInscrFornec.Value = Space$(1)                     'Tipo de inscrição do fornecedor da folha
        Reg00.sfp00InscrFornec.Value = Space$(14)                     'Inscrição do fornecedor da folha
        Reg00.sfp00Fill2.Value = Space$(18)                     'Fillier - Valor Fixo = " "
        Reg00.sfp00FinalLin.Value = "*"                     'Fim de Linha (pulo de linha)

        'Leitura do parametro Global 77
        nRetorno = CR77Lib.oFAD.CR_fGetParamGEF(0, "", 0, 77, vParametro)

        ' The parameter is read as "company-branch". For example, "ABC-2" gives company "ABC" and
        ' branch 2. Val stops at the first non-digit after the hyphen. When the parameter is
        ' empty, bEmpColigada stays False and the logged-in company's data is used.
        If vParametro <> vbNullString Then
            nRetorno = InStr(vParametro, "-")
            vEmpresa = Mid$(vParametro, 1, nRetorno - 1)
            vFilial = Val(Mid$(vParametro, nRetorno + 1))

            bEmpColigada = True

            ' Quotes in the company code are doubled to keep the SQL literal intact. The branch is
            ' numeric and goes in without quotes.
            vSql = "SELECT * FROM FILIAL WHERE filCodEmpresa = '" & Replace(vEmpresa, "'", "''") & "'"
            vSql = vSql & " AND filNroFilial = " & CType(vFilial, String)
            rsRegEmp = ZENTATRA.BDConexao.Execute(vSql, , 0)

            'Buscando a Matriz/Tomador/Filial da Empresa Coligada
            If rsRegEmp.EOF Then
                VB6Methods.MsgBox6("Parâmetros Global 77 inválido! Empresa/Filial inexistente (" & vParametro & ")", vbCritical + vbOKOnly, "Crítica")
                rsRegEmp.Close()
                fGeraReg00 = -1
                Exit Function
            End If

            ' Any company type other than "1" is written as "3".
            vTpInscrEmpresa = If(CR77Lib.oModObj.CR_fGetTipoEmpresa(vEmpresa) = "1", "1", "3")

            ' Concatenating with "" turns a null column into an empty string.
            vInscrEmpresa = "" & rsRegEmp.Fields("filCGCCompleto").Value
            vRazSocEmpresa = "" & rsRegEmp.Fields("filNomeFilial").Value
            vCodLograd = CR77Lib.oModObj.CR_fGetCodPteCarac("TPLOGRAD", "" & rsRegEmp.Fields("filCodTipoLogradouro").Value, 0)
            vCodLograd = vCodLograd & (" " & rsRegEmp.Fields("filEndRua").Value)
            vNumEmpresa = Trim("" & rsRegEmp.Fields("filEndNumero").Value)
            vCompEmpresa = Trim("" & rsRegEmp.Fields("filEndComplem").Value)
            vBairroEmpresa = Trim("" & rsRegEmp.Fields("filEndBairro").Value)
            vCidEmpresa = Trim("" & rsRegEmp.Fields("filEndCidade").Value)
            vUFEmpresa = Trim("" & rsRegEmp.Fields("filEndEstado").Value)
            vCepEmpresa = Trim("" & rsRegEmp.Fields("filEndCEP").Value)
            rsRegEmp.Close()
        End If

        ' Fields that none of the branches below assign keep the blanks from the block above. This
        ' includes ModParcel when opFinalidade(0) is chosen, and every indicator when no option in
        ' its group is selected.
        Reg00.sfp00TpReg.Value = "00"                            'Codigo do Registro (c,2)
        Reg00.sfp00Fill1.Value = Space$(51)                      'Inicializa o Filler com Espacos (c,51)
        Reg00.sfp00TpRemessa.Value = "1"                         '(c,1) REMESSA DO TIPO 1 = SEFIP

        If opTpProc(0).Value = True Then           'Normal
            If bEmpColigada = True Then
                Reg00.sfp00TpResp.Value = vTpInscrEmpresa                'Inicia com "1" para Empresa ou com "3" para Tomador Servicos
                ' Left-pads with zeros to 14 characters, so "12345" becomes "00000000012345". A
                ' longer value keeps only its rightmost 14 characters.
                Reg00.sfp00NrResp.Value = Strings.Right("00000000000000" & vInscrEmpresa, 14)      'Numero da inscricao da empresa ao qual esta sendo enviado a SEFIP
                Reg00.sfp00EmpResp.Value = fElimMaiEsp(vRazSocEmpresa)            'Pode ser o Acumulado via PCD
            Else
                Reg00.sfp00TpResp.Value = tipo_inscr                'Inicia com "1" para Empresa ou com "3" para Tomador Servicos
                Reg00.sfp00NrResp.Value = Strings.Right("00000000000000" & inscr_empr_resp, 14)      'Numero da inscricao da empresa ao qual esta sendo enviado a SEFIP. Empresa esta sendo conectada, conforme parametro
                Reg00.sfp00EmpResp.Value = fElimMaiEsp(ZENTATRA.NomeEmpresa)              'Pode ser o Acumulado via PCD
            End If
        Else                                'Alteracao
            Reg00.sfp00TpResp.Value = tipoFilial                 'Inicia com "1" para Empresa ou com "3" para Tomador Servicos
            Reg00.sfp00NrResp.Value = Strings.Right("00000000000000" & inscr_empr_resp, 14)       'Numero da inscricao da empresa ao qual esta sendo enviado a SEFIP. Empresa esta sendo conectada, conforme parametro
            Reg00.sfp00EmpResp.Value = fElimMaiEsp(NomeFilial)              'Pode ser o Acumulado via PCD
        End If
        Reg00.sfp00Contato.Value = fElimMaiEsp(contato)              'Pode ser o Acumulado via PCD

        If bEmpColigada = True Then
            Reg00.sfp00Lograd.Value = fElimMaiEsp(vCodLograd & " " & vNumEmpresa & " " & vCompEmpresa)                 'Endereco de empresa a que se refere no campo cnpj do reg 10
            Reg00.sfp00Bairro.Value = fElimMaiEsp(vBairroEmpresa)                 'bairro da empresa a que se refere
            Reg00.sfp00CdCep.Value = vCepEmpresa                 '(incl. hifen) cep da empresa a que se refere
            Reg00.sfp00Cidade.Value = fElimMaiEsp(vCidEmpresa)                 'cidade da empresa a que se refere
            Reg00.sfp00UF.Value = vUFEmpresa                'uf da empresa a que se refere
        Else
            Reg00.sfp00Lograd.Value = fElimMaiEsp(rua & " " & numero & " " & complem)                 'Endereco de empresa a que se refere no campo cnpj do reg 10
            Reg00.sfp00Bairro.Value = fElimMaiEsp(bairro)                 'bairro da empresa a que se refere
            Reg00.sfp00CdCep.Value = cep                 '(incl. hifen) cep da empresa a que se refere
            Reg00.sfp00Cidade.Value = fElimMaiEsp(cidade)                 'cidade da empresa a que se refere
            Reg00.sfp00UF.Value = estado                'uf da empresa a que se refere
        End If
        Reg00.sfp00Telef.Value = Telefone                 'Telefone do Responsavel
        Reg00.sfp00EMail.Value = EndEMail                 'eMail do Responsavel
        ' The first four characters of the competence value are taken as the year, followed by
        ' "13".
        If chkRec13Sal.Value = 1 Then
            'P/ 13 SALARIO sempre tem como compententcia o ANO + 13
            Reg00.sfp00Compet.Value = Strings.Left(CStr(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet)), 4) & "13"
        Else
            Reg00.sfp00Compet.Value = CR77Lib.oModObj.GetTextBoxValue(txeCompet)              'Data da Competencia
        End If
        Reg00.sfp00CodRec.Value = txCodRec.Text                 'Codigo de recolhimento GPS
        If opIndRecFgts(0).Value = True Then
            Reg00.sfp00IdRecFgts.Value = "1"
            Reg00.sfp00DtRecFgts.Value = Space$(8)
        ElseIf opIndRecFgts(1).Value = True Then
            Reg00.sfp00IdRecFgts.Value = "2"
            ' Builds an 8-character DDMMYYYY date. "0#" pads day and month to two digits, so 5
            ' becomes "05". Text that CDate cannot read raises an error and jumps to the handler.
            Reg00.sfp00DtRecFgts.Value = VB6Methods.Format6(Day(CDate(txeDtRecFgts.Text)), "0#", 0, 0) & VB6Methods.Format6(Month(CDate(txeDtRecFgts.Text)), "0#", 0, 0) & VB6Methods.Format6(Year(CDate(txeDtRecFgts.Text)), "0#", 0, 0)
        ElseIf opIndRecFgts(2).Value = True Then
            Reg00.sfp00IdRecFgts.Value = Space$(1)
            Reg00.sfp00DtRecFgts.Value = Space$(8)
        End If
        If opFinalidade(1).Value = True Then  '*Normal
            Reg00.sfp00ModParcel.Value = Space$(1)
        ElseIf opFinalidade(2).Value = True Then  '*Pagto Classificacao na GRPS
            Reg00.sfp00ModParcel.Value = "1"
        ElseIf opFinalidade(3).Value = True Then  '*Pagto Reconhecimento pela GRPS
            Reg00.sfp00ModParcel.Value = "7"
        ElseIf opFinalidade(4).Value = True Then  '*Pagto Reconhecimento/Reconsideracao pela GRPS
            Reg00.sfp00ModParcel.Value = "8"
        ElseIf opFinalidade(5).Value = True Then  '*Pagto Reconsideracao pela GRPS
            Reg00.sfp00ModParcel.Value = "9"
        End If
        If opIndRecGrps(0).Value = True Then
            Reg00.sfp00IdRecGrps.Value = "1"
            Reg00.sfp00DtRecGrps.Value = Space$(8)
            Reg00.sfp00IndiceRecGrps.Value = Space$(7)
        ElseIf opIndRecGrps(1).Value = True Then
            Reg00.sfp00IdRecGrps.Value = "2"
            ' Same DDMMYYYY layout as the FGTS date. An unreadable date also goes to the handler.
            Reg00.sfp00DtRecGrps.Value = VB6Methods.Format6(Day(CDate(txeDtRecGrps.Text)), "0#", 0, 0) & VB6Methods.Format6(Month(CDate(txeDtRecGrps.Text)), "0#", 0, 0) & VB6Methods.Format6(Year(CDate(txeDtRecGrps.Text)), "0#", 0, 0)
            Reg00.sfp00IndiceRecGrps.Value = Space$(7)
        ElseIf opIndRecGrps(2).Value = True Then
            Reg00.sfp00IdRecGrps.Value = "3"
            Reg00.sfp00DtRecGrps.Value = Space$(8)
            Reg00.sfp00IndiceRecGrps.Value = Space$(7)
        End If
        Reg00.sfp00TpInscrFornec.Value = TpInscrFornecFolha                'Tipo de inscrição do fornecedor da folha
        Reg00.sfp00InscrFornec.Value = InscrFornecFolha                'Inscrição do fornecedor da folha
        Reg00.sfp00Fill2.Value = Space$(18)                      'Filler
        Reg00.sfp00FinalLin.Value = VB6Methods.String6(1, "*")              '(x,1)FIM de LINHA(PULO de linha)

        'Converte o registro TD para Texto para Gravar
        Reg00Tx = Reg00.sfp00TpReg.Value & Reg00.sfp00Fill1.Value & Reg00.sfp00TpRemessa.Value & Reg00.sfp00TpResp.Value
        ' The order of these concatenations is the record layout. The FGTS indicator, parcel mode
        ' and FGTS date are joined in that order, not in the order they are filled above.
        Reg00Tx = Reg00Tx & Reg00.sfp00NrResp.Value & Reg00.sfp00EmpResp.Value & Reg00.sfp00Contato.Value
        Reg00Tx = Reg00Tx & Reg00.sfp00Lograd.Value & Reg00.sfp00Bairro.Value & Reg00.sfp00CdCep.Value
        Reg00Tx = Reg00Tx & Reg00.sfp00Cidade.Value & Reg00.sfp00UF.Value & Reg00.sfp00Telef.Value
        Reg00Tx = Reg00Tx & Reg00.sfp00EMail.Value & Reg00.sfp00Compet.Value & Reg00.sfp00CodRec.Value
        Reg00Tx = Reg00Tx & Reg00.sfp00IdRecFgts.Value & Reg00.sfp00ModParcel.Value
        Reg00Tx = Reg00Tx & Reg00.sfp00DtRecFgts.Value & Reg00.sfp00IdRecGrps.Value
        Reg00Tx = Reg00Tx & Reg00.sfp00DtRecGrps.Value & Reg00.sfp00IndiceRecGrps.Value
        Reg00Tx = Reg00Tx & Reg00.sfp00TpInscrFornec.Value & Reg00.sfp00InscrFornec.Value
        Reg00Tx = Reg00Tx & Reg00.sfp00Fill2.Value
        Reg00Tx = Reg00Tx & Reg00.sfp00FinalLin.Value

        ' The header carries no worker, so the worker-level keys are zero-filled to their widths.
        ' TpReg "00" marks this row as the header.
        With oSefip
            .CodEmpresa = sCodEmp
            .TpEmp = 0
            .Inscr = VB6Methods.String6(14, "0")
            .TpTom = 0
            .InscrTom = VB6Methods.String6(14, "0")
            .AgrupReg = 0
            .PisPasep = VB6Methods.String6(11, "0")
            .Admissao = VB6Methods.String6(10, "0")
            .CategTrab = "00"
            .TpReg = "00"
            .NrReg = "0"
            ' If every field keeps the width it was given at the top
            ' (2+51+1+1+14+30+20+50+20+8+20+2+12+60+6+3+1+1+8+1+8+7+1+14+18+1 = 360), the record
            ' splits into 250 characters here and the remaining 110 below.
            .Parte1 = Strings.Left(Reg00Tx, 250)
            .Parte2 = Mid(Reg00Tx, 251, 110)
            .Salva()

            ' A true Retorno is treated as a failed save, and the function returns -1.
            If .Retorno Then
                nRetorno = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Geração Sefip - Reg00")
                fGeraReg00 = -1
                Exit Function
            End If
        End With

        Return 0
' Retry re-runs the failing line. Ignore continues at the next line, possibly with a partly filled
' record. Any other answer returns -1.
ERRO_GERAR_REG00:
        nRetorno = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Geração Sefip - Reg00")
        Select Case nRetorno
            Case vbRetry
                Resume
            Case vbIgnore
                Resume Next
            Case Else 'P_Abort
        End Select
        Return -1
    End Function
    ''' <summary>
    ''' Normalises text for the record. It trims the input, uppercases it, maps accented vowels, Ç
    ''' and Ñ to plain letters, and keeps only A-Z and 0-9. Every run of spaces or other characters
    ''' becomes a single space. For example, "São-Paulo  ltda." becomes "SAO PAULO LTDA ". A
    ''' trailing space can remain, and empty input returns "".
    ''' </summary>
    Function fElimMaiEsp(ByVal ptexto As String) As String

        '--------------------------------------------
        ' Converte letras maiusculas acentuadas p/ a respectiva letra maiúscula sem acento
        ' Se o caracter nao for um numero ou uma letra maiuscula, coloca um espaco no seu lugar.
        ' Se em uma sucessao de caracteres invalidos, exister algum maisculo/numero, mantem somente este
        '---------------------------------------------

        Dim y As Short

        Dim vTexto As String
        Dim texto As String
        Dim ant, alt As String
        texto = Trim(ptexto)
        y = 1
        ant = ""
        ' Mid returns "" once y passes the end of the text, which ends the loop. y is a Short.
        Do While Mid(texto, y, 1) <> ""
            vTexto = UCase(Mid(texto, y, 1))
            alt = UCase(Mid(texto, y, 1))
            Select Case vTexto
                Case "Á", "À", "Ä", "Ã", "Â"
                    ant = ant + "A"
                    alt = "A"
                Case "Ç"
                    ant = ant + "C"
                    alt = "C"
                Case "É", "Ë", "È", "Ê"
                    ant = ant + "E"
                    alt = "E"
                Case "Í", "Ï", "Ì", "Î"
                    ant = ant + "I"
                    alt = "I"
                Case "Ñ"
                    ant = ant + "N"
                    alt = "N"
                Case "Ó", "Ö", "Ò", "Ô", "Õ"
                    ant = ant + "O"
                    alt = "O"
                Case "Ú", "Ü", "Ù", "Û"
                    ant = ant + "U"
                    alt = "U"
                Case Else
                    ' Only characters that fall through the accent cases arrive here, so vTexto
                    ' and alt hold the same uppercased character.
                    If Asc(alt) >= 65 And Asc(alt) <= 90 Then
                        ant = ant + vTexto
                    Else
                        If Asc(alt) >= 48 And Asc(alt) <= 57 Then
                            ant = ant + vTexto
                        Else
                            If Asc(alt) = 32 Then
                                ' A space is added only if the output does not already end in one.
                                ' This collapses runs of spaces.
                                If Microsoft.VisualBasic.Right(ant, 1) <> " " Then
                                    ant = ant + vTexto
                                End If
                            Else
                                ' Any other character becomes a space, under the same single-space
                                ' rule.
                                If Microsoft.VisualBasic.Right(ant, 1) <> " " Then
                                    ant = ant + " "
                                End If
                            End If
                        End If

                    End If
            End Select
            y = y + 1

        Loop

        fElimMaiEsp = ant

    End Function

End Class
