' Checks a semicolon-separated file named AquisProd.TXT in a chosen folder and then loads it into
' the ESO_GPS_AQS_PRODUCAO table. The user sets the folder with CmdBusca_Click or by typing in
' TxtCaminho, then presses the validate button. Only a run of sValidaValAquis that logs no errors
' enables the import button, and any edit to the folder disables it again. sImportaValAquis reads
' the same file, scales the money fields and inserts or updates one row per line, keyed on seven
' fields, and audits each write. Both routines log per-line problems through a
' CRGerenciadorResumos object to a file whose name ends in the station number, and both build SQL
' with the same two literal helpers.
Option Strict Off
Option Explicit On

Imports ADODB
Imports CRAudit80.CR_Audit
Imports CRCfgMgr80.CR_GerenciamentodeConfig
Imports CRErro80.CR_TratamentodeErros
Imports CRLib80
Imports CRLib80.CR_Library
Imports CRLicMgr80.CR_GerenciadordeLicenca
Imports CRProg80.CR_Progresso
Imports CRSql80.CR_Sql
Imports VBLibrary

Friend Class f77ImportaAquisProd
	Inherits VB6Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        cmdComando = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)(New VBLibrary.VB6CommandButton() {cmdComando_000, cmdComando_001})
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Doubles each single quote so the value can sit between quotes in SQL text; for example a'b
    ''' becomes a''b. The caller adds the surrounding quotes.
    ''' </summary>
    Private Function fSqlTexto(ByVal sValor As String) As String
        Return Replace(sValor, "'", "''")
    End Function

    ''' <summary>
    ''' Returns the value bare when it is empty or IsNumeric accepts it, so 12 goes into the SQL as
    ''' 12. Anything else is quoted with its quotes doubled, so 12A becomes '12A'. An empty value
    ''' yields an empty string, which leaves nothing between the surrounding SQL tokens.
    ''' </summary>
    Private Function fSqlNumero(ByVal sValor As String) As String
        If sValor = "" Or IsNumeric(sValor) Then
            Return sValor
        End If
        Return "'" & Replace(sValor, "'", "''") & "'"
    End Function

    ''' <summary>
    ''' Checks every line of AquisProd.TXT without writing to the database and decides whether the
    ''' import button may be used. The file is read twice. The first pass only counts lines; the
    ''' second splits each line on semicolons and runs the field checks. A faulty line gets a 'Linha
    ''' Processada' header once, followed by one message per failed field. lErro is never reset
    ''' inside the loop, so a single bad field anywhere keeps the import disabled.
    ''' </summary>
    Private Function sValidaValAquis() As Object
        On Error GoTo L1
        Dim rs As Recordset

        Dim nArq As Short
        Dim sLinha As String
        Dim sSql As String = ""
        Dim iTotReg As Integer
        Dim iLinha As Integer
        Dim oDb As Object
        Dim tDadosImp As TD_ImpAquisProd
        Dim aCampo() As String
        Dim iCodErro As Short
        Dim iRet As Short
        Dim lCriaLog As Boolean
        Dim lErro As Boolean

        ' FreeFile picks an unused file number; the same variable is reused when the file is
        ' opened again for the checking pass.
        nArq = FreeFile

        ' The message box waits for OK before the file is touched.
        MsgBox("Clique em (OK) para Iniciar a Validação")

        FileOpen(nArq, TxtCaminho.Text & "AquisProd.TXT", OpenMode.Input)

        sLinha = ""
        ' This pass only counts lines; iTotReg is used solely to tell an empty file from a
        ' non-empty one.
        Do While Not EOF(nArq)
            iTotReg = iTotReg + 1
            sLinha = LineInput(nArq)
        Loop

        FileClose(nArq)

        ' The log object is set up before any line is checked. It gets the folder of the input
        ' file, the custom name AquisProd_LOG and the station number, which the final message
        ' shows padded to four digits in the file name.
        oDb = New CRResMgr80.CRGerenciadorResumos

        With oDb
            .CR_DirTemp = TxtCaminho.Text
            .CR_Formato = CRResMgr80.crEnumRESNomeArquivo.crArqPersonalizado
            .CR_NomeArquivo = "AquisProd_LOG"
            .CR_NroEstacao = HSIS.NroEstacao
            .CR_Titulo = "Log de erros "
        End With
        oDb.CR_GravaTexto("")
        ' With zero lines, no record is checked and the log gets a single 'Nenhum registro no
        ' arquivo' entry, which also counts as an error.
        If iTotReg > 0 Then
            nArq = FreeFile
            FileOpen(nArq, TxtCaminho.Text & "AquisProd.TXT", OpenMode.Input)
            
            Do While Not EOF(nArq)
                ' lCriaLog is reset for every line, so the header naming line iLinha is written
                ' only once, before that line's first message, however many fields fail.
                lCriaLog = False
                iLinha = iLinha + 1
                sLinha = LineInput(nArq)
                aCampo = Split(sLinha, ";")

                ' A complete line has 23 fields, so Split gives an upper bound of 22. A line with
                ' more or fewer fields is logged and skips the remaining checks.
                If UBound(aCampo) <> 22 Then 'Se o registro não possuir todos os campos obrigatórios
                    If Not lCriaLog Then
                        oDb.CR_GravaTexto("Linha Processada: " & iLinha)
                        lCriaLog = True
                    End If
                    oDb.CR_GravaTexto("Erro: Estrutura do arquivo incorreta")
                    lErro = True
                    GoTo proximo
                End If

                ' Each field is trimmed before any check, so the length and blank tests below see
                ' the value without surrounding spaces; appending an empty string keeps the result
                ' a String.
                With tDadosImp
                    .C001 = Trim$(aCampo(0)) & ""
                    .C002 = Trim$(aCampo(1)) & ""
                    .C003 = Trim$(aCampo(2)) & ""
                    .C004 = Trim$(aCampo(3)) & ""
                    .C005 = Trim$(aCampo(4)) & ""
                    .C006 = Trim$(aCampo(5)) & ""
                    .C007 = Trim$(aCampo(6)) & ""
                    .C008 = Trim$(aCampo(7)) & ""
                    .C009 = Trim$(aCampo(8)) & ""
                    .C010 = Trim$(aCampo(9)) & ""
                    .C011 = Trim$(aCampo(10)) & ""
                    .C012 = Trim$(aCampo(11)) & ""
                    .C013 = Trim$(aCampo(12)) & ""
                    .C014 = Trim$(aCampo(13)) & ""
                    .C015 = Trim$(aCampo(14)) & ""
                    .C016 = Trim$(aCampo(15)) & ""
                    .C017 = Trim$(aCampo(16)) & ""
                    .C018 = Trim$(aCampo(17)) & ""
                    .C019 = Trim$(aCampo(18)) & ""
                    .C020 = Trim$(aCampo(19)) & ""
                    .C021 = Trim$(aCampo(20)) & ""
                    .C022 = Trim$(aCampo(21)) & ""
                    .C023 = Trim$(aCampo(22)) & ""

                    'EMPRESA
                    sSql = "SELECT * FROM EMPRESA WHERE empCodEmpresa = '" & fSqlTexto(.C001) & "'"
                    ' Field 1 must match an EMPRESA row. When it does, it must also be exactly
                    ' three characters, so a found code of two characters is still logged as
                    ' required. When no row matches, 'Empresa Não Cadastrada' is logged instead.
                    rs = HSIS.BDConexao.Execute(sSql, , 0)
                    If Not rs.EOF Then
                        If Trim$(.C001) = "" Or Len(.C001) <> 3 Then
                            iCodErro = 1
                            If Not lCriaLog Then
                                oDb.CR_GravaTexto("Linha Processada: " & iLinha)
                                lCriaLog = True
                            End If
                            ' Each message names the field by its position in three digits, so
                            ' field 1 is logged as Campo 001 and field 23 as Campo 023.
                            oDb.CR_GravaTexto("Campo " & Format$(iCodErro, "000") & ": Campo Obrigatório!")
                            lErro = True
                        End If
                    Else
                        iCodErro = 1
                        If Not lCriaLog Then
                            oDb.CR_GravaTexto("Linha Processada: " & iLinha)
                            lCriaLog = True
                        End If
                        oDb.CR_GravaTexto("Campo " & Format$(iCodErro, "000") & ": Empresa Não Cadastrada!")
                        lErro = True
                    End If

                    'GPS
                    sSql = "SELECT * FROM GPRS WHERE grpCodEmpresa = '" & fSqlTexto(.C001) & "'"
                    sSql = sSql & "AND grpCodGRPS = " & fSqlNumero(.C002)
                    ' Field 2 is looked up together with field 1 in GPRS. It goes through
                    ' fSqlNumero, so a numeric code is compared as a number and anything else as
                    ' quoted text; no match logs 'GPS Não Cadastrada'.
                    rs = HSIS.BDConexao.Execute(sSql, , 0)
                    If Not rs.EOF Then
                        If Trim$(.C002) = "" Then
                            iCodErro = 2
                            If Not lCriaLog Then
                                oDb.CR_GravaTexto("Linha Processada: " & iLinha)
                                lCriaLog = True
                            End If
                            oDb.CR_GravaTexto("Campo " & Format$(iCodErro, "000") & ": Campo Obrigatório!")
                            lErro = True
                        End If
                    Else
                        iCodErro = 2
                        If Not lCriaLog Then
                            oDb.CR_GravaTexto("Linha Processada: " & iLinha)
                            lCriaLog = True
                        End If
                        oDb.CR_GravaTexto("Campo " & Format$(iCodErro, "000") & ": GPS Não Cadastrada!")
                        lErro = True
                    End If

                    'COMPETENCIA
                    If Len(.C003) = 6 Then
                        If Trim$(.C003) = "" Then
                            iCodErro = 3
                            If Not lCriaLog Then
                                oDb.CR_GravaTexto("Linha Processada: " & iLinha)
                                lCriaLog = True
                            End If
                            oDb.CR_GravaTexto("Campo " & Format$(iCodErro, "000") & ": Campo Obrigatório!")
                            lErro = True
                        End If
                    Else
                        ' Field 3 is accepted only at exactly six characters. 012024 passes, while
                        ' 12024 or a blank value reaches this branch and is logged as Código
                        ' Inválido.
                        iCodErro = 3
                        If Not lCriaLog Then
                            oDb.CR_GravaTexto("Linha Processada: " & iLinha)
                            lCriaLog = True
                        End If
                        oDb.CR_GravaTexto("Campo " & Format$(iCodErro, "000") & ": Código Inválido!")
                        lErro = True
                    End If

                    'TIPO INSCRICAO
                    If Val(.C004) <= 2 And Val(.C004) <> 0 Then
                        If Trim$(.C004) = "" Then
                            iCodErro = 4
                            If Not lCriaLog Then
                                oDb.CR_GravaTexto("Linha Processada: " & iLinha)
                                lCriaLog = True
                            End If
                            oDb.CR_GravaTexto("Campo " & Format$(iCodErro, "000") & ": Campo Obrigatório!")
                            lErro = True
                        End If
                    Else
                        ' Field 4 passes only when Val gives a nonzero value no greater than 2,
                        ' such as 1 or 2. A blank value (Val gives 0), 0 or 3 lands here as Código
                        ' Inválido. Field 5 below relies on this value to choose its extra check.
                        iCodErro = 4
                        If Not lCriaLog Then
                            oDb.CR_GravaTexto("Linha Processada: " & iLinha)
                            lCriaLog = True
                        End If
                        oDb.CR_GravaTexto("Campo " & Format$(iCodErro, "000") & ": Código Inválido!")
                        lErro = True
                    End If

                    'Nro Inscricao
                    If Len(.C005) <= 20 Then
                        If Trim$(.C005) = "" Then
                            iCodErro = 5
                            If Not lCriaLog Then
                                oDb.CR_GravaTexto("Linha Processada: " & iLinha)
                                lCriaLog = True
                            End If
                            oDb.CR_GravaTexto("Campo " & Format$(iCodErro, "000") & ": Campo Obrigatório!")
                            lErro = True
                        End If
                        ' Within the 20-character limit, field 4 picks an extra check. Type 1
                        ' demands exactly 14 characters, type 2 must pass
                        ' CR77Lib.oLib.CR_fCalcDgCPF, and other values get none. A blank number
                        ' with type 1 therefore logs both 'Campo Obrigatório' and 'CNPJ Inválido'.
                        If Val(.C004 & "") = 1 Then
                            If Len(.C005) <> 14 Then
                                iCodErro = 5
                                If Not lCriaLog Then
                                    oDb.CR_GravaTexto("Linha Processada: " & iLinha)
                                    lCriaLog = True
                                End If
                                oDb.CR_GravaTexto("Campo " & Format$(iCodErro, "000") & ": CNPJ Inválido!")
                                lErro = True
                            End If
                        ElseIf Val(.C004 & "") = 2 Then
                            If Not CR77Lib.oLib.CR_fCalcDgCPF(Trim$(.C005)) Then
                                iCodErro = 5
                                If Not lCriaLog Then
                                    oDb.CR_GravaTexto("Linha Processada: " & iLinha)
                                    lCriaLog = True
                                End If
                                oDb.CR_GravaTexto("Campo " & Format$(iCodErro, "000") & ": CPF Inválido!")
                                lErro = True
                            End If
                        End If
                    Else
                        ' Numbers longer than 20 characters skip the type-specific checks and are
                        ' logged only as Código Inválido.
                        iCodErro = 5
                        If Not lCriaLog Then
                            oDb.CR_GravaTexto("Linha Processada: " & iLinha)
                            lCriaLog = True
                        End If
                        oDb.CR_GravaTexto("Campo " & Format$(iCodErro, "000") & ": Código Inválido!")
                        lErro = True
                    End If

                    'Razao Social ou Nome
                    If Len(.C006) > 70 Then
                        ' Field 6 may be blank; only lengths over 70 are logged.
                        iCodErro = 6
                        If Not lCriaLog Then
                            oDb.CR_GravaTexto("Linha Processada: " & iLinha)
                            lCriaLog = True
                        End If
                        oDb.CR_GravaTexto("Campo " & Format$(iCodErro, "000") & ": Deve ter o tamanho máximo de 70 caracteres!")
                        lErro = True
                    End If

                    'Indicador CP
                    If .C007 <> "" Then
                        ' Field 7 is required and must evaluate to 1 or 2 under Val. Val reads
                        ' only the leading digits, so 1X also counts as 1.
                        If Val(.C007) <> 1 And Val(.C007) <> 2 Then
                            iCodErro = 7
                            If Not lCriaLog Then
                                oDb.CR_GravaTexto("Linha Processada: " & iLinha)
                                lCriaLog = True
                            End If
                            oDb.CR_GravaTexto("Campo " & Format$(iCodErro, "000") & ": Código Inválido!")
                            lErro = True
                        End If
                    Else
                        iCodErro = 7
                        If Not lCriaLog Then
                            oDb.CR_GravaTexto("Linha Processada: " & iLinha)
                            lCriaLog = True
                        End If
                        oDb.CR_GravaTexto("Campo " & Format$(iCodErro, "000") & ": Campo Obrigatório!")
                        lErro = True
                    End If

                    'SERIE
                    If Len(.C008) <= 20 Then
                        ' Fields 8 and 9 follow the same rule: each is required and may have at
                        ' most 20 characters, and longer values are logged as Código Inválido.
                        If Trim$(.C008) = "" Then
                            iCodErro = 8
                            If Not lCriaLog Then
                                oDb.CR_GravaTexto("Linha Processada: " & iLinha)
                                lCriaLog = True
                            End If
                            oDb.CR_GravaTexto("Campo " & Format$(iCodErro, "000") & ": Campo Obrigatório!")
                            lErro = True
                        End If
                    Else
                        iCodErro = 8
                        If Not lCriaLog Then
                            oDb.CR_GravaTexto("Linha Processada: " & iLinha)
                            lCriaLog = True
                        End If
                        oDb.CR_GravaTexto("Campo " & Format$(iCodErro, "000") & ": Código Inválido!")
                        lErro = True
                    End If

                    '9 - NÚMERO DOCTO
                    If Len(.C009) <= 20 Then
                        If Trim$(.C009) = "" Then
                            iCodErro = 9
                            If Not lCriaLog Then
                                oDb.CR_GravaTexto("Linha Processada: " & iLinha)
                                lCriaLog = True
                            End If
                            oDb.CR_GravaTexto("Campo " & Format$(iCodErro, "000") & ": Campo Obrigatório!")
                            lErro = True
                        End If
                    Else
                        iCodErro = 9
                        If Not lCriaLog Then
                            oDb.CR_GravaTexto("Linha Processada: " & iLinha)
                            lCriaLog = True
                        End If
                        oDb.CR_GravaTexto("Campo " & Format$(iCodErro, "000") & ": Código Inválido!")
                        lErro = True
                    End If

                    'Dt.Emissao Nota
                    If .C010 <> "" Then
                        ' Field 10 is optional. When present it must be a value IsDate accepts,
                        ' and that depends on the date formats of the current culture.
                        If Not IsDate(.C010) Then
                            iCodErro = 10
                            If Not lCriaLog Then
                                oDb.CR_GravaTexto("Linha Processada: " & iLinha)
                                lCriaLog = True
                            End If
                            oDb.CR_GravaTexto("Campo " & Format$(iCodErro, "000") & ": Deve ter o tamanho máximo de 10 caracteres!")
                            lErro = True
                        End If
                    End If

                    'inds Aquisição
                    If Val(.C011) <= 3 Then
                        ' Field 11 is required, and its Val must not exceed 3. A blank value gives
                        ' Val 0, so it passes the range test and is caught by the required check
                        ' here; 4 or more is logged as Código Inválido.
                        If Trim$(.C011) = "" Then
                            iCodErro = 11
                            If Not lCriaLog Then
                                oDb.CR_GravaTexto("Linha Processada: " & iLinha)
                                lCriaLog = True
                            End If
                            oDb.CR_GravaTexto("Campo " & Format$(iCodErro, "000") & ": Campo Obrigatório!")
                            lErro = True
                        End If
                    Else
                        iCodErro = 11
                        If Not lCriaLog Then
                            oDb.CR_GravaTexto("Linha Processada: " & iLinha)
                            lCriaLog = True
                        End If
                        oDb.CR_GravaTexto("Campo " & Format$(iCodErro, "000") & ": Código Inválido!")
                        lErro = True
                    End If

                    'Vlr Bruto
                    If .C012 <> "" Then
                        ' Money fields 12 to 15, 17 to 19 and 21 to 23 are optional. A present
                        ' value must pass IsNumeric and must not exceed 100000000000 under Val.
                        ' The limit applies to the raw text before the import divides it by 100,
                        ' so 12345 passes here and is later stored as 123.45.
                        If Not (IsNumeric(.C012)) Or Val(.C012) > 100000000000# Then
                            iCodErro = 12
                            If Not lCriaLog Then
                                oDb.CR_GravaTexto("Linha Processada: " & iLinha)
                                lCriaLog = True
                            End If
                            oDb.CR_GravaTexto("Campo " & Format$(iCodErro, "000") & ": Valor Inválido!")
                            lErro = True
                        End If
                    End If

                    'vlr contribuicao
                    If .C013 <> "" Then
                        If Not (IsNumeric(.C013)) Or Val(.C013) > 100000000000# Then
                            iCodErro = 13
                            If Not lCriaLog Then
                                oDb.CR_GravaTexto("Linha Processada: " & iLinha)
                                lCriaLog = True
                            End If
                            oDb.CR_GravaTexto("Campo " & Format$(iCodErro, "000") & ": Valor Inválido!")
                            lErro = True
                        End If
                    End If

                    'campo 14
                    If .C014 <> "" Then
                        If Not (IsNumeric(.C014)) Or Val(.C014) > 100000000000# Then
                            iCodErro = 14
                            If Not lCriaLog Then
                                oDb.CR_GravaTexto("Linha Processada: " & iLinha)
                                lCriaLog = True
                            End If
                            oDb.CR_GravaTexto("Campo " & Format$(iCodErro, "000") & ": Valor Inválido!")
                            lErro = True
                        End If
                    End If

                    'campo 15
                    If .C015 <> "" Then
                        If Not (IsNumeric(.C015)) Or Val(.C015) > 100000000000# Then
                            iCodErro = 15
                            If Not lCriaLog Then
                                oDb.CR_GravaTexto("Linha Processada: " & iLinha)
                                lCriaLog = True
                            End If
                            oDb.CR_GravaTexto("Campo " & Format$(iCodErro, "000") & ": Valor Inválido!")
                            lErro = True
                        End If
                    End If

                    'Nro Processo judicial
                    If Len(.C016) > 50 And .C016 <> "" Then
                        ' Fields 16 and 20 are optional text limited to 50 characters.
                        iCodErro = 16
                        If Not lCriaLog Then
                            oDb.CR_GravaTexto("Linha Processada: " & iLinha)
                            lCriaLog = True
                        End If
                        oDb.CR_GravaTexto("Campo " & Format$(iCodErro, "000") & ": Valor Inválido!")
                        lErro = True
                    End If

                    'campo 17
                    If .C017 <> "" Then
                        If Not (IsNumeric(.C017)) Or Val(.C017) > 100000000000# Then
                            iCodErro = 17
                            If Not lCriaLog Then
                                oDb.CR_GravaTexto("Linha Processada: " & iLinha)
                                lCriaLog = True
                            End If
                            oDb.CR_GravaTexto("Campo " & Format$(iCodErro, "000") & ": Valor Inválido!")
                            lErro = True
                        End If
                    End If

                    'campo 18
                    If .C018 <> "" Then
                        If Not (IsNumeric(.C018)) Or Val(.C018) > 100000000000# Then
                            iCodErro = 18
                            If Not lCriaLog Then
                                oDb.CR_GravaTexto("Linha Processada: " & iLinha)
                                lCriaLog = True
                            End If
                            oDb.CR_GravaTexto("Campo " & Format$(iCodErro, "000") & ": Valor Inválido!")
                            lErro = True
                        End If
                    End If

                    'campo 19
                    If .C019 <> "" Then
                        If Not (IsNumeric(.C019)) Or Val(.C019) > 100000000000# Then
                            iCodErro = 19
                            If Not lCriaLog Then
                                oDb.CR_GravaTexto("Linha Processada: " & iLinha)
                                lCriaLog = True
                            End If
                            oDb.CR_GravaTexto("Campo " & Format$(iCodErro, "000") & ": Valor Inválido!")
                            lErro = True
                        End If
                    End If

                    'Nro processo judicial
                    If Len(.C020) > 50 And .C020 <> "" Then
                        iCodErro = 20
                        If Not lCriaLog Then
                            oDb.CR_GravaTexto("Linha Processada: " & iLinha)
                            lCriaLog = True
                        End If
                        oDb.CR_GravaTexto("Campo " & Format$(iCodErro, "000") & ": Valor Inválido!")
                        lErro = True
                    End If

                    'campo 21
                    If .C021 <> "" Then
                        If Not (IsNumeric(.C021)) Or Val(.C021) > 100000000000# Then
                            iCodErro = 21
                            If Not lCriaLog Then
                                oDb.CR_GravaTexto("Linha Processada: " & iLinha)
                                lCriaLog = True
                            End If
                            oDb.CR_GravaTexto("Campo " & Format$(iCodErro, "000") & ": Valor Inválido!")
                            lErro = True
                        End If
                    End If

                    'campo 22
                    If .C022 <> "" Then
                        If Not (IsNumeric(.C022)) Or Val(.C022) > 100000000000# Then
                            iCodErro = 22
                            If Not lCriaLog Then
                                oDb.CR_GravaTexto("Linha Processada: " & iLinha)
                                lCriaLog = True
                            End If
                            oDb.CR_GravaTexto("Campo " & Format$(iCodErro, "000") & ": Valor Inválido!")
                            lErro = True
                        End If
                    End If

                    'campo 23
                    If .C023 <> "" Then
                        If Not (IsNumeric(.C023)) Or Val(.C023) > 100000000000# Then
                            iCodErro = 23
                            If Not lCriaLog Then
                                oDb.CR_GravaTexto("Linha Processada: " & iLinha)
                                lCriaLog = True
                            End If
                            oDb.CR_GravaTexto("Campo " & Format$(iCodErro, "000") & ": Valor Inválido!")
                            lErro = True
                        End If
                    End If

                    ' A blank line separates the messages of one faulty line from the next; lines
                    ' without messages add nothing to the log.
                    If lCriaLog Then
                        oDb.CR_GravaTexto("")
                    End If

                End With
