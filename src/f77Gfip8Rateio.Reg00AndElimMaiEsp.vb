' Builds the SEFIP header record 00 as one fixed-width line of text and saves it through oSefip,
' and provides the text cleanup used for its name and address fields. fGeraReg00 first blanks
' every Reg00 field to its PIC width. It then reads global parameter 77 to decide whether the
' responsible party's name and address come from a FILIAL row or from values already held by the
' form. Competence, payment indicators, dates and supplier data come from the form's controls. The
' fields are concatenated in file order and the result is stored as two parts. fElimMaiEsp is
' called for each free-text field before it is placed in the record.
Option Strict Off
Option Explicit On

Imports VBLibrary.VB6Globals
Imports ADODB
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports CRLib80

Imports DraneRio.CR77Lib
Imports DraneRio.CR77LibLogin

Partial Friend Class f77Gfip8Rateio
  Inherits VBLibrary.VB6Form

  ''' <summary>
  ''' Returns 0 once the record is saved. Returns -1 when parameter 77 names no existing branch,
  ''' when oSefip reports a save failure, or when the error handler chooses neither to retry nor to
  ''' continue.
  ''' </summary>
  Private Function fGeraReg00() As Short
    '=================================================================
    '= funcao     : fGeraReg00
    '- descricao  : preenche registro 00 e grava
    '- parametros :
    '= retorno    :
    '=================================================================
    Dim Cnx As String
    ' Set only when parameter 77 comes back non-empty; it decides whether responsible-party and
    ' address fields use the FILIAL row or the form-level values.
    Dim lExistePJ As Boolean

    Dim resp As Short
    Dim rs As Recordset
    Dim CodGrupo As String
    Dim CodEmpresa As String
    Dim CodFilial As Short
    Dim sCIGEI As String
    Dim sSenha As String
    Dim sCPFSoc As String
    Dim sCGC As String
    Dim sCPF As String
    Dim sNome As String
    Dim sRua As String
    Dim sNumero As String
    Dim sComplemen As String
    Dim sBairro As String
    Dim sCidade As String
    Dim sEstado As String
    Dim sCEP As String
    Dim sPais As String
    Dim sDDD As String
    Dim sFone As String
    Dim sEMail As String

    Dim TpResp As String
    Dim NrResp As String
    Dim EmprResp As String
    Dim strSQL As String


    On Error GoTo error1
    '=== obtem dados do reg. 00 ===

    '=== inicia var ===

    resp = 0
    Cnx = "" : CodGrupo = "" : CodEmpresa = "" : CodFilial = 0
    lExistePJ = False
    sFone = ""

    ' The PIC widths noted here add up to 360 characters (2+51+1+1+14+30+...+18+1), which matches
    ' the 250 + 110 split used when saving.
    Reg00.sfp00TpReg.Value = "00" ' PIC 9(02).
    Reg00.sfp00Fill1.Value = Space(51) 'PIC X(51).
    Reg00.sfp00TpRemessa.Value = Space(1) 'PIC 9(01).
    Reg00.sfp00TpResp.Value = Space(1) 'PIC 9(01).
    Reg00.sfp00NrResp.Value = Space(14) 'PIC 9(14).
    Reg00.sfp00EmpResp.Value = Space(30) 'PIC X(30).
    Reg00.sfp00Contato.Value = Space(20) 'PIC X(20).
    Reg00.sfp00Lograd.Value = Space(50) 'PIC X(50).
    Reg00.sfp00Bairro.Value = Space(20) 'PIC X(20).
    Reg00.sfp00CdCep.Value = Space(8) 'PIC 9(08).
    Reg00.sfp00Cidade.Value = Space(20) 'PIC X(20).
    Reg00.sfp00UF.Value = Space(2) 'PIC X(02).
    Reg00.sfp00Telef.Value = Space(12) 'PIC 9(12).
    Reg00.sfp00EMail.Value = Space(60) 'PIC X(60).
    Reg00.sfp00Compet.Value = Space(6) 'PIC 9(06).
    Reg00.sfp00CodRec.Value = Space(3) 'PIC X(03).
    Reg00.sfp00IdRecFgts.Value = Space(1) 'PIC X(01).
    Reg00.sfp00ModParcel.Value = Space(1) 'PIC 9(01).
    Reg00.sfp00DtRecFgts.Value = Space(8) 'PIC 9(08).
    Reg00.sfp00IdRecGrps.Value = Space(1) 'PIC X(01).
    Reg00.sfp00DtRecGrps.Value = Space(8) 'PIC 9(08).
    Reg00.sfp00IndiceRecGrps.Value = Space(7) 'PIC X(07).
    Reg00.sfp00TpInscrFornec.Value = Space(1) 'PIC 9(01).
    Reg00.sfp00InscrFornec.Value = Space(14) 'PIC 9(14).
    Reg00.sfp00Fill2.Value = Space(18) 'PIC X(18).
    Reg00.sfp00FinalLin.Value = "*" 'PIC *.


    ' Cnx is expected as "group-branch", e.g. "ABC-2" gives CodGrupo "ABC" and CodFilial 2.
    resp = oFAD.CR_fGetParamGEF(0, "", 0, 77, Cnx)
    If Cnx <> "" Then

      'separa codigo do grupo e da filial
      resp = InStr(Cnx, "-")

      ' Without a hyphen InStr gives 0, Mid gets a negative length and raises an error, which is
      ' handled at error1.
      CodGrupo = Mid(Cnx, 1, resp - 1)
      CodFilial = Val(Mid(Cnx, resp + 1))

      lExistePJ = True
      ' Single quotes are doubled so the group code stays inside the SQL string literal.
      strSQL = "SELECT * FROM FILIAL WHERE filCodEmpresa = '" & Replace(CodGrupo, "'", "''") & "'"
      strSQL = strSQL & " AND filNroFilial = " & CodFilial
      rs = HSIS.BDConexao.Execute(strSQL, , 0)
      ' Stops before anything is saved, since the record would have no responsible-party data.
      If rs.EOF Then
        MsgBox6("Parâmetros Global 77 inválido! Empresa/Filial inexistente (" & Cnx & ")", MsgBoxStyle.Critical, "Crítica")
        rs.Close()
        Return -1
      End If
      'monta e grava registro 00

      'obtem dados do registro 00 (dados do resp. pelas informacoes)
      'obtem dados da filial
      If oModObj.CR_fGetTipoEmpresa(CodGrupo) = "1" Then
        TpResp = "1"
      Else
        TpResp = "3"
      End If
      ' Prefixing "" turns a Null field value into an empty string.
      NrResp = "" & rs.Fields("filCGCCompleto").Value
      EmprResp = "" & rs.Fields("filNomeFilial").Value

      ' The street text starts with the description looked up for the branch's street-type code.
      sRua = oModObj.CR_fGetCodPteCarac("TPLOGRAD", "" & rs.Fields("filCodTipoLogradouro").Value, 0)
      sRua = sRua & " " & rs.Fields("filEndRua").Value
      sNumero = Trim("" & rs.Fields("filEndNumero").Value)
      sComplemen = Trim("" & rs.Fields("filEndComplem").Value)
      sBairro = Trim("" & rs.Fields("filEndBairro").Value)
      sCidade = Trim("" & rs.Fields("filEndCidade").Value)
      sEstado = Trim("" & rs.Fields("filEndEstado").Value)
      sCEP = Trim("" & rs.Fields("filEndCEP").Value)
      rs.Close()

    End If


    'Folha de Pagamento (emissao do GFIP com todas as homologacoes ativas)
    Reg00.sfp00TpReg.Value = "00"
    Reg00.sfp00Fill1.Value = Space(51)
    Reg00.sfp00TpRemessa.Value = "1"

    ' With opTpProc(0) the responsible party is the parameter 77 branch, or else the logged-in
    ' company; otherwise the branch variables of the form are used.
    If opTpProc(0).Value Then
      If lExistePJ = True Then
        Reg00.sfp00TpResp.Value = TpResp
        ' Left-pads with zeros and keeps the rightmost 14 characters, e.g. "12345" becomes
        ' "00000000012345".
        Reg00.sfp00NrResp.Value = Strings.Right("00000000000000" & NrResp, 14)
        Reg00.sfp00EmpResp.Value = fElimMaiEsp(EmprResp)
      Else
        Reg00.sfp00TpResp.Value = tipo_inscr 'tpoInscPerfSist
        Reg00.sfp00NrResp.Value = Strings.Right("00000000000000" & inscr_empr_resp, 14)
        Reg00.sfp00EmpResp.Value = fElimMaiEsp(HSIS.NomeEmpresa)
      End If
    Else
      'Filiais ou Raizes
      Reg00.sfp00TpResp.Value = tipoFilial
      Reg00.sfp00NrResp.Value = Strings.Right("00000000000000" & inscr_empr_resp, 14)
      Reg00.sfp00EmpResp.Value = fElimMaiEsp(NomeFilial)
    End If

    ' Contact, street, district and city go through fElimMaiEsp; CEP, UF, telephone and e-mail are
    ' placed as they are.
    Reg00.sfp00Contato.Value = fElimMaiEsp(contato)
    If lExistePJ = True Then
      Reg00.sfp00Lograd.Value = fElimMaiEsp(sRua & " " & sNumero & " " & sComplemen)
      Reg00.sfp00Bairro.Value = fElimMaiEsp(sBairro)
      Reg00.sfp00CdCep.Value = sCEP
      Reg00.sfp00Cidade.Value = fElimMaiEsp(sCidade)
      Reg00.sfp00UF.Value = sEstado
    Else
      Reg00.sfp00Lograd.Value = fElimMaiEsp(rua & " " & numero & " " & complem)
      Reg00.sfp00Bairro.Value = fElimMaiEsp(bairro)
      Reg00.sfp00CdCep.Value = cep
      Reg00.sfp00Cidade.Value = fElimMaiEsp(cidade)
      Reg00.sfp00UF.Value = estado
    End If

    Reg00.sfp00Telef.Value = telefone
    Reg00.sfp00EMail.Value = endEMail

    ' Keeps the first four characters of the competence and appends "13", e.g. "202405" becomes
    ' "202413".
    If chkRec13Sal.Value = CheckBoxConstants.vbChecked Then
      Reg00.sfp00Compet.Value = Strings.Left(CStr(CRBiblioteca.GetTextBoxValue(txeCompet)), 4) & "13"
    Else
      Reg00.sfp00Compet.Value = CStr(CRBiblioteca.GetTextBoxValue(txeCompet))
    End If

    Reg00.sfp00CodRec.Value = txCodRec.Text

    If opIndRecFgts(0).Value Then
      Reg00.sfp00IdRecFgts.Value = "1"
      Reg00.sfp00DtRecFgts.Value = Space(8)
    ElseIf opIndRecFgts(1).Value Then
      Reg00.sfp00IdRecFgts.Value = "2"
      ' Each part is formatted with "0#", so 5 March 2024 becomes "05032024".
      Reg00.sfp00DtRecFgts.Value = Format6(Day(txeDtRecFgts.Text), "0#") & Format6(Month(txeDtRecFgts.Text), "0#") & Format6(Year(txeDtRecFgts.Text), "0#")
    ElseIf opIndRecFgts(2).Value Then
      Reg00.sfp00IdRecFgts.Value = Space(1)
      Reg00.sfp00DtRecFgts.Value = Space(8)
    End If


    ' When no option listed here is selected, the field keeps the blank set at the start.
    If opFinalidade(1).Value Then
      Reg00.sfp00ModParcel.Value = Space(1)
    ElseIf opFinalidade(2).Value Then
      Reg00.sfp00ModParcel.Value = "1"
    ElseIf opFinalidade(3).Value Then
      Reg00.sfp00ModParcel.Value = "7"
    ElseIf opFinalidade(4).Value Then
      Reg00.sfp00ModParcel.Value = "8"
    ElseIf opFinalidade(5).Value Then
      Reg00.sfp00ModParcel.Value = "9"

    End If

    ' Only option 1 fills the date; all three options leave the index blank.
    If opIndRecGrps(0).Value Then
      Reg00.sfp00IdRecGrps.Value = "1"
      Reg00.sfp00DtRecGrps.Value = Space(8)
      Reg00.sfp00IndiceRecGrps.Value = Space(7)
    ElseIf opIndRecGrps(1).Value Then
      Reg00.sfp00IdRecGrps.Value = "2"
      Reg00.sfp00DtRecGrps.Value = Format6(Day(txeDtRecGrps.Text), "0#") & Format6(Month(txeDtRecGrps.Text), "0#") & Format6(Year(txeDtRecGrps.Text), "0#")
      Reg00.sfp00IndiceRecGrps.Value = Space(7)
    ElseIf opIndRecGrps(2).Value Then
      Reg00.sfp00IdRecGrps.Value = "3"
      Reg00.sfp00DtRecGrps.Value = Space(8)
      Reg00.sfp00IndiceRecGrps.Value = Space(7)
    End If

    Reg00.sfp00TpInscrFornec.Value = TpInscrFornecFolha

    Reg00.sfp00InscrFornec.Value = InscrFornecFolha
    Reg00.sfp00Fill2.Value = Space(18)
    Reg00.sfp00FinalLin.Value = String6(1, "*")

    'monta string a ser gravada

    Reg00Tx = Reg00.sfp00TpReg.Value & Reg00.sfp00Fill1.Value & Reg00.sfp00TpRemessa.Value & Reg00.sfp00TpResp.Value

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

    'grava
    With oSefip
      ' Apart from code, type, number and the two parts, the key fields are zero-filled for the
      ' header record.
      .CodEmpresa = sCodEmp
      .TpEmp = 0
      .Inscr = String6(14, "0")
      .TpTom = 0
      .InscrTom = String6(14, "0")
      .AgrupReg = 0
      .PisPasep = String6(11, "0")
      .Admissao = String6(10, "0")
      .CategTrab = "00"
      .TpReg = "00"
      .NrReg = "0"
      ' The first 250 characters go to Parte1 and the remaining 110 to Parte2, which together
      ' cover the 360-character line.
      .Parte1 = Strings.Left(Reg00Tx, 250)
      .Parte2 = Mid(Reg00Tx, 251, 110)
      .Salva()
      If .Retorno <> 0 Then
        ' Reports through the same error routine as the handler below, then returns -1.
        resp = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Geração Sefip - Reg00")
        Return -1
      End If

    End With
    Return 0
error1:
    ' A response of 4 retries the failing statement, 5 continues after it, and any other value
    ' ends with -1.
    resp = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Geração Sefip - Reg00")
    If resp = 4 Then
      Resume
    ElseIf resp = 5 Then
      Resume Next
    Else
      Return -1
    End If

  End Function

  ''' <summary>
  ''' Uppercases the text, replaces accented letters with plain ones, keeps A-Z and 0-9, and
  ''' collapses every run of spaces or other characters into a single space. Empty input returns "".
  ''' </summary>
  Function fElimMaiEsp(ptexto As String) As String
    '=================================================================
    '= funcao     : fElimMaiEsp
    '- descricao  : eliminar espacos excedentes e acentuacao
    '= parametros : texto
    '- retorno    : texto tratado
    '=================================================================
    Dim Contador As Short
    Dim sTex As String
    Dim pgsc As String
    Dim psc As String
    Dim pch As String

    Contador = 1
    ' Trimming first drops leading and trailing spaces, but a leading or trailing symbol still
    ' becomes a space: "ABC." gives "ABC ".
    sTex = Trim(ptexto)
    pgsc = ""
    psc = ""
    pch = ""

    ' Mid returns "" once Contador passes the end, which ends the loop.
    Do While Mid(sTex, Contador, 1) <> ""

      'obtem eliminando espacos repetidos
      psc = UCase(Mid(sTex, Contador, 1))
      ' The character is uppercased before the match, so a lowercase "ã" becomes "Ã" and then "A".
      pch = UCase(Mid(sTex, Contador, 1))

      'retira acentuacao
      Select Case psc
        Case "Â", "Á", "À", "Ä", "Ã"
          pgsc = pgsc & "A"
          pch = "A"
        Case "Ç"
          pgsc = pgsc & "C"
          pch = "C"
        Case "É", "Ê", "È", "Ë"
          pgsc = pgsc & "E"
          pch = "E"
        Case "Í", "Ì", "Ï", "Î"
          pgsc = pgsc & "I"
          pch = "I"
        Case "Ñ"
          pgsc = pgsc & "N"
          pch = "N"
        Case "Ó", "Ô", "Õ", "Ò", "Ö"
          pgsc = pgsc & "O"
          pch = "O"
        Case "Ú", "Û", "Ù", "Ü"
          pgsc = pgsc & "U"
          pch = "U"
        ' Anything not in the accent list is kept only if its code is 65-90 (A-Z) or 48-57 (0-9);
        ' a space (32) is kept only if the previous output character is not a space.
        Case Else
          'deixa so letras, numeros e um espaco
          If Asc(pch) >= 65 And Asc(pch) <= 90 Then
            'letra
            pgsc = pgsc & psc
          ElseIf Asc(pch) >= 48 And Asc(pch) <= 57 Then
            'numero
            pgsc = pgsc & psc
          ElseIf Asc(pch) = 32 Then
            'espaco
            If Strings.Right(pgsc, 1) <> " " Then
              ' A space is added only if the output doesn't already end in one, so "A  B" gives "A
              ' B".
              pgsc = pgsc & psc
            End If
          Else
            ' Other characters become a space that merges with neighbouring spaces, so "A - B" and
            ' "A-/B" both give "A B".
            If Strings.Right(pgsc, 1) <> " " Then
              pgsc = pgsc & " "
            End If

          End If
      End Select

      Contador = Contador + 1

    Loop

    Return pgsc
  End Function
End Class
