' Generates S-1250 monthly rural production acquisition records for the competence typed in
' txeCompet and lets the user reopen a stored record by its event id. The update button checks the
' user's privilege and the competence, reads company-level data from the branch named by eSocial
' parameter 1, and deletes the month's unexported rows. It then walks every branch, each enabled
' GPS code of that branch, and each acquisition under that code, saving one S-1250 record per
' acquisition. All records from one run share the same generation date and time, which the totals
' step and the list selection use as a key. Progress, the summary log and error reporting all end
' at the common exit label.
Option Strict Off
Option Explicit On
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Friend Class f77ESOS1250MensalAqsProducao
    Inherits VBLibrary.VB6Form
    ''' <summary>
    ''' Summary log for one generation run; it is recreated at the start of each run and released
    ''' after the summary is displayed.
    ''' </summary>
    Private oResumo As CRResMgr80.CRGerenciadorResumos
    Dim X As Short
    Dim vtESIndAqs() As TD_ESIndAqs
    ''' <summary>
    ''' Branch read from eSocial company parameter 1. It supplies the registration prefix and branch
    ''' parameters 20 and 630 for every record of the run.
    ''' </summary>
    Dim iFilialResp As Short
    Dim idEvExcl As Boolean
    Dim iExclGeracao As Boolean

    Private components As System.ComponentModel.IContainer
    Public txCampo As VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)
    Public opRet As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
    Public Label1 As VBLibrary.VB6ControlArray(Of VBLibrary.VB6Label)

    ''' <summary>
    ''' Only stores the id; the stored record is looked up and preselected when the form is next
    ''' activated.
    ''' </summary>
    Public WriteOnly Property CR_IdEvento() As String
        Set(value As String)
            Me.midEvento = value
        End Set
    End Property
    ''' <summary>
    ''' Runs on every activation, so while an id is set, the list selection is redone each time the
    ''' form regains focus.
    ''' </summary>
    Private Sub Form_Activate() Handles Me.Activate
        If midEvento <> "" Then
            sCarregaTelaId()
        End If
    End Sub

    ''' <summary>
    ''' Finds the stored record for midEvento, copies its competence to the screen and selects each
    ''' list entry whose generation date, time and branch match it. Other entries are not cleared
    ''' first.
    ''' </summary>
    Private Sub sCarregaTelaId()

        Dim sSql As String
        Dim iIntCont As Integer
        Dim oRs As ADODB.Recordset
        Dim oCmd As ADODB.Command
        sSql = ""
        sSql = sSql & " SELECT *"
        sSql = sSql & " FROM ESO_S1250_MENSAL_AQS_PRODUCAO"
        sSql = sSql & " WHERE IdEvento = ?"
        oCmd = New ADODB.Command
        oCmd.ActiveConnection = HSIS.BDConexao
        oCmd.CommandText = sSql
        ' The declared parameter size is one more than the id length, so the full value fits.
        oCmd.Parameters.Append(oCmd.CreateParameter("IdEvento", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, Len(midEvento) + 1, midEvento))
        oRs = oCmd.Execute()
        If Not oRs.EOF Then
            With oEsoS1250
                Me.txeCompet.Text = oRs.Fields("Competencia").Value

                ' List text is read by position: the date in characters 1 to 10, the time in
                ' characters 14 to 21 and the branch number in characters 25 to 28, parsed with
                ' Val.
                For iIntCont = 0 To lstLista.ListCount - 1
                    If VBLibrary.VB6Methods.CDate6(Strings.Left(lstLista.List(iIntCont), 10)) = oRs.Fields("DataGeracao").Value _
                    AndAlso Mid(lstLista.List(iIntCont), 14, 8) = oRs.Fields("HoraGeracao").Value _
                    AndAlso Val(Mid(lstLista.List(iIntCont), 25, 4)) = oRs.Fields("NroFilial").Value Then
                        lstLista.Selected(iIntCont) = True
                    End If
                Next
            End With
        End If
    End Sub
    Private Sub cmdAtualizacao_Click() Handles cmdAtualizacao.Click
        ' Any runtime error jumps to L5. That handler reports the error and resumes at L4, so
        ' progress is always closed.
        On Error GoTo L5
        Dim iLaco As Integer
        Dim dPercent As Double
        Dim sSql As String
        Dim oRs As ADODB.Recordset
        Dim oCmd As ADODB.Command
        Dim iFile As Short
        Dim iQtde As Integer
        Dim sCompeten As String
        Dim iCompete As Integer
        Dim iInd As Short
        Dim sPerApurac As String
        Dim iCont As Integer
        Dim dTempo As Double
        Dim sCNPJPref As String
        Dim sNatJuridica As String
        Dim sIDEvento As String
        Dim sNrRecAnt As String
        Dim dDataGeracao As Date
        Dim sHoraGeracao As String

        ' Without execute privilege the handler exits before any progress window or log is opened.
        If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.PrivExecuta, 0) Then Exit Sub

        ' A True result from the previous-event check skips generation entirely.
        If oModObj.CR_f77CtrGerEventoPrevio("S-1250") Then
            GoTo L4
        End If

        If iFile Then VBLibrary.VB6FileMethods.FileClose6(iFile)
        oResumo = Nothing ' libera o gerenciador de resumos (caso esteja instanciado) 
        oResumo = New CRResMgr80.CRGerenciadorResumos

        With oResumo
            .CR_DirTemp = HSIS.DiretorioTemp
            .CR_NomeArquivo = "Log_S1250_"
            .CR_Formato = CRResMgr80.crEnumRESNomeArquivo.MediumNumberLetterFive
            .CR_NroEstacao = HSIS.NroEstacao
            .CR_Titulo = "Resumo de Geração do Evento S-1250"
            .CR_GravaTexto(HSIS.CodEmpresa & " - " & HSIS.NomeEmpresa)
            .CR_GravaTexto("Data Corrente: " & Today)
            .CR_GravaTexto("Hora Corrente: " & TimeOfDay)
            ' The station number is left-padded to four digits, so station 7 gives "0007" in the
            ' logged file name.
            .CR_GravaTexto("Arquivo: " & HSIS.DiretorioTemp & "Log_S1250_" & Strings.Right("0000" & HSIS.NroEstacao, 4) & ".txt")
            .CR_GravaTexto("----------------------------------------------------------------------------------------------------------------------------------------------------")
            .CR_GravaTexto(" ")
        End With


        ' Joins the first four and last two characters of the competence text, so "2023/05" and
        ' "202305" both become "202305" for validation.
        sCompeten = Strings.Left(CRLib80.CRBiblioteca.GetTextBoxValue(Me.txeCompet), 4) & Strings.Right(CRLib80.CRBiblioteca.GetTextBoxValue(Me.txeCompet), 2)

        If oLib.CR_fValidaCompetencia(sCompeten) <> CRLib80.crEnumValCompetencia.ValCompOK Then
            oErr.CR_Msg(535, MsgBoxStyle.Critical, "Crítica")
            Me.txeCompet.SetFocus()
            Exit Sub
        End If
        ' After validation, the raw text is kept and converted implicitly into iCompete for the
        ' GPS acquisition lookup.
        sCompeten = CRLib80.CRBiblioteca.GetTextBoxValue(Me.txeCompet)

        iInd = 1
        ' The period of apuration is written as "YYYY-MM", e.g. "202305" gives "2023-05".
        sPerApurac = Strings.Left(CRLib80.CRBiblioteca.GetTextBoxValue(Me.txeCompet), 4) & "-" & Strings.Right(CRLib80.CRBiblioteca.GetTextBoxValue(Me.txeCompet), 2)
        iCompete = sCompeten

        ' Waits until the timer moves one second past the start, or drops below it at midnight. As
        ' a result, two runs started within the same second get different generation times.
        dTempo = VBLibrary.VB6Methods.Timer6()
        Do While VBLibrary.VB6Methods.Timer6() <= dTempo + 1 AndAlso VBLibrary.VB6Methods.Timer6() >= dTempo
        Loop
        ' Date and time are captured once, so every record saved in this run and the later totals
        ' call share the same pair.
        dDataGeracao = VBLibrary.VB6Methods.Format6(Today, "dd/mm/yyyy", 0, 0)
        sHoraGeracao = VBLibrary.VB6Methods.Format6(TimeOfDay, "hh:mm:ss", 0, 0)
        iCont = 0

        With oProgresso
            .CR_iAtivaGlobal = False
            .CR_iPermiteInterromper = False
            .CR_iTituloJanela = "Mensal Aqs. Produção (S-1250)"
            .CR_iTituloProcesso = "Processando..."
            .CR_SetProgresso("", 0)
        End With
        '===============================================
        'Consistência de Empresas
        '===============================================
        With oEmp
            .CR_CodEmpresa = HSIS.CodEmpresa
            .CR_TotalSet = False
            .CR_BuscaEmpresas()
            ' A True CR_Retorno means the company lookup failed, and the run aborts.
            If .CR_Retorno Then
                GoTo L4
            Else
                sTipoEmpresa = .CR_TipoEmpresa
            End If
        End With

        iFilialResp = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))
        ' Val returns 0 when the parameter is blank or non-numeric, so either case stops the run
        ' here.
        If iFilialResp = 0 Then
            VBLibrary.VB6Methods.MsgBox6("Defina a filial matriz/empregador em Parâmetros de Empresa eSocial (parâmetro nro. 1)!", MsgBoxStyle.Critical, "Crítica")
            GoTo L4
        End If

        ' The prefix stays empty if the responsible branch is not found. It is the full CNPJ for
        ' company type 1 and the CPF number for any other type.
        sCNPJPref = ""
        With oFilial
            .CodEmpresa = HSIS.CodEmpresa
            .NroFilial = iFilialResp
            .Habilitado = eStatus.Todos
            .TotalSet = False
            .MontaSet()
            If .Retorno Then
            Else
                If Val(sTipoEmpresa) = 1 Then
                    sCNPJPref = .CGCCompleto
                Else
                    sCNPJPref = .CPFNumero
                End If
            End If
        End With

        With oParFil
            .FilCodEmpresa = HSIS.CodEmpresa
            .FilNroFilial = iFilialResp
            ' Branch parameter 20 holds the legal nature. If it is missing, sNatJuridica stays
            ' empty and the run continues.
            .FilNroSequencial = 20
            .MontaSet()
            If .Retorno Then
            Else
                sNatJuridica = .FilConteudoParam
            End If
        End With
        With oParFil
            .FilCodEmpresa = HSIS.CodEmpresa
            .FilNroFilial = iFilialResp
            ' Branch parameter 630 is required; its content becomes tpAmb on every record.
            .FilNroSequencial = 630
            .MontaSet()
            If .Retorno Then
                VBLibrary.VB6Methods.MsgBox6("Informe o parametro de Filial nº 630", MsgBoxStyle.Information, Nothing)
                GoTo L4
            End If
            sIDEvento = .FilConteudoParam 'Produção/Teste (se for 1 é Produção)

        End With

        'Verifica a quantidade de Filiais
        With oFilial
            ' Counts all branches so the progress bar advances evenly; with 4 branches each one
            ' adds 25%.
            .CodEmpresa = HSIS.CodEmpresa
            .Habilitado = eStatus.Todos
            .TotalSet = True
            .MontaSet()
            iQtde = 0
            While .Retorno = False
                iQtde = iQtde + 1
                .LeProximo()
            End While
        End With

        If iQtde Then
            dPercent = 100 / iQtde
            iLaco = 0
        End If

        'Integração STG 
        'Exclusão para registros não exportados
        sSql = " DELETE FROM ESO_S1250_MENSAL_AQS_PRODUCAO "
        ' Only rows not marked 'S' or 'E' are deleted, so rows already exported are kept when the
        ' month is generated again.
        sSql = sSql & " WHERE (exportado <> 'S' AND exportado <> 'E') "
        sSql = sSql & " AND competencia = " & CRLib80.CRBiblioteca.GetTextBoxValue(Me.txeCompet)
        sSql = sSql & " AND CodEmpresa = ?"
        oCmd = New ADODB.Command
        oCmd.ActiveConnection = HSIS.BDConexao
        oCmd.CommandText = sSql
        oCmd.Parameters.Append(oCmd.CreateParameter("CodEmpresa", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, Len(HSIS.CodEmpresa) + 1, HSIS.CodEmpresa))
        oRs = oCmd.Execute()
        ' Reopens the branch set from the start, because the counting loop consumed it.
        oFilial.CodEmpresa = HSIS.CodEmpresa
        oFilial.Habilitado = eStatus.Todos
        oFilial.TotalSet = True
        oFilial.MontaSet()

        While oFilial.Retorno = False

            ' Selects the enabled GPS codes of the current branch, where a flag of 0 or null
            ' counts as enabled.
            sSql = "SELECT * FROM GPRS WHERE grpCodEmpresa = ?"
            sSql = sSql & " AND grpNroFilial = " & oFilial.NroFilial
            sSql = sSql & " AND (grpHabilitado = 0 OR grpHabilitado Is Null)"
            sSql = sSql & " ORDER BY grpCodGRPS"
            oCmd = New ADODB.Command
            oCmd.ActiveConnection = HSIS.BDConexao
            oCmd.CommandText = sSql
            oCmd.Parameters.Append(oCmd.CreateParameter("CodEmpresa", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, Len(oFilial.CodEmpresa) + 1, oFilial.CodEmpresa))
            oRs = oCmd.Execute()
            If Not oRs.EOF Then

                While Not oRs.EOF
                    With oEsoGpsAqs
                        .CodEmpresa = HSIS.CodEmpresa
                        .compet = iCompete
                        ' Prefixing "0" makes a null code become "0" instead of failing.
                        .codGPS = 0 & oRs.Fields("GrpCodGRPS").Value
                        .TotalSet = True
                        .MontaSet()
                        ' A GPS code with no acquisitions for the competence jumps to L2, which
                        ' moves on to the next code.
                        If .Retorno Then
                            GoTo L2
                        End If
                    End With

                    ' Each acquisition record of the current GPS code becomes one S-1250 record.
                    While oEsoGpsAqs.Retorno = False

                        With oEsoS1250
                            .DataGeracao = dDataGeracao
                            .HoraGeracao = sHoraGeracao
                            .CodEmpresa = oFilial.CodEmpresa
                            .NroFilial = oFilial.NroFilial
                            .Competencia = CRLib80.CRBiblioteca.GetTextBoxValue(Me.txeCompet)
                            .indApuracao = iInd
                            .perApuracao = sPerApurac
                            .IndExportacao = "S"
                            .Exportado = ""
                            .Evento = "S-1250"
                            ' With the first option chosen, a previous receipt found for the
                            ' record turns it into a rectification (2) carrying that receipt.
                            ' Otherwise, or with the other option, it is an original (1) with no
                            ' receipt.
                            If opRet_000.Value Then 'Original
                                .VerifExistenciaRecAnterior(sNrRecAnt)
                                If sNrRecAnt <> "" Then
                                    .indRetificacao = 2
                                    .nrRecibo = sNrRecAnt
                                Else
                                    .indRetificacao = 1
                                    .nrRecibo = ""
                                End If
                            Else
                                .indRetificacao = 1
                                .nrRecibo = ""
                            End If

                            .tpInscricao = Val(sTipoEmpresa)
                            .nrInscricao = ESO_NrInsc_NatJur(VBLibrary.VB6SpecialMethods.ByVal6(.tpInscricao), Val(sNatJuridica), sCNPJPref)
                            .tpAmb = sIDEvento
                            .procEmi = 1
                            .verProc = "Humanus_" & HSIS.VERSAO
                            ' Composite keys are the type digit followed by the number.
                            .InscricaoEmp = .tpInscricao & .nrInscricao

                            .tpInscricaoAdq = .tpInscricao
                            If Val(sTipoEmpresa) = 1 Then
                                .nrInscricaoAdq = oFilial.CGCCompleto
                            Else
                                ' The acquirer is the current branch: its CNPJ for company type 1,
                                ' otherwise its CAEPF.
                                .nrInscricaoAdq = oFilial.CAEPFNumero
                            End If
                            .InscricaoAdq = .tpInscricaoAdq & .nrInscricaoAdq

                            .tpInscProdutor = oEsoGpsAqs.tpInscricao
                            .nrInscProdutor = oEsoGpsAqs.nrInscricao
                            .InscricaoProdutor = CStr(oEsoGpsAqs.tpInscricao) & oEsoGpsAqs.nrInscricao

                            .serieNF = ESO_Valida_Texto(VBLibrary.VB6SpecialMethods.ByVal6(oEsoGpsAqs.Serie), 5)
                            .numDoctoNF = ESO_Valida_Texto(VBLibrary.VB6SpecialMethods.ByVal6(oEsoGpsAqs.NumDocto), 20)
                            .dtEmissaoNF = oEsoGpsAqs.dtEmissaoNF
                            .nrProcJud = Trim(oEsoGpsAqs.nrProcJud)
                            ' The suspension code is looked up from the trimmed judicial process
                            ' number; the J-prefixed fields repeat this for the second process.
                            .codSuspProcJud = oModObj.CR_f77GetCodSuspProcesso(.CodEmpresa, .nrProcJud)
                            .nomeProdutor = oEsoGpsAqs.NmContratante
                            .indAquisicao = oEsoGpsAqs.indAquisicao
                            ' These producer totals are zeroed here and are not filled anywhere
                            ' else in this handler.
                            .vlrTotalAquisicaoAdq = 0
                            .vlrBrutoProd = 0
                            .vlrContribDescPRProd = 0
                            .vlrGilratDescPRProd = 0
                            .vlrSenarDescPRProd = 0

                            .vlrBruto = oEsoGpsAqs.vlrBruto
                            .vlrContribDescPR = oEsoGpsAqs.vlrContribDescPR
                            .vlrGilratDescPR = oEsoGpsAqs.vlrGilratDescPR
                            .vlrSenarDescPR = oEsoGpsAqs.vlrSenarDescPR

                            .vrCPNRet = oEsoGpsAqs.vrCPNRet
                            .vrRatNRet = oEsoGpsAqs.vrRatNRet
                            .vrSenarNRet = oEsoGpsAqs.vrSenarNRet
                            .indOpcCP = oEsoGpsAqs.indOpcCP

                            .JnrProcJud = Trim(oEsoGpsAqs.JnrProcJud)
                            .JcodSusp = oModObj.CR_f77GetCodSuspProcesso(.CodEmpresa, .JnrProcJud)
                            .JvrCPNRet = oEsoGpsAqs.jvrCPNRet
                            .JvrRatNRet = oEsoGpsAqs.JvrRatNRet
                            .JvrSenarNRet = oEsoGpsAqs.JvrSenarNRet

                            .nrReciboRetorno = ""

                            .idEvento = oModObj.CR_f77GetIdEvento(Val(sTipoEmpresa), .nrInscricao, VBLibrary.VB6SpecialMethods.ByVal6(.Evento))

                            ' BuscaChave decides between insert (Salva 1) and update (Salva 2).
                            ' Only inserts are counted in iCont, so the logged total excludes
                            ' updated records.
                            .TotalSet = False
                            If Not .BuscaChave Then
                                iCont = iCont + 1
                                .Salva(1)
                            Else
                                .Salva(2)
                            End If
                        End With
                        oEsoGpsAqs.LeProximo()
                    End While
' Reached both after a GPS code's acquisitions are processed and when the code has none.
L2:
                    oRs.MoveNext()
                End While
            End If
            oRs.Close()
            iLaco = iLaco + 1
            oProgresso.CR_iTituloProcesso = "Processando ...Filial: " & oFilial.NroFilial
            ' Progress is the number of branches done times the share per branch, e.g. 3 of 4
            ' branches gives 75.
            oProgresso.CR_SetProgresso("Mensal Aqs. Produção (S-1250)...", iLaco * dPercent)
            oFilial.LeProximo()
            ' Lets the window repaint between branches.
            VBLibrary.VB6Methods.DoEvents6()
        End While

        oProgresso.CR_iTituloProcesso = "Aguarde finalizando processo..."
        oProgresso.CR_SetProgresso("Mensal Aqs. Produção (S-1250)...", 100)
        ' Recomputes totals for this run's records, selected by generation date, time, company and
        ' competence.
        oEsoS1250.TotalSet = True
        oEsoS1250.DataGeracao = dDataGeracao
        oEsoS1250.HoraGeracao = sHoraGeracao
        oEsoS1250.CodEmpresa = oFilial.CodEmpresa
        oEsoS1250.Competencia = CRLib80.CRBiblioteca.GetTextBoxValue(Me.txeCompet)
        oEsoS1250.SetTotalAdq()
        oEsoS1250.SetTotal()
        ' Reloads the list so the new generation shows up.
        Call sCarregaLista()

        'Resumo de Integração STG
        If iCont Then
            oResumo.CR_GravaTexto("Geração " & dDataGeracao & " - " & sHoraGeracao)
            oResumo.CR_GravaTexto(" ")
        End If
        oResumo.CR_GravaTexto("Total de Registros Processados...........: " & iCont)
        oResumo.CR_GravaTexto(" ")
        oResumo.CR_GravaTexto("FIM DA GERAÇÃO DO ARQUIVO " & Today & " - " & TimeOfDay)
        oResumo.CR_ExibeResumo(True)
        If iFile Then VBLibrary.VB6FileMethods.FileClose6(iFile)
        oResumo = Nothing ' libera o gerenciador de resumos (caso esteja instanciado) 

' Common exit for aborts, normal completion and errors: it closes the progress window and restores
' the mouse pointer.
L4:
        oProgresso.CR_Termina()
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub

L5:
        ' Resume L4 clears the error state before the common exit runs.
        oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "S-1250 Mensal Aqs. Produção ", 0)
        Resume L4
        Resume

    End Sub


End Class