' Lines with the wrong field count jump here, past the blank separator, so their messages run
' straight into the next faulty line's header.
proximo:
            Loop
        Else
            oDb.CR_GravaTexto("Nenhum registro no arquivo")
            lErro = True
        End If

        ' lErro covers both per-line messages and the empty-file case. With errors, the message
        ' names the log as AquisProd_LOG plus the station number padded to four digits: station 7
        ' gives AquisProd_LOG0007.TXT, and a longer number keeps only its last four digits. The
        ' import button is then disabled and CR_ExibeResumo is called on the log object.
        If lErro = True Then
            MsgBox("Ocorreram erros na validação do arquivo AquisProd.TXT." & vbCrLf & "Foi criado o arquivo AquisProd_LOG" & Strings.Right(StrDup(4, "0") & HSIS.NroEstacao, 4) & ".TXT contendo log de erros da validação em:" & vbCrLf & UCase(TxtCaminho.Text) & " ", MsgBoxStyle.Critical, "Crítica")
            cmdComando(1).Enabled = False
            oDb.CR_ExibeResumo()
        Else
            ' Only a run that logs no errors enables the import button; txtCaminho_Change disables
            ' it again whenever the folder text changes.
            cmdComando(1).Enabled = True
            Dir(TxtCaminho.Text & "AquisProd_LOG" & Strings.Right(StrDup(4, "0") & HSIS.NroEstacao, 4) & ".TXT")
        End If

' Cleanup shared by the normal path and the error handler. The last recordset is closed, the
' progress object is told to finish, and the file number is closed when it is nonzero. The second
' open of the file during checking is closed only here.
L0:
        If Not (rs Is Nothing) Then
            rs.Close()
        End If
        rs = Nothing
        oProgresso.CR_Termina()

        If nArq Then FileClose(nArq)

        Exit Function
L1:
        ' Errors are passed to oErr.CR_TrataErros with the method name. A return of 5 resumes at
        ' the statement after the one that failed; any other value goes to the cleanup at L0.
        iRet = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "sValidaValAquis - Linha: " & Erl())
        If iRet = 5 Then Resume Next
        Resume L0
        Resume
    End Function

    ''' <summary>
    ''' Writes each line of AquisProd.TXT to ESO_GPS_AQS_PRODUCAO. It inserts when no row matches
    ''' the seven key fields and updates that row otherwise. It does not check the field count, so
    ''' it expects a file that sValidaValAquis has passed; a short line makes aCampo indexing fail,
    ''' and the handler at L5 logs that. An error on one line is logged and the loop continues with
    ''' the next line.
    ''' </summary>
    Private Sub sImportaValAquis()
        On Error GoTo L5
        Dim rs, rs2 As Recordset
        Dim sSql As String
        Dim oDb As Object
        Dim tDadosImp As TD_ImpAquisProd
        Dim aCampo() As String
        Dim nArq As Short
        Dim iTotReg As Integer
        Dim FOpcao As VB6FixedString = New VB6FixedString(2)
        Dim iLinha As Integer
        Dim sLinha As String
        Dim lCriaLog As Boolean
        Dim lErro As Boolean = 0

        nArq = FreeFile
        sLinha = ""
        sSql = ""
        FileOpen(nArq, TxtCaminho.Text & "AquisProd.TXT", OpenMode.Input)

        ' As in validation, the first pass only counts lines, so an empty file can go straight to
        ' ARQ_VAZIO.
        Do While Not EOF(nArq)
            iTotReg = iTotReg + 1
            sLinha = LineInput(nArq)
        Loop

        FileClose(nArq)

        MsgBox("Clique em (OK) para Iniciar a Importação")

        oDb = New CRResMgr80.CRGerenciadorResumos

        With oDb
            .CR_DirTemp = TxtCaminho.Text
            .CR_Formato = CRResMgr80.crEnumRESNomeArquivo.crArqPersonalizado
            .CR_NomeArquivo = "AquisProd_LOG"
            .CR_NroEstacao = HSIS.NroEstacao
            .CR_Titulo = "Log de erros "
        End With
        oDb.CR_GravaTexto("")
        ' The file is reopened for the import pass; a zero count skips the loop entirely.
        If iTotReg > 0 Then
            nArq = FreeFile
            FileOpen(nArq, TxtCaminho.Text & "AquisProd.TXT", OpenMode.Input)
        Else
            GoTo ARQ_VAZIO
        End If

        Do While Not EOF(nArq)
            ' lCriaLog is reset for each line so the error handler writes the line header only
            ' once.
            lCriaLog = False
            iLinha = iLinha + 1
            sLinha = LineInput(nArq)
            aCampo = Split(sLinha, ";")

            With tDadosImp
                .C001 = Trim(aCampo(0)) & ""
                .C002 = Trim(aCampo(1)) & ""
                .C003 = Trim(aCampo(2)) & ""
                .C004 = Trim(aCampo(3)) & ""
                .C005 = Trim(aCampo(4)) & ""
                .C006 = Trim(aCampo(5)) & ""
                .C007 = CStr(Trim(aCampo(6)) & "")
                .C008 = Trim(aCampo(7)) & ""
                .C009 = Trim(aCampo(8)) & ""
                .C010 = Trim(aCampo(9)) & ""
                .C011 = CStr(Trim(aCampo(10)) & "")
                .C012 = Trim(aCampo(11)) & ""
                ' Money fields are divided by 100 and formatted with two decimals, so 12345
                ' becomes 123.45. CDbl and Format follow the current culture, so the separator may
                ' come out as a comma; the SQL builders below turn commas into dots. A non-numeric
                ' value makes CDbl fail and sends the line to the handler.
                If .C012 <> "" Then
                    .C012 = Format(CDbl(.C012) / 100, "0#.00") & ""
                End If
                .C013 = Trim(aCampo(12)) & ""
                If .C013 <> "" Then
                    .C013 = Format(CDbl(.C013) / 100, "0#.00") & ""
                End If
                .C014 = Trim(aCampo(13)) & ""
                If .C014 <> "" Then
                    .C014 = Format(CDbl(.C014) / 100, "0#.00") & ""
                End If
                .C015 = Trim(aCampo(14)) & ""
                If .C015 <> "" Then
                    .C015 = Format(CDbl(.C015) / 100, "0#.00") & ""
                End If
                .C016 = CStr(Trim(aCampo(15)) & "")
                .C017 = Trim(aCampo(16)) & ""
                If .C017 <> "" Then
                    .C017 = Format(CDbl(.C017) / 100, "0#.00") & ""
                End If
                .C018 = Trim(aCampo(17)) & ""
                If .C018 <> "" Then
                    .C018 = Format(CDbl(.C018) / 100, "0#.00") & ""
                End If
                .C019 = Trim(aCampo(18)) & ""
                If .C019 <> "" Then
                    .C019 = Format(CDbl(.C019) / 100, "0#.00") & ""
                End If
                .C020 = Trim(aCampo(19)) & ""
                .C021 = Trim(aCampo(20)) & ""
                If .C021 <> "" Then
                    .C021 = Format(CDbl(.C021) / 100, "0#.00") & ""
                End If
                .C022 = Trim(aCampo(21)) & ""
                If .C022 <> "" Then
                    .C022 = Format(CDbl(.C022) / 100, "0#.00") & ""
                End If
                .C023 = Trim(aCampo(22)) & ""
                If .C023 <> "" Then
                    .C023 = Format(CDbl(.C023) / 100, "0#.00") & ""
                End If

                ' The lookup key is company, GPS code, competência, inscription type and number,
                ' série and document number. Text keys are quoted with fSqlTexto and numeric ones
                ' go through fSqlNumero. The UPDATE below repeats exactly this WHERE clause, so it
                ' touches the same rows found here.
                sSql = "SELECT * FROM ESO_GPS_AQS_PRODUCAO WHERE espCodEmpresa = '" & fSqlTexto(.C001) & "'"
                sSql = sSql & " AND espCodGPS = " & fSqlNumero(.C002)
                sSql = sSql & " AND espCompet = " & fSqlNumero(.C003)
                sSql = sSql & " AND espTpInscricao = " & fSqlNumero(.C004)
                sSql = sSql & " AND espNrInscricao = '" & fSqlTexto(.C005) & "'"
                sSql = sSql & " AND espSerie = '" & fSqlTexto(.C008) & "'"
                sSql = sSql & " AND espNumDocto = '" & fSqlTexto(.C009) & "'"

                ' The previous line's recordset is closed before the new query runs, so only one
                ' stays open at a time.
                If Not (rs Is Nothing) Then rs.Close()
                rs = Nothing
                rs = HSIS.BDConexao.Execute(sSql, , 0)
                ' An empty result means the record is new and is inserted; otherwise the existing
                ' row is rewritten.
                If rs.EOF Then
                    sSql = "INSERT INTO ESO_GPS_AQS_PRODUCAO "
                    sSql = sSql & "("
                    'Campos
                    sSql = sSql & "espCodEmpresa, " '- Tamanho:3 - Caracter - (Chave): CÓDIGO DA EMPRESA
                    sSql = sSql & "espCodGPS, " ' - Tamanho:2 - Caracter - (Chave): CÓDIGO BARRA
                    sSql = sSql & "espCompet, " '- Tamanho:6 - Caracter - (Chave): COMPETENCIA (MMAAAA)
                    sSql = sSql & "espTpInscricao, " '- Tamanho:1 - Numérico - (Chave): TIPO INSCRICAO
                    sSql = sSql & "espNrInscricao, " '- Tamanho:20 - Caracter - (Chave): Nro Inscricao
                    sSql = sSql & "espNmContratante, " ' - Tamanho:70 - Caracter - Razao Social ou Nome
                    sSql = sSql & "espindOpcCP, " ' - Tamanho:1 - Caracter : indOpcCP
                    sSql = sSql & "espSerie, " ' - Tamanho:5 - Caracter - (Chave): SERIE
                    sSql = sSql & "espNumDocto, " ' - Tamanho:20 - Caracter - (Chave): NUMDOCUMENTO
                    sSql = sSql & "espDtEmissaoNF, " '- Tamanho:10 - Caracter - Dt.Emissao Nota
                    sSql = sSql & "espIndAquisicao, " ' - Tamanho:4 - Caracter : indAquisicao
                    sSql = sSql & "espVlrBruto, "  'Tamanho:11 - Valor - Bruto
                    sSql = sSql & "espVlrContribDescPR, " 'Tamanho:11 - Valor - Cont Rural
                    sSql = sSql & "espVlrGilratDescPR, " 'Tamanho:11 - Valor - Vlr Outros
                    sSql = sSql & "espVlrSenarDescPR, " 'Tamanho:11 - Valor - Vlr Senar
                    sSql = sSql & "espNrProcJud, " 'Tamanho:21 - Caracter - Nro Processo Judicial
                    sSql = sSql & "espVrCPNRet, " 'Tamanho:11 - Valor - Cont Rural
                    sSql = sSql & "espVrRatNRet, " 'Tamanho:11 - Valor - Vlr Outros
                    sSql = sSql & "espVrSenarNRet,"
                    sSql = sSql & "espJNrProcJud, " 'Tamanho:21 - Caracter - Nro Processo Judicial
                    sSql = sSql & "espJVrCPNRet, " 'Tamanho:11 - Valor - Cont Rural
                    sSql = sSql & "espJVrRatNRet, " 'Tamanho:11 - Valor - Vlr Outros
                    sSql = sSql & "espJVrSenarNRet" 'Tamanho:11 - Valor - Vlr Outros
                    sSql = sSql & ")"
                    sSql = sSql & " VALUES "
                    sSql = sSql & "("
                    sSql = sSql & "'" & fSqlTexto(.C001) & "', " '- Tamanho:3 - Caracter - (Chave): CÓDIGO DA EMPRESA
                    sSql = sSql & fSqlNumero(.C002) & ", " ' - Tamanho:2 - Caracter - (Chave): CÓDIGO BARRA
                    sSql = sSql & fSqlNumero(.C003) & ", " '- Tamanho:6 - Caracter - (Chave): COMPETENCIA (MMAAAA)
                    sSql = sSql & fSqlNumero(.C004) & ", " '- Tamanho:1 - Numérico - (Chave): TIPO INSCRICAO
                    sSql = sSql & "'" & fSqlTexto(.C005) & "', " '- Tamanho:20 - Caracter - (Chave): Nro Inscricao
                    ' Blank fields get defaults rather than empty literals: Null for the name and
                    ' the date, 0 for every amount, and '' for fields 16 and 20.
                    If Trim$(.C006) <> "" Then
                        sSql = sSql & "'" & fSqlTexto(.C006) & "'," ' - Tamanho:70 - Caracter - Razao Social ou Nome
                    Else
                        sSql = sSql & "Null," ' - Tamanho:70 - Caracter - Razao Social ou Nome
                    End If
                    sSql = sSql & fSqlNumero(.C007) & ", " ' - Tamanho:1 - Caracter : indOpcCP
                    sSql = sSql & "'" & fSqlTexto(.C008) & "', " ' - Tamanho:5 - Caracter - (Chave): SERIE
                    sSql = sSql & "'" & fSqlTexto(.C009) & "', " '- Tamanho:20 - Caracter - (Chave): NUMDOCUMENTO
                    If Trim$(.C010) <> "" Then
                        ' The date literal is built by CR77Lib.oLib.CR_FormatData from the raw
                        ' field text and HSIS.BDClasse, so its form can differ per database class.
                        sSql = sSql & CR77Lib.oLib.CR_FormatData(.C010, HSIS.BDClasse) & "," 'Tamanho:20 - Caracter - Dt.Emissao Nota
                    Else
                        sSql = sSql & "Null," 'Tamanho:20 - Caracter - Dt.Emissao Nota
                    End If
                    sSql = sSql & fSqlNumero(.C011) & ", " '- Tamanho:4 - Caracter - (Chave): indAquisicao
                    If Trim$(.C012) <> "" Then
                        ' The money text is already scaled. Turning a comma into a dot keeps it a
                        ' single SQL number; 123,45 would otherwise split into two values.
                        sSql = sSql & Replace$(.C012, ",", ".") & "," 'Tamanho:11 - Valor - Bruto
                    Else
                        sSql = sSql & "0," 'Tamanho:11 - Valor - Bruto
                    End If

                    If Trim$(.C013) <> "" Then
                        sSql = sSql & Replace$(.C013, ",", ".") & "," 'Tamanho:11 - Valor - Cont Rural
                    Else
                        sSql = sSql & "0," 'Tamanho:11 - Valor - Cont Rural
                    End If

                    If Trim$(.C014) <> "" Then
                        sSql = sSql & Replace$(.C014, ",", ".") & "," 'Tamanho:11 - Valor - Vlr Outros
                    Else
                        sSql = sSql & "0," 'Tamanho:11 - Valor - Cont Rural
                    End If
                    If Trim$(.C015) <> "" Then
                        sSql = sSql & Replace$(.C015, ",", ".") & "," 'Tamanho:11 - Valor - Vlr Senar
                    Else
                        sSql = sSql & "0," 'Tamanho:11 - Valor - Cont Rural
                    End If

                    If Trim$(.C016) <> "" Then
                        sSql = sSql & "'" & fSqlTexto(.C016) & "'," 'Tamanho:20 - Caracter - Nro Processo Judicial
                    Else
                        sSql = sSql & "'',"
                    End If

                    If Trim$(.C017) <> "" Then
                        sSql = sSql & Replace$(.C017, ",", ".") & "," 'Tamanho:11 - Valor - Cont Rural
                    Else
                        sSql = sSql & "0," 'Tamanho:11 - Valor - Cont Rural
                    End If

                    If Trim$(.C018) <> "" Then
                        sSql = sSql & Replace$(.C018, ",", ".") & "," 'Tamanho:11 - Valor - Vlr Outros
                    Else
                        sSql = sSql & "0," 'Tamanho:11 - Valor - Cont Rural
                    End If
                    If Trim$(.C019) <> "" Then
                        sSql = sSql & Replace$(.C019, ",", ".") & "," 'Tamanho:11 - Valor - Vlr Senar
                    Else
                        sSql = sSql & "0," 'Tamanho:11 - Valor - Cont Rural
                    End If
                    If Trim$(.C020) <> "" Then
                        sSql = sSql & "'" & fSqlTexto(.C020) & "'," 'Tamanho:20 - Caracter - Nro Processo Judicial
                    Else
                        sSql = sSql & "'',"
                    End If

                    If Trim$(.C021) <> "" Then
                        sSql = sSql & Replace$(.C021, ",", ".") & "," 'Tamanho:11 - Valor - Cont Rural
                    Else
                        sSql = sSql & "0," 'Tamanho:11 - Valor - Cont Rural
                    End If

                    If Trim$(.C022) <> "" Then
                        sSql = sSql & Replace$(.C022, ",", ".") & "," 'Tamanho:11 - Valor - Vlr Outros
                    Else
                        sSql = sSql & "0," 'Tamanho:11 - Valor - Cont Rural
                    End If
                    If Trim$(.C023) <> "" Then
                        ' The last value has no trailing comma, so the list closes cleanly with
                        ' the parenthesis added next.
                        sSql = sSql & Replace$(.C023, ",", ".") 'Tamanho:11 - Valor - Vlr Senar
                    Else
                        sSql = sSql & "0" 'Tamanho:11 - Valor - Cont Rural
                    End If

                    sSql = sSql & ")"

                Else
                    ' The update rewrites every column, key columns included, using the same
                    ' values as its WHERE clause, so the key itself never changes.
                    sSql = "UPDATE ESO_GPS_AQS_PRODUCAO SET "
                    sSql = sSql & " espCodEmpresa = '" & fSqlTexto(.C001) & "',"
                    sSql = sSql & " espCodGPS = " & fSqlNumero(.C002) & ","
                    sSql = sSql & " espCompet = " & fSqlNumero(.C003) & ","
                    sSql = sSql & " espTpInscricao = " & fSqlNumero(.C004) & ","
                    sSql = sSql & " espNrInscricao = '" & fSqlTexto(.C005) & "',"
                    If Trim$(.C006) <> "" Then
                        sSql = sSql & " espNmContratante = '" & fSqlTexto(.C006) & "',"
                    Else
                        sSql = sSql & " espNmContratante = Null,"
                    End If
                    sSql = sSql & " espindOpcCP = " & fSqlNumero(.C007) & ","
                    sSql = sSql & " espSerie = '" & fSqlTexto(.C008) & "',"
                    sSql = sSql & " espNumDocto = '" & fSqlTexto(.C009) & "',"
                    If Trim$(.C010) <> "" Then
                        sSql = sSql & " espDtEmissaoNF = " & CR77Lib.oLib.CR_FormatData(.C010, HSIS.BDClasse) & "," '- Tamanho:10 - Caracter - Dt.Emissao Nota
                    Else
                        sSql = sSql & " espDtEmissaoNF = Null,"
                    End If
                    sSql = sSql & " espIndAquisicao = '" & fSqlTexto(.C011) & "',"
                    If Trim$(.C012) <> "" Then
                        sSql = sSql & " espVlrBruto = " & Replace$(.C012, ",", ".") & "," 'Tamanho:11 - Valor - Bruto
                    Else
                        sSql = sSql & " espVlrBruto = 0,"
                    End If
                    If Trim$(.C013) <> "" Then
                        sSql = sSql & " espVlrContribDescPR = " & Replace$(.C013, ",", ".") & "," 'Tamanho:11 - Valor - Cont Rural
                    Else
                        sSql = sSql & " espVlrContribDescPR = 0,"
                    End If
                    If Trim$(.C014) <> "" Then
                        sSql = sSql & " espVlrGilratDescPR = " & Replace$(.C014, ",", ".") & "," 'Tamanho:11 - Valor - Vlr Outros
                    Else
                        sSql = sSql & " espVlrGilratDescPR = 0,"
                    End If
                    If Trim$(.C015) <> "" Then
                        sSql = sSql & " espVlrSenarDescPR = " & Replace$(.C015, ",", ".") & "," 'Tamanho:11 - Valor - Vlr Senar
                    Else
                        sSql = sSql & " espVlrSenarDescPR = 0,"
                    End If
                    If Trim$(.C016) <> "" Then
                        sSql = sSql & " espNrProcJud = '" & fSqlTexto(.C016) & "'," 'Tamanho:20 - Caracter - Nro Processo Judicial
                    Else
                        sSql = sSql & " espNrProcJud = '',"
                    End If
                    If Trim$(.C017) <> "" Then
                        sSql = sSql & " espVrCPNRet = " & Replace$(.C017, ",", ".") & "," 'Tamanho:11 - Valor - Cont Rural
                    Else
                        sSql = sSql & " espVrCPNRet = 0,"
                    End If
                    If Trim$(.C018) <> "" Then
                        sSql = sSql & " espVrRatNRet = " & Replace$(.C018, ",", ".") & "," 'Tamanho:11 - Valor - Vlr Outros
                    Else
                        sSql = sSql & " espVrRatNRet = 0,"
                    End If
                    If Trim$(.C019) <> "" Then
                        sSql = sSql & " espVrSenarNRet = " & Replace$(.C019, ",", ".") & "," 'Tamanho:11 - Valor - Vlr Senar
                    Else
                        sSql = sSql & " espVrSenarNRet = 0,"
                    End If
                    If Trim$(.C020) <> "" Then
                        sSql = sSql & " espJNrProcJud = '" & fSqlTexto(.C020) & "'," 'Tamanho:20 - Caracter - Nro Processo Judicial
                    Else
                        sSql = sSql & " espJNrProcJud = '',"
                    End If
                    If Trim$(.C021) <> "" Then
                        sSql = sSql & " espJVrCPNRet = " & Replace$(.C021, ",", ".") & "," 'Tamanho:11 - Valor - Cont Rural
                    Else
                        sSql = sSql & " espJVrCPNRet = 0,"
                    End If
                    If Trim$(.C022) <> "" Then
                        sSql = sSql & " espJVrRatNRet = " & Replace$(.C022, ",", ".") & "," 'Tamanho:11 - Valor - Vlr Outros
                    Else
                        sSql = sSql & " espJVrRatNRet = 0,"
                    End If
                    If Trim$(.C023) <> "" Then
                        sSql = sSql & " espJVrSenarNRet = " & Replace$(.C023, ",", ".") 'Tamanho:11 - Valor - Vlr Senar
                    Else
                        sSql = sSql & " espJVrSenarNRet = 0" 'Tamanho:11 - Valor - Vlr Senar
                    End If
                    sSql = sSql & " WHERE"
                    sSql = sSql & " espCodEmpresa = '" & fSqlTexto(.C001) & "'"
                    sSql = sSql & " AND espCodGPS = " & fSqlNumero(.C002)
                    sSql = sSql & " AND espCompet = " & fSqlNumero(.C003)
                    sSql = sSql & " AND espTpInscricao = " & fSqlNumero(.C004)
                    sSql = sSql & " AND espNrInscricao = '" & fSqlTexto(.C005) & "'"
                    sSql = sSql & " AND espSerie = '" & fSqlTexto(.C008) & "'"
                    sSql = sSql & " AND espNumDocto = '" & fSqlTexto(.C009) & "'"
                End If
                ' The statement runs with option -1 and no recordset is kept. Once it succeeds,
                ' the action is recorded through oAudit with company, GPS code, competência and
                ' inscription number; a failure skips the audit for that line.
                HSIS.BDConexao.Execute(sSql, , -1)
                oAudit.CR_Registra("Aquisição de Produto/Inclui Importacao/Emp. " & .C001 & "/Cód. GPS: " & .C002 & "/Compet.: " & .C003 & "/Inscr.: " & .C005)
            End With

' The error handler resumes here, so the failing line is abandoned while the loop continues; a
' blank line then closes that line's log messages.
L1:
            If lCriaLog Then
                oDb.CR_GravaTexto("")
            End If
        Loop
        oProgresso.CR_Termina()

        ' The success message appears only when no line logged an error; either way control moves
        ' on to the shared result check at L4.
        If Not lErro Then MsgBox("Importação Realizada Com Sucesso!")
        GoTo L4
' Reached only when the first pass counted no lines.
ARQ_VAZIO:
        oDb.CR_GravaTexto("Nenhum registro no arquivo")
        lErro = True
L4:
        ' Uses the same error message and log name as validation, but changes no button state
        ' here, so a failed import leaves the import button enabled.
        If lErro = True Then
            MsgBox("Ocorreram erros na validação do arquivo AquisProd.TXT." & vbCrLf & "Foi criado o arquivo AquisProd_LOG" & Strings.Right(StrDup(4, "0") & HSIS.NroEstacao, 4) & ".TXT contendo log de erros da importação em:" & vbCrLf & UCase(TxtCaminho.Text) & " ", MsgBoxStyle.Critical, "Crítica")
        Else
            Dir(TxtCaminho.Text & "AquisProd_LOG" & Strings.Right(StrDup(4, "0") & HSIS.NroEstacao, 4) & ".TXT")
        End If
        ' Recordsets are closed if open and the file number is closed when nonzero; the loop
        ' itself never closes the reopened file.
        If Not (rs Is Nothing) Then
            rs.Close()
        End If
        rs = Nothing
        If Not (rs2 Is Nothing) Then
            rs2.Close()
        End If
        rs2 = Nothing

        If nArq Then FileClose(nArq)

        Exit Sub
L5:
        ' Handles any error during the import. It writes the line header if none has been written
        ' yet, then the error number, the description and the last SQL text built, which may be
        ' the lookup SELECT or the INSERT/UPDATE. Resume L1 drops the rest of that line and
        ' continues the loop.
        If lCriaLog = False Then
            oDb.CR_GravaTexto("Linha Processada: " & iLinha)
            lCriaLog = True
        End If
        oDb.CR_GravaTexto("Erro: " & Err.Number & " - " & Err.Description & vbCrLf & "Instrução SQL: " & sSql)
        lErro = True
        Resume L1
        Resume
    End Sub

    ''' <summary>
    ''' Lets the user pick any .TXT file and keeps only its folder. The path is FileName cut just
    ''' before FileTitle, so C:\Dados\AquisProd.TXT with title AquisProd.TXT yields C:\Dados\ with
    ''' its trailing backslash. The other routines rely on that backslash when they append file
    ''' names.
    ''' </summary>
    Private Sub CmdBusca_Click() Handles CmdBusca.Click
        On Error GoTo L1
        Dim iCodErro As Short
        With CR77LibConfig.oCmdDialog
            .CancelError = True
            .DialogTitle = "Selecione Diretório Origem"
            .Filter = "*.TXT | *.TXT"
            .InitDir = HSIS.DiretorioTemp
            .Action = 1
            TxtCaminho.Text = Mid(.FileName, 1, InStr(.FileName, .FileTitle) - 1)
        End With
L0:
        Exit Sub
L1:
        ' Error 32755 leaves quietly without a report. Any other error goes to oErr.CR_TrataErros,
        ' where a return of 5 resumes after the failing statement.
        If Err.Number = 32755 Then
            Resume L0
        End If
        iCodErro = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Sub: cmdBusca_Click")
        If iCodErro = 5 Then Resume Next
        Resume L0
    End Sub

    ''' <summary>
    ''' Only the SAI key does anything, closing the form; every other listed key falls through to
    ''' the exit.
    ''' </summary>
    Private Sub CRTBAR1_Clicado(ByVal Button As VB6Button) Handles CRTBAR1.Clicado
10000:  On Error GoTo trata
10005:
        Dim iRet As Short
10010:  Select Case Button.Key
            Case "SAI"
10015:          Close()
10020:          GoTo 10035
            Case "INCLUI"
            Case "EXCLUI"
            Case "EDITA"
            Case "SALVA"
            Case "CANCELA"
            Case "IMPRIME"
10025:
        End Select
10030:
10035:  Exit Sub
10040:
' Errors are shown through oErr.CR_ExibeErros with the button key. A return of 5 resumes after the
' failing statement; any other value exits.
trata:
10045:  iRet = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "CRTBAR1_Clicado - Botão: " & Button.Key & " - Linha: " & Erl(), 0)
10050:  If iRet = 5 Then Resume Next
10055:  Resume 10035
    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        setaHelpContextID(Me)

        CRTBAR1.CR_SetBarra("000000000")

        ' The folder starts as the system's temporary directory.
        TxtCaminho.Text = HSIS.DiretorioTemp

    End Sub

    ''' <summary>
    ''' Unloading is cancelled while any open form is named frmSelDir; the loop stops at the first
    ''' match.
    ''' </summary>
    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short) Handles MyBase.QueryUnload
        Dim i As Short
        For i = 0 To VisualBasic6_Support.Forms6.Count - 1
            If VisualBasic6_Support.Forms6(i).Name = "frmSelDir" Then
                Cancel = True
                Exit For
            End If
        Next i

    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload

    End Sub

    ''' <summary>
    ''' Any edit to the folder disables the import button, so the file in a different folder must
    ''' pass validation before it can be imported.
    ''' </summary>
    Private Sub txtCaminho_Change() Handles TxtCaminho.Change
        cmdComando(1).Enabled = False
    End Sub

    ''' <summary>
    ''' Handles both buttons of the cmdComando array: index 0 runs validation and index 1 runs the
    ''' import. Before either runs, the folder must be non-blank and must contain AquisProd.TXT. The
    ''' folder text is joined directly to the file name, so it must end with a path separator.
    ''' </summary>
    Private Sub cmdComando_Click(ByRef Index As Short)
        On Error GoTo L2
        Dim iRet As Short
        ' The pointer is set to 11 while the action runs and is reset to 0 at L1 or in the
        ' handler.
        VisualBasic6_Support.Screen6.MousePointer = 11

        If Trim(TxtCaminho.Text) = "" Then
            MsgBox("Selecione Diretório Origem !", MsgBoxStyle.Critical, "Crítica")
            GoTo L1
        End If

        ' Dir returns an empty string when no normal file of that name exists, which stops both
        ' actions with a message.
        If Dir(TxtCaminho.Text & "AquisProd.TXT", 0) = "" Then
            MsgBox("Arquivo não encontrado " & vbLf & vbLf & UCase(TxtCaminho.Text) & "AquisProd.TXT", 0 + 16, "Importação")
            GoTo L1
        End If

        Select Case Index
            Case 0 'VALIDAR
                sValidaValAquis()

            Case 1 'IMPORTA NOS
                sImportaValAquis()

        End Select
L1:
        VisualBasic6_Support.Screen6.MousePointer = 0
        Exit Sub

L2:
        ' Errors 3704 and 32755 only restore the pointer and leave. Other errors go to
        ' oErr.CR_TrataErros, resuming after the failing statement on a return of 5 and otherwise
        ' at L1.
        Select Case Err.Number
            Case 3704
                VisualBasic6_Support.Screen6.MousePointer = 0
                Exit Sub
            Case 32755
                VisualBasic6_Support.Screen6.MousePointer = 0
                Exit Sub
            Case Else
                iRet = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "cmdImporta_Click - Linha: " & Erl())
                If iRet = 5 Then Resume Next
                Resume L1
        End Select
    End Sub

    ''' <summary>
    ''' Once the form is shown it sizes itself to its contents, growing or shrinking as needed.
    ''' </summary>
    Private Sub Me_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Me.AutoSize = True
        Me.AutoSizeMode = Windows.Forms.AutoSizeMode.GrowAndShrink
    End Sub

End Class
