' Generates eSocial worker-registration records when the update button is clicked. mTipoEvento
' picks the event: S-2200 initial load (1) or admissions (2), S-2300 (3 and 8), or S-2190 (4).
' After privilege, date and parameter checks, the method walks every branch of the company and
' runs one query per branch, filtered by the four list boxes. For each qualifying person it fills
' and saves oEsoS2100, plus one oEsoS2100Dep per eligible dependent, all sharing the
' DataChave/HoraChave stamp taken once per run. A summary log in oResumo is opened first and shown
' at the end, and every exit after the hourglass appears passes through Final.
Option Strict Off
Option Explicit On

Imports ADODB
Imports VB = Microsoft.VisualBasic
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6SpecialMethods
Imports VisualBasic6_Support

Partial Class f77ESOS2100CadInicialVinc
    Inherits VBLibrary.VB6Form


    ''' <summary>
    ''' Handles cmdAtualizacao clicks. The data for each person flows through form-level objects:
    ''' oFilial for the branch, oCadPes for the person, oGRPS for contributions and oHorar/oHorarDia
    ''' for schedules, into oEsoS2100 and oEsoS2100Dep.
    ''' </summary>
    Private Sub cmdAtualizacao_Click() Handles cmdAtualizacao.Click

        ' Any runtime error jumps to L9, which reports it with a title naming the current event
        ' type and then resumes at Final. The progress window, the button and the mouse pointer
        ' are therefore restored even when one person fails midway, and the run stops at that
        ' person instead of moving on to the next.
        On Error GoTo L9

        ' The privilege check comes first, so a user without the required privilege leaves the
        ' form untouched: no log is opened, no list is read and the button is never disabled.
        If Not CR77Lib.CR_f76ChecaUsrPriv(lsUsrPrivInd, 2, 0) Then
            Exit Sub
        End If

        Dim aoRES As CRResMgr80.CRGerenciadorResumos

        Dim iFilialMat() As Short
        Dim sLoctrab() As String
        Dim sTpPessoa() As String
        Dim lMatrPrest() As Integer
        Dim iCtr As Short
        Dim iCtr2 As Short
        Dim iCtrFilial As Integer
        Dim iTotFiliais As Integer
        Dim idxRes As Short
        Dim sCodGrupoHor As String = ""
        Dim dPosFim As Double
        Dim dPosIni As Double
        Dim Parametro As Object = Nothing
        Dim sCodAtual As Object = Nothing
        Dim sCodAntigo As String = ""
        Dim sCodAtualizado As Object = Nothing
        Dim sCodMotAfast As String = ""
        Dim dtIniAfast As Object = Nothing
        Dim dtIniCessao As Object = Nothing
        Dim dtLimiteIdade As Object = Nothing
        Dim DatMinSocial As Object = Nothing

        Dim bExisteRet As Boolean
        Dim sTipoInscEmpregador As String = ""
        Dim sNrInscEmpregador As String = ""
        Dim sTpInscrEmpregTomador As String = ""
        Dim sNrInscEmpregTomador As String = ""
        Dim lNroLinArqIdent As Integer
        Dim rsPessoa As Recordset
        Dim sSQL As String = ""
        Dim horas As Double
        Dim oTipoPesSocial As Object = Nothing
        Dim sComparadorArquivos As String = ""
        Dim sNroReciboAux As String = ""
        Dim sTpCotaPesdPessoa As String = ""
        Dim iTotCarencia As Integer
        Dim sCodFuncao As String = ""
        Dim sCodFuncaoAtual As String = ""
        Dim nTipoKey As Integer
        Dim iTipoMatEmp As Integer
        Dim iAno As Short
        Dim iMes As Short
        Dim iUltDia As Short
        Dim iIdadeLim As Short
        Dim iFilialAnt As Short
        Dim iCodMedico As Integer
        Dim iRegTrabCedT As Short
        Dim iRegPrevCed As Short
        Dim iReg As Integer
        Dim sMsg As String = ""

        ' iReg counts only saved oEsoS2100 records, not dependents. It feeds the summary total and
        ' decides whether the generation stamp line is written to the log.
        iReg = 0

        ' Each event type first asks CR_f77CtrGerEventoPrevio about an event code, and a True
        ' result aborts through Final. Type 1 passes S-2100, types 2, 3 and 4 pass their own code,
        ' and type 8 has no such check. A new summary manager then replaces oResumo. The file name
        ' written to it is the temp directory, the prefix and the station number padded to four
        ' digits: station 7 gives Log_S2200_0007.txt, and station 12345 gives Log_S2200_2345.txt
        ' because Right keeps only the last four characters.
        If mTipoEvento = 1 Then
            If oModObj.CR_f77CtrGerEventoPrevio("S-2100") Then
                GoTo Final
            Else
                If idxRes <> 0 Then
                    FileClose6(idxRes)
                End If
            End If

            oResumo = Nothing
            oResumo = New CRResMgr80.CRGerenciadorResumos()
            aoRES = oResumo
            aoRES.CR_DirTemp = HSIS.DiretorioTemp
            aoRES.CR_NomeArquivo = "Log_S2200_"
            aoRES.CR_Formato = 0
            aoRES.CR_NroEstacao = HSIS.NroEstacao
            aoRES.CR_Titulo = "Resumo de Geração do Evento S-2200"
            aoRES.CR_GravaTexto(HSIS.CodEmpresa & " - " & HSIS.NomeEmpresa)
            aoRES.CR_GravaTexto("Data Corrente: " & CStr(Today))
            aoRES.CR_GravaTexto("Hora Corrente: " & CStr(TimeOfDay))
            aoRES.CR_GravaTexto("Arquivo: " & HSIS.DiretorioTemp & "Log_S2200_" & VB.Right("0000" & CStr(HSIS.NroEstacao), 4) & ".txt")
            aoRES.CR_GravaTexto("----------------------------------------------------------------------------------------------------------------------------------------------------")
            aoRES.CR_GravaTexto(" ")
            ' Setting aoRES to Nothing only drops the local alias. The manager stays alive in the
            ' form-level oResumo, which the end of the method writes the totals to and displays.
            aoRES = Nothing
        ElseIf mTipoEvento = 2 Then
            If oModObj.CR_f77CtrGerEventoPrevio("S-2200") Then
                GoTo Final
            Else
                If idxRes <> 0 Then
                    FileClose6(idxRes)
                End If
            End If

            oResumo = Nothing
            oResumo = New CRResMgr80.CRGerenciadorResumos()
            aoRES = oResumo
            aoRES.CR_DirTemp = HSIS.DiretorioTemp
            aoRES.CR_NomeArquivo = "Log_S2200_"
            aoRES.CR_Formato = 0
            aoRES.CR_NroEstacao = HSIS.NroEstacao
            aoRES.CR_Titulo = "Resumo de Geração do Evento S-2200"
            aoRES.CR_GravaTexto(HSIS.CodEmpresa & " - " & HSIS.NomeEmpresa)
            aoRES.CR_GravaTexto("Data Corrente: " & CStr(Today))
            aoRES.CR_GravaTexto("Hora Corrente: " & CStr(TimeOfDay))
            aoRES.CR_GravaTexto("Arquivo: " & HSIS.DiretorioTemp & "Log_S2200_" & VB.Right("0000" & CStr(HSIS.NroEstacao), 4) & ".txt")
            aoRES.CR_GravaTexto("----------------------------------------------------------------------------------------------------------------------------------------------------")
            aoRES.CR_GravaTexto(" ")
            aoRES = Nothing
        ElseIf mTipoEvento = 3 Then
            If oModObj.CR_f77CtrGerEventoPrevio("S-2300") Then
                GoTo Final
            Else
                If idxRes <> 0 Then
                    FileClose6(idxRes)
                End If
            End If

            oResumo = Nothing
            oResumo = New CRResMgr80.CRGerenciadorResumos()
            aoRES = oResumo
            aoRES.CR_DirTemp = HSIS.DiretorioTemp
            aoRES.CR_NomeArquivo = "Log_S2300_"
            aoRES.CR_Formato = 0
            aoRES.CR_NroEstacao = HSIS.NroEstacao
            aoRES.CR_Titulo = "Resumo de Geração do Evento S-2300"
            aoRES.CR_GravaTexto(HSIS.CodEmpresa & " - " & HSIS.NomeEmpresa)
            aoRES.CR_GravaTexto("Data Corrente: " & CStr(Today))
            aoRES.CR_GravaTexto("Hora Corrente: " & CStr(TimeOfDay))
            aoRES.CR_GravaTexto("Arquivo: " & HSIS.DiretorioTemp & "Log_S2300_" & VB.Right("0000" & CStr(HSIS.NroEstacao), 4) & ".txt")
            aoRES.CR_GravaTexto("----------------------------------------------------------------------------------------------------------------------------------------------------")
            aoRES.CR_GravaTexto(" ")
            aoRES = Nothing
        ElseIf mTipoEvento = 4 Then
            If oModObj.CR_f77CtrGerEventoPrevio("S-2190") Then
                GoTo Final
            Else
                If idxRes <> 0 Then
                    FileClose6(idxRes)
                End If
            End If

            oResumo = Nothing
            oResumo = New CRResMgr80.CRGerenciadorResumos()
            aoRES = oResumo
            aoRES.CR_DirTemp = HSIS.DiretorioTemp
            aoRES.CR_NomeArquivo = "Log_S2190_"
            aoRES.CR_Formato = 0
            aoRES.CR_NroEstacao = HSIS.NroEstacao
            aoRES.CR_Titulo = "Resumo de Geração do Evento S-2190"
            aoRES.CR_GravaTexto(HSIS.CodEmpresa & " - " & HSIS.NomeEmpresa)
            aoRES.CR_GravaTexto("Data Corrente: " & CStr(Today))
            aoRES.CR_GravaTexto("Hora Corrente: " & CStr(TimeOfDay))
            aoRES.CR_GravaTexto("Arquivo: " & HSIS.DiretorioTemp & "Log_S2190_" & VB.Right("0000" & CStr(HSIS.NroEstacao), 4) & ".txt")
            aoRES.CR_GravaTexto("----------------------------------------------------------------------------------------------------------------------------------------------------")
            aoRES.CR_GravaTexto(" ")
            aoRES = Nothing
        ElseIf mTipoEvento = 8 Then
            oResumo = Nothing
            oResumo = New CRResMgr80.CRGerenciadorResumos()
            aoRES = oResumo
            aoRES.CR_DirTemp = HSIS.DiretorioTemp
            aoRES.CR_NomeArquivo = "Log_S2300_"
            aoRES.CR_Formato = 0
            aoRES.CR_NroEstacao = HSIS.NroEstacao
            aoRES.CR_Titulo = "Resumo de Geração do Evento S-2300"
            aoRES.CR_GravaTexto(HSIS.CodEmpresa & " - " & HSIS.NomeEmpresa)
            aoRES.CR_GravaTexto("Data Corrente: " & CStr(Today))
            aoRES.CR_GravaTexto("Hora Corrente: " & CStr(TimeOfDay))
            aoRES.CR_GravaTexto("Arquivo: " & HSIS.DiretorioTemp & "Log_S2300_" & VB.Right("0000" & CStr(HSIS.NroEstacao), 4) & ".txt")
            aoRES.CR_GravaTexto("----------------------------------------------------------------------------------------------------------------------------------------------------")
            aoRES.CR_GravaTexto(" ")
            aoRES = Nothing
        End If

        ' The four selection arrays are 1-based: element 0 is a placeholder, so UBound6 equals the
        ' number of items collected and is 0 when nothing was picked. Each entry is expected to
        ' read as code, hyphen, description, and the code is the trimmed text left of the first
        ' hyphen, so "12 - Head office" gives 12. An entry without a hyphen makes InStr return 0,
        ' and Left then receives -1, which raises an error handled at L9.
        ReDim Preserve iFilialMat(0)

        If lstDados(0).SelCount > 0 Then
            iCtr2 = 0
            For iCtr = 0 To lstDados(0).ListCount - 1
                If lstDados(0).Selected(iCtr) Then
                    iCtr2 = iCtr2 + 1
                    ReDim Preserve iFilialMat(iCtr2)
                    iFilialMat(iCtr2) = Val(Trim(VB.Left(lstDados(0).List(iCtr), InStr(lstDados(0).List(iCtr), "-") - 1)))
                End If
            Next
        End If

        ' Codes from the second list stay as strings because the query quotes them in the
        ' pfuCodLotacao IN list.
        ReDim Preserve sLoctrab(0)

        If lstDados(1).SelCount > 0 Then
            iCtr2 = 0
            For iCtr = 0 To lstDados(1).ListCount - 1
                If lstDados(1).Selected(iCtr) Then
                    iCtr2 = iCtr2 + 1
                    ReDim Preserve sLoctrab(iCtr2)
                    sLoctrab(iCtr2) = Trim(VB.Left(lstDados(1).List(iCtr), InStr(lstDados(1).List(iCtr), "-") - 1))
                End If
            Next
        End If

        ' Unlike the other three lists, an empty selection here means every listed person type
        ' rather than no filter. The Else branch copies all entries, so the pesTipoPessoa IN
        ' clause built later is added in every case and is only as wide as the list itself.
        ReDim Preserve sTpPessoa(0)

        If lstDados(2).SelCount > 0 Then
            iCtr2 = 0
            For iCtr = 0 To lstDados(2).ListCount - 1
                If lstDados(2).Selected(iCtr) Then
                    iCtr2 = iCtr2 + 1
                    ReDim Preserve sTpPessoa(iCtr2)
                    sTpPessoa(iCtr2) = Trim(VB.Left(lstDados(2).List(iCtr), InStr(lstDados(2).List(iCtr), "-") - 1))
                End If
            Next
        Else
            iCtr2 = 0
            For iCtr = 0 To lstDados(2).ListCount - 1
                iCtr2 = iCtr2 + 1
                ReDim Preserve sTpPessoa(iCtr2)
                sTpPessoa(iCtr2) = Trim(VB.Left(lstDados(2).List(iCtr), InStr(lstDados(2).List(iCtr), "-") - 1))
            Next
        End If

        ' Person codes come from the last ten characters of each entry, so the list text must end
        ' with a right-aligned code; an entry ending in "0000001234" yields 1234. These values
        ' filter mteCodPessoa and, through UBound6, tell the branch loop when every selected
        ' person has been reached.
        ReDim Preserve lMatrPrest(0)

        If lstDados(3).SelCount > 0 Then
            iCtr2 = 0
            For iCtr = 0 To lstDados(3).ListCount - 1
                If lstDados(3).Selected(iCtr) Then
                    iCtr2 = iCtr2 + 1
                    ReDim Preserve lMatrPrest(iCtr2)
                    lMatrPrest(iCtr2) = Val(VB.Right(lstDados(3).List(iCtr), 10))
                End If
            Next
        End If

        ' Types 1 and 8 work from a single reference date. The others need start and end dates
        ' that are valid, in order and within the same month and year, and txeCompet is later
        ' derived from the start date alone. These failures exit before the hourglass is shown or
        ' the button disabled, so there is nothing to restore.
        If (mTipoEvento = 1) Or (mTipoEvento = 8) Then
            If Not IsDate6(txeDataReferencia.FormattedText) Then
                Call CR77Lib.oErr.CR_Msg(22, 64, "Crítica")
                txeDataReferencia.SetFocus()
                Exit Sub
            End If
        Else
            If Not IsDate6(txeDataInicial.FormattedText) Then
                Call CR77Lib.oErr.CR_Msg(22, 64, "Crítica")
                txeDataInicial.SetFocus()
                Exit Sub
            End If

            If Not IsDate6(txeDataFinal.FormattedText) Then
                Call CR77Lib.oErr.CR_Msg(22, 64, "Crítica")
                txeDataFinal.SetFocus()
                Exit Sub
            End If

            ' DateDiff6 in days is negative only when the end date precedes the start date, so
            ' equal dates pass.
            If DateDiff6("d", txeDataInicial.FormattedText, txeDataFinal.FormattedText) < 0 Then
                Call CR77Lib.oErr.CR_Msg(238, 16, "Crítica")
                txeDataInicial.SetFocus()
                Exit Sub
            End If

            ' Comparing month and year separately also rejects ranges that fall in the same month
            ' of different years.
            If (DateAndTime.Month(CDate(txeDataInicial.FormattedText)) <> DateAndTime.Month(CDate(txeDataFinal.FormattedText))) Or _
                (DateAndTime.Year(CDate(txeDataInicial.FormattedText)) <> DateAndTime.Year(CDate(txeDataFinal.FormattedText))) Then
                MsgBox6("O ano e mês da data inicial e final do intervalo de seleção devem pertencer à mesma competência!", MsgBoxStyle.Critical, "Crítica")
                Exit Sub
            End If

        End If

        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
        ' The loop waits until Timer6 passes dPosFim + 1, or wraps at midnight. HoraChave, which
        ' has one-second resolution, is therefore read at least a second after the click. Timer6
        ' counts seconds since midnight.
        dPosFim = Timer6()

        Do While Timer6() <= dPosFim + 1 And Timer6() >= dPosFim
            System.Threading.Thread.Sleep(50)
        Loop

        ' DataChave and HoraChave are form-level values shared by every oEsoS2100 and oEsoS2100Dep
        ' record saved in this run and by the summary header, so all records of one run carry one
        ' generation stamp. DataChave keeps only the date, and HoraChave is text that includes
        ' seconds.
        DataChave = CDate(Format6(Today, "dd/mm/yyyy"))
        HoraChave = Format6(TimeOfDay, "hh:mm:ss")

        ' sCodAtualizado keeps the date typed on the form, while Parametro is rebuilt below as the
        ' last day of that month. Contract end dates are compared with the typed date. Absences,
        ' the job-function history, the cession start and dependent age limits use the month end.
        If (mTipoEvento = 1) Or (mTipoEvento = 8) Then
            Parametro = txeDataReferencia.FormattedText
        Else
            Parametro = txeDataFinal.FormattedText
        End If

        sCodAtualizado = Parametro

        iAno = DateAndTime.Year(CDate(Parametro))
        iMes = DateAndTime.Month(CDate(Parametro))
        iUltDia = oLib.CR_fUltimoDiaMes(iMes, iAno)
        ' The month end is built as dd/mm/yyyy text with a two-digit day and month. For a date in
        ' month 3, with CR_fUltimoDiaMes returning 31, this gives "31/03/" followed by the
        ' four-digit year; a day of 5 would be written "05".
        Parametro = Format6(Format6(iUltDia, "0#") & "/" & Format6(iMes, "0#") & "/" & CStr(iAno), "dd/mm/yyyy")

        ' The progress window cannot be interrupted, so the run ends only by finishing, by an
        ' abort path or by an error.
        With oProgresso
            .CR_iAtivaGlobal = False
            .CR_iPermiteInterromper = False

            If mTipoEvento = 1 Then
                .CR_iTituloJanela = "Cadastramento Inicial de Trabalhador com Vínculo (S-2200)"
            ElseIf mTipoEvento = 2 Then
                .CR_iTituloJanela = "Admissões (S-2200)"
            ElseIf mTipoEvento = 3 Then
                .CR_iTituloJanela = "Trabalhador Sem Vínculo (S-2300)"
            ElseIf mTipoEvento = 4 Then
                .CR_iTituloJanela = "Admissão de Trabalhador - Registro Preliminar (S-2190)"
            ElseIf mTipoEvento = 8 Then
                .CR_iTituloJanela = "Cadastramento Inicial de Trabalhador sem Vínculo (S-2300)"
            End If

            .CR_iTituloProcesso = "Processando..."
            .CR_SetProgresso("", 0)
        End With

        ' Module option 7 can only set sDescrFuncao to "2" here. When the option holds anything
        ' else, the form-level value keeps whatever it already had.
        oFAD.CR_fGetOpcaoModulo(7, 0, sParam)

        If sParam = "2" Then
            sDescrFuncao = "2"
        End If

        ' The company lookup supplies sTipoEmpresa. It later becomes tpInscricao and decides
        ' between the CNPJ and the CPF of the responsible branch. A truthy CR_Retorno aborts the
        ' run.
        With oEmp
            .CR_CodEmpresa = HSIS.CodEmpresa
            .CR_TotalSet = False
            .CR_BuscaEmpresas()
            If .CR_Retorno Then
                GoTo Final
            End If

            sTipoEmpresa = .CR_TipoEmpresa
        End With

        ' Company eSocial parameter 1 names the responsible branch. Val turns an empty or
        ' non-numeric value into 0, which aborts with an instruction to configure the parameter.
        iFilialResp = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))

        If iFilialResp = 0 Then
            MsgBox6("Defina a filial matriz/empregador em Parâmetros de Empresa eSocial (parâmetro nro. 1)!", _
                    MsgBoxStyle.Critical, "Crítica")

            GoTo Final
        End If

        ' The button is disabled only after these early checks. From here, every exit passes
        ' through Final, which enables it again.
        Me.cmdAtualizacao.Enabled = False

        ' The responsible branch supplies the inscription number used for nrInscricao: the full
        ' CNPJ when the company type is 1, otherwise the CPF. If the branch is not found,
        ' sNrInEmpresa keeps whatever value it already had.
        With oFilial
            .CodEmpresa = HSIS.CodEmpresa
            .NroFilial = iFilialResp
            .Habilitado = eStatus.Todos
            .TotalSet = False
            .MontaSet()
            If .Retorno = 0 Then
                If Val(sTipoEmpresa) = 1 Then
                    sNrInEmpresa = .CGCCompleto
                Else
                    sNrInEmpresa = .CPFNumero
                End If
            End If
        End With

        ' Global parameter 1 selects how each person's matricula is built. If the parameter is
        ' missing, iTipoMatEmp stays 0 and the eSocial matricula lookup is used.
        With oParGlo
            .GloNroSequencial = 1
            .TotalSet = False
            .MontaSet()
            If .Retorno = 0 Then
                iTipoMatEmp = Val(.GloConteudoParam)
            End If
        End With

        ' Branch parameters are read from the responsible branch by sequence number. Sequence 20
        ' gives the legal nature used with the inscription number, 630 gives the environment code
        ' and is mandatory, and 1 gives the earliest allowed generation date.
        With oParFil
            .FilCodEmpresa = HSIS.CodEmpresa
            .FilNroFilial = iFilialResp
            .FilNroSequencial = 20
            .MontaSet()
            If .Retorno = 0 Then
                sNatJuridica = .FilConteudoParam
            End If

            .FilCodEmpresa = HSIS.CodEmpresa
            .FilNroFilial = iFilialResp
            .FilNroSequencial = 630
            .MontaSet()
            If .Retorno = 0 Then
                iIdentifAmbiente = .FilConteudoParam
            Else
                MsgBox6("Informe o parametro de Filial nº 630", MsgBoxStyle.Information)
                GoTo Final
            End If

            .FilCodEmpresa = HSIS.CodEmpresa
            .FilNroFilial = iFilialResp
            .FilNroSequencial = 1
            .MontaSet()
            If .Retorno = 0 Then
                DatMinSocial = .FilConteudoParam
                ' Parameter 1 is read as text whose first four characters are the year and whose
                ' last two are the month. The day is forced to 1, so the earliest allowed date is
                ' the first of that month in dd/mm/yyyy form. iUltDia is reused as the day:
                ' assigning "01" to a Short stores 1, which Format6 pads back to "01".
                iAno = VB.Left(DatMinSocial, 4)
                iMes = VB.Right(DatMinSocial, 2)
                iUltDia = "01"
                DatMinSocial = Format6(Format6(iUltDia, "0#") & "/" & Format6(iMes, "0#") & "/" & CStr(iAno), "dd/mm/yyyy")
            End If
        End With

        ' Only interval types are checked against the earliest allowed date. The yyyy/mm/dd text
        ' pattern is used throughout this method because its fixed-width year, month, day order
        ' makes string order match date order.
        If (mTipoEvento = 1) Or (mTipoEvento = 8) Then
        Else
            If IsDate6(txeDataInicial.FormattedText) Then
                If Format6(txeDataInicial.FormattedText, "yyyy/mm/dd") < Format6(DatMinSocial, "yyyy/mm/dd") Then
                    If mTipoEvento = 2 Then
                        MsgBox6("ATENÇÃO - O Evento S-2200 não pode ser gerado com data inferior a " & DatMinSocial & "!", MsgBoxStyle.Critical, "Crítica")
                        GoTo Final
                    ElseIf mTipoEvento = 3 Then
                        MsgBox6("ATENÇÃO - O Evento S-2300 não pode ser gerado com data inferior a " & DatMinSocial & "!", MsgBoxStyle.Critical, "Crítica")
                        GoTo Final
                    ElseIf mTipoEvento = 4 Then
                        MsgBox6("ATENÇÃO - O Evento S-2190 não pode ser gerado com data inferior a " & DatMinSocial & "!", MsgBoxStyle.Critical, "Crítica")
                        GoTo Final
                    Else
                        ' Any other interval type that reaches this branch is aborted without a
                        ' message.
                        GoTo Final
                    End If

                End If
            End If
        End If

        ' Environment 2 is handled as a restricted test environment that holds at most 1000 links.
        ' iTotCarencia starts as the count of existing links. For type 1, a count from 901 to 999
        ' lets the user cancel, with No as the default button, and a count of 1000 or more stops
        ' every type. The same counter is incremented per person further down.
        If Val(iIdentifAmbiente) = 2 Then
            bExisteRet = oModObj.CR_f77GetNroVinculos(HSIS.CodEmpresa, Val(iIdentifAmbiente), iTotCarencia)
            If mTipoEvento = 1 Then
                If iTotCarencia > 900 And iTotCarencia < 1000 Then
                    sMsg = "Já constam na base de testes do ambiente restrito mais de 800 vínculos, caso a carga inicial"
                    sMsg = sMsg & " ocupe todos os 1000 vínculos admitidos pelo ambiente de teste restrito, mais nenhuma"
                    sMsg = sMsg & " admissão poderá ser realizada, a menos que vínculos sejam desligados."
                    sMsg = sMsg & "Cancela o processo?"
                    If MsgBox6(sMsg, MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "Carga Inicial") = MsgBoxResult.Yes Then
                        GoTo Final
                    End If
                ElseIf iTotCarencia >= 1000 Then
                    sMsg = "Já constam na base de testes do ambiente restrito 1000 vínculos, não sendo possível carregar mais "
                    sMsg = sMsg & " nenhum, a menos que vínculos sejam desligados."
                    MsgBox6(sMsg, MsgBoxStyle.Information, "Carga Inicial")
                    GoTo Final
                End If
            Else
                If iTotCarencia >= 1000 Then
                    sMsg = "Já constam na base de testes do ambiente restrito 1000 vínculos, não sendo possível admitir mais "
                    sMsg = sMsg & " nenhum, a menos que vínculos sejam desligados."
                    MsgBox6(sMsg, MsgBoxStyle.Information, "Admissão")
                    GoTo Final
                End If
            End If
        End If

        ' A first pass counts all branches of the company, enabled or not, so each finished branch
        ' advances the bar by 100 divided by that count. With 3 branches, dPosIni is 33.33 and the
        ' bar shows 33, 67 and then 100 after CShort rounds. With no branches, dPosIni stays 0 and
        ' the main loop does not run.
        With oFilial
            .CodEmpresa = HSIS.CodEmpresa
            .Habilitado = eStatus.Todos
            .TotalSet = True
            .MontaSet()
            iTotFiliais = 0
            Do While .Retorno = 0
                iTotFiliais = iTotFiliais + 1
                .LeProximo()
            Loop

            If iTotFiliais <> 0 Then
                dPosIni = 100 / iTotFiliais
                iCtrFilial = 0
            End If
        End With

        ' lNroLinArqIdent counts every person row reached across all branches, including rows
        ' skipped later. It is compared with the number of selected people to end the branch loop
        ' early.
        lNroLinArqIdent = 0
        With oFilial
            .CodEmpresa = HSIS.CodEmpresa
            .Habilitado = eStatus.Todos
            .TotalSet = True
            .MontaSet()
            Do While .Retorno = 0

                ' One query per branch selects non-candidate people registered in that branch,
                ' joined to their functional, personal and person-type rows. Text values are
                ' embedded with single quotes doubled, and numeric values through CStr.
                sSQL = "SELECT mteCodPessoa, mteNroMatrExterno, mteNomeExtenso, TIPO_PESSOA.*"
                sSQL = sSQL & " FROM MATRICULA_EXTERNA, PESSOA_FUNC, PESSOA_PESS, TIPO_PESSOA"
                sSQL = sSQL & " WHERE mteCodEmpresa = '" & Replace(.CodEmpresa, "'", "''") & "'"
                sSQL = sSQL & " AND mteNroFilial = " & CStr(.NroFilial)
                sSQL = sSQL & " AND mteCodPessoa =  pesCodPessoa"
                sSQL = sSQL & " AND mteCodPessoa =  pfuCodPessoa"
                sSQL = sSQL & " AND pesTipoPessoa =  tppCodTipoPessoa"
                sSQL = sSQL & " AND mteCandidato = 0"

                ' People with mteUltSituacao '3' are excluded for every type except type 1 with an
                ' explicit person selection, where they are kept.
                If (mTipoEvento <> 1) Or (UBound6(lMatrPrest) = 0) Then
                    sSQL = sSQL & " AND mteUltSituacao <> '3'"
                End If

                ' A branch selection adds an IN list on top of the current branch, so a branch
                ' outside the selection returns no rows and goes straight to ProxFilial. Picking
                ' branches 1 and 3 appends " AND mteNroFilial In (1,3)".
                If lstDados(0).SelCount > 0 Then
                    For iCtr = 1 To UBound6(iFilialMat)
                        If iCtr = 1 Then
                            sSQL = sSQL & " AND mteNroFilial In (" & CStr(iFilialMat(iCtr))
                        Else
                            sSQL = sSQL & "," & CStr(iFilialMat(iCtr))
                        End If
                    Next
                    sSQL = sSQL & ")"
                End If

                If lstDados(1).SelCount > 0 Then
                    For iCtr = 1 To UBound6(sLoctrab)
                        If iCtr = 1 Then
                            sSQL = sSQL & " AND pfuCodLotacao In ('" & Replace(sLoctrab(iCtr), "'", "''") & "'"
                        Else
                            sSQL = sSQL & ",'" & Replace(sLoctrab(iCtr), "'", "''") & "'"
                        End If
                    Next
                    sSQL = sSQL & ")"
                End If


                ' This IN list is always built from sTpPessoa, which holds either the selected
                ' types or every listed one.
                For iCtr = 1 To UBound6(sTpPessoa)
                    If iCtr = 1 Then
                        sSQL = sSQL & " AND pesTipoPessoa In ('" & Replace(sTpPessoa(iCtr), "'", "''") & "'"
                    Else
                        sSQL = sSQL & ",'" & Replace(sTpPessoa(iCtr), "'", "''") & "'"
                    End If
                Next
                sSQL = sSQL & ")"

                If lstDados(3).SelCount > 0 Then
                    For iCtr = 1 To UBound6(lMatrPrest)
                        If iCtr = 1 Then
                            sSQL = sSQL & " AND mteCodPessoa In (" & CStr(lMatrPrest(iCtr))
                        Else
                            sSQL = sSQL & "," & CStr(lMatrPrest(iCtr))
                        End If
                    Next
                    sSQL = sSQL & ")"
                End If

                sSQL = sSQL & " ORDER BY mteCodPessoa ASC"

                ' Rows come back ordered by person code. The recordset stays open until ProxFilial
                ' closes it, and every non-error path out of the person loop reaches that label.
                rsPessoa = HSIS.BDConexao.Execute(sSQL)

                If rsPessoa.EOF Then GoTo ProxFilial

                Do While Not rsPessoa.EOF


                    ' The link counter grows before any filtering, so people skipped later also
                    ' count. Going past 1000 leaves only the person loop of the current branch.
                    ' Because the counter is not reset, every later branch also stops at its first
                    ' row with the same message.
                    If Val(iIdentifAmbiente) = 2 Then
                        iTotCarencia = iTotCarencia + 1
                        If iTotCarencia > 1000 Then
                            sMsg = "Já constam na base de testes do ambiente restrito 1000 vínculos, não sendo possível carregar mais "
                            sMsg = sMsg & " nenhum, a menos que vínculos sejam desligados."
                            MsgBox6(sMsg, MsgBoxStyle.Information, "Inclusão de Vínculos")
                            Exit Do
                        End If
                    End If

                    lNroLinArqIdent = lNroLinArqIdent + 1

                    ' DoEvents6 lets the form repaint and process messages during long runs.
                    DoEvents6()

                    ' Personal and functional data for the person are loaded into oCadPes, which
                    ' the rest of the iteration reads from. A truthy CR_oRetorno skips the person.
                    ' The message is suppressed when the application path ends in \PRJ, and the
                    ' same test guards the other messages below.
                    With oCadPes
                        .CR_iPessoaFisica = True
                        .CR_EEMCodEmpresa = oFilial.CodEmpresa
                        .CR_EEMCodPessoa = rsPessoa.Fields("mteCodPessoa").Value
                        .CR_BuscaDadosPessoais()
                        .CR_BuscaDadosFuncionais()

                        If .CR_oRetorno Then
                            If Microsoft.VisualBasic.Right(App6.Path, 4) <> "\PRJ" Then
                                MsgBox6("Colaborador inexistente no cadastro! " & rsPessoa.Fields("mteNroMatrExterno").Value & _
                                    "-" & rsPessoa.Fields("mteNomeExtenso").Value & " (Cód.Pessoa: " & rsPessoa.Fields("mteCodPessoa").Value & _
                                    ")", MsgBoxStyle.Critical, "Crítica")
                            End If
                            GoTo ProxPessoa
                        End If
                    End With

                    ' CR_f77BuscaTransfEntradaEmpresa receives the typed date in sCodAtualizado,
                    ' and sCodAtual is then treated as the person's entry date. When sCodAtual is
                    ' not a date, the contract start date is used instead.
                    With oModObj
                        iFilialAnt = .CR_f77BuscaTransfEntradaEmpresa(oFilial.CodEmpresa, oFilial.NroFilial, rsPessoa.Fields("mteCodPessoa").Value, _
                        sCodAtualizado, sCodAtual, oCadPes.CR_PFFESTpAdmissao, oCadPes.CR_PFFESInicioVinculo)
                    End With

                    If Not IsDate6(sCodAtual) Then
                        sCodAtual = oCadPes.CR_PFUDtInicioContrato
                    End If

                    ' Types 1 and 8 keep people whose entry date is on or before the reference
                    ' date. The other types keep only entries inside the interval, with both ends
                    ' included.
                    If (mTipoEvento = 1) Or (mTipoEvento = 8) Then
                        If Format6(sCodAtual, "yyyy/mm/dd") > Format6(txeDataReferencia.FormattedText, "yyyy/mm/dd") Then
                            GoTo ProxPessoa
                        End If
                    Else
                        If Format6(sCodAtual, "yyyy/mm/dd") < Format6(txeDataInicial.FormattedText, "yyyy/mm/dd") _
                            Or Format6(sCodAtual, "yyyy/mm/dd") > Format6(txeDataFinal.FormattedText, "yyyy/mm/dd") Then
                            GoTo ProxPessoa
                        End If
                    End If

                    ' Under a path ending in \PRJ, these two checks are skipped entirely rather
                    ' than just silenced, so people without an eSocial category or matricula are
                    ' still generated there. The category is required for types 1, 2, 3 and 8, and
                    ' a matricula other than "" or "0" is required for types 1 and 2.
                    If Microsoft.VisualBasic.Right(App6.Path, 4) <> "\PRJ" Then
                        If mTipoEvento = 1 Or mTipoEvento = 2 Or mTipoEvento = 3 Or mTipoEvento = 8 Then
                            If oCadPes.CR_PFUESCodCateg = "" Then
                                MsgBox6("Colaborador sem categoria do eSocial preenchido no cadastro! " & rsPessoa.Fields("mteNroMatrExterno").Value & _
                                    "-" & rsPessoa.Fields("mteNomeExtenso").Value & " (Cód.Pessoa: " & rsPessoa.Fields("mteCodPessoa").Value & _
                                    ")!  Execute o Saneamento de Informações Cadastrais.", MsgBoxStyle.Critical, "Crítica")

                                GoTo ProxPessoa
                            End If
                        End If

                        If mTipoEvento = 1 Or mTipoEvento = 2 Then
                            If oModObj.CR_f77GetMatrESocial(rsPessoa.Fields("mteCodPessoa").Value) = "0" Or oModObj.CR_f77GetMatrESocial(rsPessoa.Fields("mteCodPessoa").Value) = "" Then
                                MsgBox6("Colaborador sem matrícula para o eSocial! " & rsPessoa.Fields("mteNroMatrExterno").Value & _
                                        "-" & rsPessoa.Fields("mteNomeExtenso").Value & " (Cód.Pessoa: " & rsPessoa.Fields("mteCodPessoa").Value & ")!", _
                                        MsgBoxStyle.Critical, "Crítica")

                                GoTo ProxPessoa
                            End If
                        End If
                    End If

                    ' The person's GRPS record, read with TpAcesso 1, must exist or the person is
                    ' skipped. Its recolhimento type then decides the employer inscription.
                    With oGRPS
                        .CodEmpresa = HSIS.CodEmpresa
                        .CodGRPS = oCadPes.CR_PFUCodGRPS
                        .TpAcesso = 1
                        .MontaSet()
                        If .Retorno Then
                            If Microsoft.VisualBasic.Right(App6.Path, 4) <> "\PRJ" Then
                                MsgBox6("GPS inexistente para o colaborador no cadastro! " & rsPessoa.Fields("mteNroMatrExterno").Value & _
                                    "-" & rsPessoa.Fields("mteNomeExtenso").Value & " (Cód.Pessoa: " & rsPessoa.Fields("mteCodPessoa").Value & _
                                    ")", MsgBoxStyle.Critical, "Crítica")
                            End If
                            GoTo ProxPessoa
                        End If
                    End With

                    ' The recolhimento type maps to an inscription type and number. Codes 1, 2, 8,
                    ' 9, 10, 90 and 91 use type 1 with the current branch CNPJ, and 3 uses type 4
                    ' with the CEI. Codes 4, 5 and 6 use the branch CNPJ and also set a tomador
                    ' inscription. Codes 7 and 11 use type 2 with the tomador CPF, and 21 to 24
                    ' use type 3 with the CAEPF. Any other value, including an empty one that Val
                    ' turns into 0, skips the person. The tomador fields are cleared first so
                    ' values from the previous person do not carry over.
                    sCodAntigo = CStr(oGRPS.ESTipoRecolhimento) & ""
                    sTpInscrEmpregTomador = ""
                    sNrInscEmpregTomador = ""

                    Select Case Val(sCodAntigo)
                        Case 1, 2, 8, 9, 10, 90, 91
                            sTipoInscEmpregador = "1"
                            sNrInscEmpregador = oFilial.CGCCompleto
                        Case 3
                            sTipoInscEmpregador = "4"
                            sNrInscEmpregador = oGRPS.CodCEIRecolhCEI
                        Case 4, 5, 6
                            sTipoInscEmpregador = "1"
                            sNrInscEmpregador = oFilial.CGCCompleto
                            If oGRPS.ESTipoEmpresaTomador = "1" Then
                                'Órgão público
                                sTpInscrEmpregTomador = "1"
                                sNrInscEmpregTomador = oGRPS.CodCgcTomador
                            Else
                                'Empresa
                                sTpInscrEmpregTomador = "2"
                                sNrInscEmpregTomador = oGRPS.ESCPFTomador
                            End If
                        Case 7, 11
                            sTipoInscEmpregador = "2"
                            sNrInscEmpregador = oGRPS.ESCPFTomador
                        Case 21, 22, 23, 24
                            sTipoInscEmpregador = "3"
                            sNrInscEmpregador = oGRPS.CodCAEPF
                        Case Else
                            GoTo ProxPessoa
                    End Select


                    With oEsoS2100
                        ' pLimpaPropriedades runs before any field is set. The record is then
                        ' filled from oCadPes, the current branch and the stamp it shares with the
                        ' dependents.
                        Call pLimpaPropriedades()
                        .DataGeracao = DataChave
                        .HoraGeracao = HoraChave
                        .CodEmpresa = oFilial.CodEmpresa
                        .NroFilial = oFilial.NroFilial
                        .cpfTrab = oCadPes.CR_PFICPFNumeroDigito

                        ' For categories 901, 903 and 904 the NIS is left blank; every other
                        ' category takes the PIS number with its check digit. The dependent block
                        ' applies the same rule.
                        Select Case oCadPes.CR_PFUESCodCateg
                            Case "901", "903", "904"
                                .nisTrab = ""
                            Case Else
                                .nisTrab = oCadPes.CR_PFIPISNumeroDigito
                        End Select

                        ' CodPessoa on this record holds the external matricula number, while
                        ' chvIdentificacao is the internal person code plus "_1". The dependent
                        ' records reuse that key, which links them to this record.
                        .CodPessoa = rsPessoa.Fields("mteNroMatrExterno").Value
                        .chvIdentificacao = rsPessoa.Fields("mteCodPessoa").Value & "_1"

                        ' Global parameter 1 picks the matricula. Value 1 uses the external number
                        ' and 2 the registration number. Value 3 uses the company code followed by
                        ' the person code padded to twelve digits, so company "01" and person 57
                        ' give "01000000000057". Anything else uses the eSocial matricula lookup.
                        If iTipoMatEmp = 1 Then
                            .matricula = CStr(rsPessoa.Fields("mteNroMatrExterno").Value)
                        ElseIf iTipoMatEmp = 2 Then
                            .matricula = CStr(oCadPes.CR_PFFNroRegistro)
                        ElseIf iTipoMatEmp = 3 Then
                            .matricula = oFilial.CodEmpresa & Format6(rsPessoa.Fields("mteCodPessoa").Value, "000000000000") 'Cod.empresa+Cod.Pessoa
                        Else
                            .matricula = oModObj.CR_f77GetMatrESocial(rsPessoa.Fields("mteCodPessoa").Value)
                        End If

                        ' Prefixing "0" lets an empty category or link type convert to 0 instead
                        ' of failing; "5" becomes "05" and then 5.
                        .ESTipoCategoria = CShort("0" & rsPessoa.Fields("tppESTipoCategoria").Value)
                        .ESTipoVinculo = CShort("0" & rsPessoa.Fields("tppESTipoVinculo").Value)

                        ' Types 1 and 8 leave the interval blank and use the reference date as
                        ' DtGeracao. The others store the interval and use its end date.
                        If (mTipoEvento = 1) Or (mTipoEvento = 8) Then
                            .DtInicioIntervGeracao = ""
                            .DtFinalIntervGeracao = ""
                            .DtGeracao = txeDataReferencia.FormattedText
                        Else
                            .DtInicioIntervGeracao = txeDataInicial.FormattedText
                            .DtFinalIntervGeracao = txeDataFinal.FormattedText
                            .DtGeracao = txeDataFinal.FormattedText
                        End If

                        .IndExportacao = "S"
                        .Exportado = ""

                        If mTipoEvento = 1 Then
                            .Evento = "S-2200"
                        ElseIf mTipoEvento = 2 Then
                            .Evento = "S-2200"
                        ElseIf mTipoEvento = 3 Then
                            .Evento = "S-2300"
                        ElseIf mTipoEvento = 4 Then
                            .Evento = "S-2190"
                        ElseIf mTipoEvento = 8 Then
                            .Evento = "S-2300"
                        End If

                        .versao = ""

                        ' BuscaRetificacao reports whether an earlier record exists for this
                        ' person, and sNroReciboAux then supplies its receipt. For types 2 and 3,
                        ' a hit from another month is treated as new. DtGeracao is compared after
                        ' the lookup and then reset to the form date, so the saved record keeps
                        ' the date chosen on the form whatever the lookup left in it.
                        bExisteRet = .BuscaRetificacao(sNroReciboAux, "")

                        If bExisteRet = True Then
                            If mTipoEvento = 2 Or mTipoEvento = 3 Then
                                'Se o recibo anterior é de outro mês de Competência, então não deve gerar como retificação
                                If DateAndTime.Month(CDate(.DtGeracao)) <> DateAndTime.Month(CDate(txeDataFinal.FormattedText)) Or _
                                    DateAndTime.Year(CDate(.DtGeracao)) <> DateAndTime.Year(CDate(txeDataFinal.FormattedText)) Then
                                    sNroReciboAux = ""
                                    bExisteRet = False
                                End If
                            End If

                            If mTipoEvento = 1 Or mTipoEvento = 8 Then
                                .DtGeracao = txeDataReferencia.FormattedText
                            Else
                                .DtGeracao = txeDataFinal.FormattedText
                            End If
                        End If

                        ' The two radio options filter by outcome: opRet_000 skips people who
                        ' already have a record, and opRet_001 skips those who do not. People who
                        ' remain are written as rectifications (indRetificacao 2, with the
                        ' receipt) or as originals (1, with no receipt).
                        If bExisteRet = True Then
                            If opRet_000.Value = True Then
                                GoTo ProxPessoa
                            End If
                            .indRetificacao = 2
                            .nrRecibo = sNroReciboAux
                        Else
                            If opRet_001.Value = True Then
                                GoTo ProxPessoa
                            End If
                            .indRetificacao = 1
                            .nrRecibo = ""
                        End If

                        .tpAmb = iIdentifAmbiente
                        .procEmi = 1
                        .verProc = "Humanus_" & HSIS.VERSAO

                        ' The employer inscription combines the company type, the legal nature
                        ' from branch parameter 20 and the responsible branch number read earlier.
                        .tpInscricao = Val(sTipoEmpresa)
                        .nrInscricao = ESO_NrInsc_NatJur(ByVal6(.tpInscricao), Val(sNatJuridica), sNrInEmpresa)

                        ' ESO_Valida_Texto receives, for each text field, the maximum length used
                        ' for that field, such as 70 for names and 2 for states. Here sex code "0"
                        ' means female, whereas the dependent block treats "1" as female.
                        .nomeTrab = ESO_Valida_Texto(ByVal6(oCadPes.CR_EEMNomeExtenso), 70)
                        .Sexo = If(oCadPes.CR_PFISexo = "0", "F", "M")

                        .RacaCor = Val(oModObj.CR_fGetCodPteCarac("RACACOR", ByVal6(oCadPes.CR_PFFRacaCor), 0))                        'PTE x Raça Cor Esocial
                        .EstadoCivil = Val(oModObj.CR_fGetCodPteCarac("ESTCIVIL", ByVal6(oCadPes.CR_PFIEstadoCivil), 0))               'PTE x Estado Civil Esocial
                        .grauInstrucao = Val(oModObj.CR_fGetCodPteCarac("GRAUINST", ByVal6(oCadPes.CR_PFIGrauInstrucao), 1))        'PTE x Grau Instrução Esocial

                        .nmSoc = ESO_Valida_Texto(ByVal6(oCadPes.CR_pfiNomeSocial), 70)
                        .dtNascto = CStr(oCadPes.CR_PFIDataNascimento)
                        .codMunicipioNascto = oCadPes.CR_PFIESNascCodMunicipio
                        .ufNascto = ESO_Valida_Texto(ByVal6(oCadPes.CR_PFIEstadoNascimento), 2)
                        .paisNascto = ESO_Valida_Texto(ByVal6(oCadPes.CR_PFIESNascCodPaisNascto), 3)

                        .paisNacionalidade = ESO_Valida_Texto(oModObj.CR_fGetCodPteCarac("NACIONAL", ByVal6(oCadPes.CR_PFINacionalidade), 0), 3) 'PTE x Nacionalidade Esocial
                        .NomeMae = ESO_Valida_Texto(ByVal6(oCadPes.CR_PFINomeMae), 70)
                        .nomePai = ESO_Valida_Texto(ByVal6(oCadPes.CR_PFINomePai), 70)
                        .nrCtps = ESO_Valida_Texto(ByVal6(oCadPes.CR_PFICTPSNumero), 11)
                        .serieCtps = ESO_Valida_Texto(ByVal6(oCadPes.CR_PFICTPSSerie), 5)
                        .ufCtps = ESO_Valida_Texto(ByVal6(oCadPes.CR_PFICTPSEstado), 2)
                        .nrRIC = ESO_Valida_Texto(ByVal6(oCadPes.CR_PFINroRegIdentCivil), 14)
                        .orgaoEmissorRIC = ESO_Valida_Texto(ByVal6(oCadPes.CR_PFIESRICOrgaoEmissor), 20)
                        .dtExpedicaoRIC = CStr(oCadPes.CR_PFIESRICDtExpedicao)
                        .nrRG = ESO_Valida_Texto(ByVal6(oCadPes.CR_PFIDINumero), 14)
                        .orgaoEmissorRG = ESO_Valida_Texto(ByVal6(oCadPes.CR_PFIDIOrgaoEmissor), 20)
                        .dtExpedicaoRG = CStr(oCadPes.CR_PFIDIDataEmissao)
                        .nrRNE = ESO_Valida_Texto(ByVal6(oCadPes.CR_PFIEstrangCartNro), 14)
                        .orgaoEmissorRNE = ESO_Valida_Texto(ByVal6(oCadPes.CR_PFIESRNEOrgaoEmissor), 20)
                        .dtExpedicaoRNE = CStr(oCadPes.CR_PFIESRNEDtExpedicao)
                        .nrOC = ESO_Valida_Texto(ByVal6(oCadPes.CR_PFINroRegProfissional), 14)
                        .orgaoEmissorOC = ESO_Valida_Texto(ByVal6(oCadPes.CR_PFIProfSiglaConselho), 20)
                        .dtExpedicaoOC = CStr(oCadPes.CR_PFIESOCDtExpedicao)
                        .dtValidadeOC = CStr(oCadPes.CR_PFIESOCDtValidade)
                        .nrCNH = ESO_Valida_Texto(ByVal6(oCadPes.CR_PFICNHNumero), 12)
                        .dtExpedicaoCNH = CStr(oCadPes.CR_PFIESCNHDtExpedicao)
                        .ufCNH = ESO_Valida_Texto(ByVal6(oCadPes.CR_PFIESCNHEstadoEmissor), 2)
                        .dtValidadeCNH = CStr(oCadPes.CR_PFICNHDataVencimento)
                        .dtPriHab = CStr(oCadPes.CR_PFIESCNHDtPrimHabilitacao)
                        .categoriaCNH = ESO_Valida_Texto(ByVal6(oCadPes.CR_PFICNHCategoria), 2)

                        ' A residence-abroad flag of 0 fills only the Brazilian address and blanks
                        ' the foreign one; any other value does the reverse. The block that is not
                        ' used is therefore always blank.
                        If oCadPes.CR_PESESResidExterior = 0 Then
                            .tpLogradouroEndBR = ESO_Valida_Texto(oModObj.CR_fGetCodPteCarac("TPLOGRAD", ByVal6(oCadPes.CR_PESESEndTpLogradouro), 0), 4)
                            .descLogradouroEndBR = ESO_Valida_Texto(ByVal6(oCadPes.CR_PESEndRua), 80)
                            .nrLogradouroEndBR = ESO_Valida_Texto(ByVal6(oCadPes.CR_PESEndNumero), 10)
                            .complementoEndBR = ESO_Valida_Texto(ByVal6(oCadPes.CR_PESEndComplem), 30)
                            .bairroEndBR = ESO_Valida_Texto(ByVal6(oCadPes.CR_PESEndBairro), 60)
                            .cepEndBR = oCadPes.CR_PESEndCEP
                            .codMunicipioEndBR = oCadPes.CR_PESESEndCodMunicipio
                            .ufEndBR = ESO_Valida_Texto(ByVal6(oCadPes.CR_PESEndEstado), 2)

                            .paisResidenciaEndExt = ""
                            .descLogradouroEndExt = ""
                            .nrLogradouroEndExt = ""
                            .complementoEndExt = ""
                            .bairroEndExt = ""
                            .nomeCidadeEndExt = ""
                            .codPostalEndExt = ""
                        Else
                            .paisResidenciaEndExt = ESO_Valida_Texto(ByVal6(oCadPes.CR_PESESExtPaisResidencia), 3)
                            .descLogradouroEndExt = ESO_Valida_Texto(ByVal6(oCadPes.CR_PESESExtDescLogradouro), 80)
                            .nrLogradouroEndExt = ESO_Valida_Texto(ByVal6(oCadPes.CR_PESESExtNrLogradouro), 10)
                            .complementoEndExt = ESO_Valida_Texto(ByVal6(oCadPes.CR_PESESExtComplemento), 30)
                            .bairroEndExt = ESO_Valida_Texto(ByVal6(oCadPes.CR_PESESExtBairro), 60)
                            .nomeCidadeEndExt = ESO_Valida_Texto(ByVal6(oCadPes.CR_PESESExtNomeCidade), 50)
                            .codPostalEndExt = ESO_Valida_Texto(ByVal6(oCadPes.CR_PESESExtCodPostal), 10)

                            .tpLogradouroEndBR = ""
                            .descLogradouroEndBR = ""
                            .nrLogradouroEndBR = ""
                            .complementoEndBR = ""
                            .bairroEndBR = ""
                            .cepEndBR = ""
                            .codMunicipioEndBR = ""
                            .ufEndBR = ""
                        End If

                        ' The yes/no fields here and below follow one rule: a stored 1 becomes "S"
                        ' and any other value becomes "N".
                        .dtChegadaEstrang = CStr(oCadPes.CR_PFIDataChegada)
                        .classTrabEstrang = oCadPes.CR_PFIESEstrClassifCond
                        .casadoBrEstrang = If(oCadPes.CR_PFICasadoBrasil = 1, "S", "N")
                        .filhosBrEstrang = If(oCadPes.CR_PFIESEstrFilhosBr = 1, "S", "N")

                        .defMotoraInfoDefic = If(oCadPes.CR_PFIESDeficDeMotora = 1, "S", "N")
                        .defVisualInfoDefic = If(oCadPes.CR_PFIESDeficDeVisual = 1, "S", "N")
                        .defAuditivaInfoDefic = If(oCadPes.CR_PFIESDeficDeAuditiva = 1, "S", "N")
                        .defMentalInfoDefic = If(oCadPes.CR_PFIESDeficDeMental = 1, "S", "N")
                        .defIntelectualInfoDefic = If(oCadPes.CR_PFIESDeficDeIntelectual = 1, "S", "N")
                        .reabilitacaoInfoDefic = If(oCadPes.CR_PFIESDeficReabilitado = 1, "S", "N")
                        .ObservacaoInfoDefic = ESO_Valida_Texto(ByVal6(oCadPes.CR_PFIESDeficObservacao), 255)

                        .trabAposentado = If(oCadPes.CR_PFFEStrabAposentado = 1, "S", "N")

                        .fonePrincipalContato = ESO_Valida_Texto(ByVal6(oCadPes.CR_PESTelefone), 13)
                        .foneAlternativoContato = ESO_Valida_Texto(ByVal6(oCadPes.CR_PESTelCelular), 13)
                        .emaiPrincipalContato = ESO_Valida_Texto(ByVal6(oCadPes.CR_PESEmail), 60)
                        .emaiAlternativoContato = ""

                        'Dados do Colaborador com COTA PNE
                        bExisteRet = oModObj.CR_f77CotaPNEBusca(rsPessoa.Fields("mteCodPessoa").Value, sTpCotaPesdPessoa)
                        ' The PNE quota lookup fills sTpCotaPesdPessoa, and only the value "1"
                        ' marks the person as counted in the quota.
                        .infoCota = If(sTpCotaPesdPessoa = "1", "S", "N")

                        ' The admission date is set here for types 1, 2 and 4. Types 3 and 8 set
                        ' it in their own block further down, so every event type ends up with it.
                        If mTipoEvento = 1 Or mTipoEvento = 2 Or mTipoEvento = 4 Then
                            .DtAdmissao = CStr(oCadPes.CR_PFUDtInicioContrato)
                        End If

                        .codCateg = oCadPes.CR_PFUESCodCateg
                        .vlrSalFixo = oCadPes.CR_PFFValorSalario
                        ' The salary unit and the variable-salary description are translated
                        ' through the shared module's code tables, and the description is capped
                        ' at 255 characters.
                        .unidSalFixo = oModObj.CR_fGetTipoSalESocial(oCadPes.CR_PFUTipoSalario)
                        .descSalVariavel = ESO_Valida_Texto(oModObj.CR_fGetDescrCarac("TIPOSAL", ByVal6(oCadPes.CR_PFFESUnidSalVariavel)), 255)

                        .natAtividade = oCadPes.CR_PFFESNatAtividade

                        .CodCargo = ESO_Valida_Texto(ByVal6(oCadPes.CR_PFFCodCargo), 30)

                        ' The job function is taken from the cargo/salary history as of the month
                        ' end in Parametro, and only sCodFuncaoAtual is stored on the record.
                        Call fGetDataAltHistCargoSalarioGratif(ByVal6(rsPessoa.Fields("mteCodPessoa").Value), Parametro, oTipoPesSocial, sCodFuncao, 1, nTipoKey, sCodFuncaoAtual)
                        .CodFuncao = sCodFuncaoAtual

                        .mesdataBase = oModObj.CR_f77GetMesDataBase(oCadPes.CR_PFFCodSindicato)
                        .cnpjSindCategProf = ESO_Valida_Texto(oModObj.CR_fGetCNPJSind(ByVal6(oCadPes.CR_PFFCodSindicato)), 14)

                        ' The FGTS option depends only on whether the option date is a valid date:
                        ' a valid date gives optanteFGTS 1 with that date, otherwise 0 and a blank
                        ' date.
                        If IsDate6(oCadPes.CR_PFFFGTSDataOpcao) Then
                            .optanteFGTS = 1
                            .dtOpcaoFGTS = CStr(oCadPes.CR_PFFFGTSDataOpcao)
                        Else
                            .optanteFGTS = 0
                            .dtOpcaoFGTS = ""
                        End If

                        If (mTipoEvento = 1) Or (mTipoEvento = 8) Then
                            .cadIni = "S"
                        Else
                            .cadIni = "N"
                        End If

                        ' Initial-load types also record the absence in force at the month end, as
                        ' returned by pSePessTemAfast, together with the termination date.
                        If (mTipoEvento = 1) Or (mTipoEvento = 8) Then

                            'Motivo de Afastamento
                            Call pSePessTemAfast(rsPessoa.Fields("mteCodPessoa").Value, Parametro, dtIniAfast, sCodMotAfast)

                            .CodMotAfast = sCodMotAfast
                            .dtIniAfast = CStr(dtIniAfast)

                            'Data Rescisão
                            .dtDeslig = CStr(oCadPes.CR_PFFDtRescisao)
                        End If

                        ' Types 1 and 2 fill the employment-contract group: regimes, admission
                        ' data, temporary and apprentice inscriptions, statutory dates and the
                        ' contract term. nrRecINfPrelim looks up a preliminary-registration
                        ' receipt from the DtAdmissao set above, so that date must be filled
                        ' before this block runs.
                        If mTipoEvento = 1 Or mTipoEvento = 2 Then
                            .tpRegimeTrab = oCadPes.CR_PFFESTpRegimeTrab
                            .tpRegimePrev = oCadPes.CR_PFFESTpRegimePrev
                            .nrRecINfPrelim = BuscaReciboInfPrelim(.DtAdmissao)
                            .tpAdmissao = oCadPes.CR_PFFESTpAdmissao
                            .indAdmissao = oCadPes.CR_PFFESIndAdmissao
                            .indPrimeiroEmprego = If(oCadPes.CR_PFFESIndPrimeiroEmprego = 1, "S", "N")
                            .tpRegimeJor = oCadPes.CR_PFFESTpRegimeJor
                            .hipLeg = oCadPes.CR_PFFESmotivoContratacao
                            .justContr = ESO_Valida_Texto(ByVal6(oCadPes.CR_pffESJustifContr), 999)
                            .tpInclContr = oCadPes.CR_pffESTipoInclContrato

                            .tpInscrAlocTemp = Val(sTpInscrEmpregTomador)
                            .nrInscrAlocTemp = ESO_Valida_Texto(sNrInscEmpregTomador, 14)

                            .tpInscrTomaServ = oCadPes.CR_pffESTpInscrEstabVinc
                            .nrInscrTomaServ = oCadPes.CR_pffESNrInscrEstabVinc

                            .cpfTrabSubstituidoTemp = ESO_Valida_Texto(ByVal6(oCadPes.CR_PFFEScpfSubstituido), 11)
                            .matricTrabSubstituidoTemp = ESO_Valida_Texto(ByVal6(oCadPes.CR_PFFESmatricTrabSubstituido), 30)

                            .tpInscrAprend = oCadPes.CR_pffESTAprdTpInscr
                            .nrInscrAprend = oCadPes.CR_pffESTAprdNrInscr

                            .indProvimEstat = oCadPes.CR_PFFESIndProvim
                            .tpProvEstat = oCadPes.CR_PFFESTpProvim
                            .dtNomeacaoEstat = CStr(oCadPes.CR_PFFESDtNomeacao)
                            .dtPosseEstat = CStr(oCadPes.CR_PFFESDtPosse)
                            .dtExercicioEstat = CStr(oCadPes.CR_PFFESDtExercicio)
                            .tpPlanRP = oCadPes.CR_pffESTTpPlanRP
                            .nrProcJud = oCadPes.CR_PFFESProcJud
                            .codCarreira = ""
                            .dtIngrCarr = CStr(oCadPes.CR_pffESDtIngrCarreira)

                            ' The contract term is checked against the typed date in
                            ' sCodAtualizado, not the month end. When TpContrato is not 1, the end
                            ' date is kept if it falls on or after that date; otherwise the
                            ' extension date is tried under the same test. When neither qualifies,
                            ' the contract is reported as type 1 with no end date. For example,
                            ' with the typed date on the 15th, an end date on the 10th and an
                            ' extension on the 30th, dtTermino becomes the extension date.
                            .TpContrato = Val(oModObj.CR_fGetTipoContrESocial(oCadPes.CR_PFUTipoContrato))
                            If .TpContrato = 1 Then
                                .dtTermino = ""
                            Else
                                If IsDate6(oCadPes.CR_PFUDtTerminoContrato) Then
                                    If DateDiff6("d", oCadPes.CR_PFUDtTerminoContrato, sCodAtualizado) <= 0 Then
                                        .dtTermino = CStr(oCadPes.CR_PFUDtTerminoContrato)
                                    Else
                                        If IsDate6(oCadPes.CR_PFUDtTermProrrogContr) Then
                                            If DateDiff6("d", oCadPes.CR_PFUDtTermProrrogContr, sCodAtualizado) <= 0 Then
                                                .dtTermino = CStr(oCadPes.CR_PFUDtTermProrrogContr)
                                            Else
                                                .TpContrato = 1
                                                .dtTermino = ""
                                            End If
                                        Else
                                            .TpContrato = 1
                                            .dtTermino = ""
                                        End If
                                    End If
                                Else
                                    If IsDate6(oCadPes.CR_PFUDtTermProrrogContr) Then
                                        If DateDiff6("d", oCadPes.CR_PFUDtTermProrrogContr, sCodAtualizado) <= 0 Then
                                            .dtTermino = CStr(oCadPes.CR_PFUDtTermProrrogContr)
                                        Else
                                            .TpContrato = 1
                                            .dtTermino = ""
                                        End If
                                    Else
                                        .TpContrato = 1
                                        .dtTermino = ""
                                    End If
                                End If
                            End If

                            ' clauAsseg is filled only when TpContrato is still not 1 after that
                            ' adjustment, so a contract whose dates have lapsed loses its clause
                            ' as well.
                            If .TpContrato <> 1 Then
                                .clauAsseg = oModObj.CR_fGetTipoContrClauAsseg(oCadPes.CR_PFUTipoContrato)
                            Else
                                .clauAsseg = ""
                            End If

                            ' With journey regime 1, the person's schedule must exist or the
                            ' person is skipped. For other regimes, oHorar is queried with an
                            ' empty schedule code, and the working-condition fields below still
                            ' read whatever oHorar then holds.
                            If oCadPes.CR_PFFESTpRegimeJor = 1 Then
                                With oHorar
                                    .CodEmpresa = P_EmpHorar
                                    .CodHorario = oCadPes.CR_PFFCodHorario
                                    .CodGrupo = ""
                                    .TotalSet = False
                                    .MontaSet()

                                    If .Retorno Then
                                        If Microsoft.VisualBasic.Right(App6.Path, 4) <> "\PRJ" Then
                                            MsgBox6("Horário inexistente para o colaborador no cadastro! " & rsPessoa.Fields("mteNroMatrExterno").Value & _
                                                "-" & rsPessoa.Fields("mteNomeExtenso").Value & " (Cód.Pessoa: " & rsPessoa.Fields("mteCodPessoa").Value & _
                                                ")", MsgBoxStyle.Critical, "Crítica")
                                        End If
                                        GoTo ProxPessoa
                                    End If
                                End With
                            Else
                                With oHorar
                                    .CodEmpresa = P_EmpHorar
                                    .CodHorario = ""
                                    .CodGrupo = ""
                                    .TotalSet = False
                                    .MontaSet()

                                End With
                            End If

                            ' Categories 104 and 106 describe the workplace with the GRPS address
                            ' and add the previous-employer data. Every other category uses the
                            ' employer inscription chosen from the recolhimento type, capped at 15
                            ' characters.
                            If .codCateg <> "104" And .codCateg <> "106" Then
                                .tpInscricaoLocTrab = sTipoInscEmpregador
                                .nrInscricaoLocTrab = ESO_Valida_Texto(sNrInscEmpregador, 15)
                            Else
                                .tpLogradLocTrabDom = ESO_Valida_Texto(oModObj.CR_fGetCodPteCarac("TPLOGRAD", ByVal6(oGRPS.CodTipoLogradouro), 0), 4)
                                .dscLogradLocTrabDom = ESO_Valida_Texto(ByVal6(oGRPS.EndRuaCEI), 80)
                                .nrLogradLocTrabDom = ESO_Valida_Texto(ByVal6(oGRPS.EndNumeroCEI), 10)
                                .complementoLocTrabDom = ESO_Valida_Texto(ByVal6(oGRPS.EndComplemCEI), 30)
                                .bairroLocTrabDom = ESO_Valida_Texto(ByVal6(oGRPS.EndBairroCEI), 60)
                                .cepLocTrabDom = oGRPS.EndCEPCEI
                                .codMunicLocTrabDom = oGRPS.CodMunIBGE
                                .ufLocTrabDom = ESO_Valida_Texto(ByVal6(oGRPS.EndEstadoCEI), 2)

                                .cpfSubstituidoDom = ESO_Valida_Texto(ByVal6(oCadPes.CR_PFFESCNPJEmpregadorAnterior), 11)
                                .matricAntDom = ESO_Valida_Texto(ByVal6(oCadPes.CR_PFFESMatriculaAnterior), 30)
                                .dtTransfDom = CStr(oCadPes.CR_PFFESInicioVinculo)
                            End If

                            'Condição de Trabalho
                            .qtdHorasTF = 0.0#
                            ' Weekly hours come from information 1 of the schedule group that
                            ' holds the person's schedule, and they are stored with two decimals,
                            ' so 44 is written as 44 followed by two zero decimals.
                            sCodGrupoHor = oModObj.CR_f76GetCodGrupoHorario(P_EmpHorar, oCadPes.CR_PFFCodHorario)
                            horas = oModObj.CR_f76GetInfGrupoHorario(P_EmpHorar, sCodGrupoHor, 1)
                            .qtdHorasTF = Format6(horas, "#0.00")
                            ' The jornada type is remapped: 4 becomes 9, 5 and 6 become 1, and
                            ' other values pass through. The description is filled only when the
                            ' schedule's own type is 9, so a type 4 remapped to 9 gets no
                            ' description.
                            .tpJornadaTF = oHorar.ESTipoJornada

                            If oHorar.ESTipoJornada = 4 Or oHorar.ESTipoJornada = 5 Or oHorar.ESTipoJornada = 6 Then
                                .tpJornadaTF = 1
                            End If
                            If oHorar.ESTipoJornada = 4 Then
                                .tpJornadaTF = 9
                            End If
                            If oHorar.ESTipoJornada = 9 Then
                                .dscTpJornadaTF = ESO_Valida_Texto(ByVal6(oHorar.RegRevezamento), 100)
                            Else
                                .dscTpJornadaTF = ""
                            End If

                            ' All day codes are cleared before the loop, so days without a jornada
                            ' stay blank.
                            .tmpParc = CStr(oHorar.TipoJornada)
                            .codJornadaSegTFix = ""
                            .codJornadaTerTFix = ""
                            .codJornadaQuaTFix = ""
                            .codJornadaQuiTFix = ""
                            .codJornadaSexTFix = ""
                            .codJornadaSabTFix = ""
                            .codJornadaDomTFix = ""
                            .codJornadaDiaVarTFix = ""

                            ' Variable-day schedules read their day rows with MontaSetDiaVariavel
                            ' and then LeProximo. Fixed schedules call BuscaJornadaseSocial
                            ' repeatedly, starting from CtrFaseGer 0. Both loops run until Retorno
                            ' is non-zero.
                            oHorarDia.CodEmpresa = P_EmpHorar
                            oHorarDia.CodHorario = oHorar.CodHorario
                            oHorarDia.TotalSet = True

                            If oHorar.ESHorDiaVariavel = 1 Then
                                oHorarDia.MontaSetDiaVariavel()
                            Else
                                oHorarDia.CtrFaseGer = 0
                                oHorarDia.BuscaJornadaseSocial()
                            End If

                            ' For variable days, each row appends the schedule code, "-12_" and
                            ' the weekday, separated by semicolons: schedule A1 with days 2 and 3
                            ' gives "A1-12_2;A1-12_3". For fixed days, each digit 1 to 7 found in
                            ' CodJorESocial selects one of the Seg to Dom fields in that order.
                            ' That field becomes the schedule code, "-12_" and the whole code, and
                            ' a later row containing the same digit overwrites it. A code "12345"
                            ' fills the Seg to Sex fields.
                            Do While oHorarDia.Retorno = 0
                                If oHorar.ESHorDiaVariavel = 1 Then
                                    .codJornadaDiaVarTFix = .codJornadaDiaVarTFix & If(.codJornadaDiaVarTFix <> "", ";", "") & oHorar.CodHorario & "-12_" & CStr(oHorarDia.DiaSemana)
                                Else
                                    If InStr(oHorarDia.CodJorESocial, "1") Then
                                        .codJornadaSegTFix = oHorar.CodHorario & "-12_" & oHorarDia.CodJorESocial
                                    End If

                                    If InStr(oHorarDia.CodJorESocial, "2") Then
                                        .codJornadaTerTFix = oHorar.CodHorario & "-12_" & oHorarDia.CodJorESocial
                                    End If

                                    If InStr(oHorarDia.CodJorESocial, "3") Then
                                        .codJornadaQuaTFix = oHorar.CodHorario & "-12_" & oHorarDia.CodJorESocial
                                    End If

                                    If InStr(oHorarDia.CodJorESocial, "4") Then
                                        .codJornadaQuiTFix = oHorar.CodHorario & "-12_" & oHorarDia.CodJorESocial
                                    End If

                                    If InStr(oHorarDia.CodJorESocial, "5") Then
                                        .codJornadaSexTFix = oHorar.CodHorario & "-12_" & oHorarDia.CodJorESocial
                                    End If

                                    If InStr(oHorarDia.CodJorESocial, "6") Then
                                        .codJornadaSabTFix = oHorar.CodHorario & "-12_" & oHorarDia.CodJorESocial
                                    End If

                                    If InStr(oHorarDia.CodJorESocial, "7") Then
                                        .codJornadaDomTFix = oHorar.CodHorario & "-12_" & oHorarDia.CodJorESocial
                                    End If
                                End If
                                If oHorar.ESHorDiaVariavel = 0 Then
                                    oHorarDia.BuscaJornadaseSocial()
                                Else
                                    oHorarDia.LeProximo()
                                End If

                            Loop

                            .cnpjSindTrabalhador = ESO_Valida_Texto(oModObj.CR_fGetCNPJSind(ByVal6(oCadPes.CR_PFFCodSindicato)), 14)
                            .nrProcJudAlvJud = ESO_Valida_Texto(ByVal6(oCadPes.CR_PFFESProcJud), 20)
                            .objDet = oCadPes.CR_PFUESDesMotCtrPrazo

                            .cpfAntMD = ""
                            .matricAntMD = ""
                            .dtAltCPFMD = ""
                            .observacaoMD = ""

                            ' The previous employer's inscription type is deduced from the trimmed
                            ' length: empty gives 0, 14 or more characters gives 1, and anything
                            ' shorter gives 2, so an 11-digit CPF gives 2.
                            If Len6(Trim(oCadPes.CR_PFFESCNPJEmpregadorAnterior)) = 0 Then
                                .tpInscAnt = 0
                            ElseIf Len6(Trim(oCadPes.CR_PFFESCNPJEmpregadorAnterior)) >= 14 Then
                                .tpInscAnt = 1
                            Else
                                .tpInscAnt = 2
                            End If

                            .cnpjEmpregadorAnterior = ESO_Valida_Texto(ByVal6(oCadPes.CR_PFFESCNPJEmpregadorAnterior), 14)
                            .dtInicioVinculoEmprAnterior = CStr(oCadPes.CR_PFFESInicioVinculo)
                            .matriculaEmpregadorAnterior = ESO_Valida_Texto(ByVal6(oCadPes.CR_PFFESMatriculaAnterior), 30)
                            .observacaoEmprAnterior = ESO_Valida_Texto(ByVal6(oCadPes.CR_PFFESObsVincAnterior), 255)
                            ' The 21 observation slots are cleared first and filled only when
                            ' company eSocial parameter 7 is "S".
                            .obsContrTrab0 = ""
                            .obsContrTrab1 = ""
                            .obsContrTrab2 = ""
                            .obsContrTrab3 = ""
                            .obsContrTrab4 = ""
                            .obsContrTrab5 = ""
                            .obsContrTrab6 = ""
                            .obsContrTrab7 = ""
                            .obsContrTrab8 = ""
                            .obsContrTrab9 = ""
                            .obsContrTrab10 = ""
                            .obsContrTrab11 = ""
                            .obsContrTrab12 = ""
                            .obsContrTrab13 = ""
                            .obsContrTrab14 = ""
                            .obsContrTrab15 = ""
                            .obsContrTrab16 = ""
                            .obsContrTrab17 = ""
                            .obsContrTrab18 = ""
                            .obsContrTrab19 = ""
                            .obsContrTrab20 = ""

                            If oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 7) = "S" Then
                                ' The observation and the toxicology exam history are joined with
                                ' two spaces, trimmed, and cut into consecutive 255-character
                                ' slices starting at positions 1, 256, 511 and so on (1 + 255 ×
                                ' n). Text beyond 21 slices, or 5355 characters, is dropped, and
                                ' slices past the end of the text are empty.
                                sComparadorArquivos = ""

                                sComparadorArquivos = sComparadorArquivos & oCadPes.CR_PFUObservacao
                                sComparadorArquivos = sComparadorArquivos & Space(2) & oModObj.CR_f77GetHistExamToxic(rsPessoa.Fields("mteCodPessoa").Value)
                                sComparadorArquivos = Trim(sComparadorArquivos)

                                .obsContrTrab0 = VB.Left(sComparadorArquivos, 255)
                                .obsContrTrab1 = Mid(sComparadorArquivos, 256, 255)
                                .obsContrTrab2 = Mid(sComparadorArquivos, 511, 255)
                                .obsContrTrab3 = Mid(sComparadorArquivos, 766, 255)
                                .obsContrTrab4 = Mid(sComparadorArquivos, 1021, 255)
                                .obsContrTrab5 = Mid(sComparadorArquivos, 1276, 255)
                                .obsContrTrab6 = Mid(sComparadorArquivos, 1531, 255)
                                .obsContrTrab7 = Mid(sComparadorArquivos, 1786, 255)
                                .obsContrTrab8 = Mid(sComparadorArquivos, 2041, 255)
                                .obsContrTrab9 = Mid(sComparadorArquivos, 2296, 255)
                                .obsContrTrab10 = Mid(sComparadorArquivos, 2551, 255)
                                .obsContrTrab11 = Mid(sComparadorArquivos, 2806, 255)
                                .obsContrTrab12 = Mid(sComparadorArquivos, 3061, 255)
                                .obsContrTrab13 = Mid(sComparadorArquivos, 3316, 255)
                                .obsContrTrab14 = Mid(sComparadorArquivos, 3571, 255)
                                .obsContrTrab15 = Mid(sComparadorArquivos, 3826, 255)
                                .obsContrTrab16 = Mid(sComparadorArquivos, 4081, 255)
                                .obsContrTrab17 = Mid(sComparadorArquivos, 4336, 255)
                                .obsContrTrab18 = Mid(sComparadorArquivos, 4591, 255)
                                .obsContrTrab19 = Mid(sComparadorArquivos, 4846, 255)
                                .obsContrTrab20 = Mid(sComparadorArquivos, 5101, 255)
                            End If

                            If mTipoEvento = 2 Then
                                iCodMedico = oModObj.CR_f77BuscaMedicoResp(oFilial.CodEmpresa, oFilial.NroFilial)
                                Call ESO_Valida_Texto(oModObj.CR_f77GetNrCrmMedico(P_EmpExMed, iCodMedico), 60)
                                Call oModObj.CR_f77GetUfCrmMedico(P_EmpExMed, iCodMedico)
                                With oSauASO
                                    .CodEmpresa = oFilial.CodEmpresa
                                    .CodPessoa = rsPessoa.Fields("mteCodPessoa").Value
                                    .TotalSet = True
                                    .MontaSetSauExames()
                                End With
                            End If
                        ElseIf mTipoEvento = 3 Or mTipoEvento = 8 Then
                            .DtAdmissao = CStr(oCadPes.CR_PFUDtInicioContrato)

                            If .ESTipoCategoria = 5 Then
                                .codCategOrigemTSVDS = oCadPes.CR_PFFESMSCategOrigem
                                .cnpjOrigemTSVDS = ESO_Valida_Texto(ByVal6(oCadPes.CR_PFFESMSCNPJOrigem), 14)
                                .dtAdmissaoOrigemTSVDS = CStr(oCadPes.CR_PFFESMSDtAdmissaoOrigem)
                                .matricOrigemTSVDS = ESO_Valida_Texto(ByVal6(oCadPes.CR_PFFESMSMatricOrigem), 30)
                            ElseIf .ESTipoCategoria = 6 Then
                                .categOrigemCedente = oCadPes.CR_PFFESCECategOrigem
                                .cnpjCedente = ESO_Valida_Texto(ByVal6(oCadPes.CR_PFFESCNPJCedente), 14)
                                .matriculaCedente = ESO_Valida_Texto(ByVal6(oCadPes.CR_PFFESMatriculaCedente), 30)
                                .dtAdmissaoCedente = CStr(oCadPes.CR_PFFESAdmissaoCedente)
                                .infoOnusCedente = oCadPes.CR_PFFESInfoOnusCedente

                                'Regime de trabalho e regime previdenciário do trabalhador cedido
                                bExisteRet = oModObj.CR_f77BuscaComplTrabCed(rsPessoa.Fields("mteCodPessoa").Value, iRegTrabCedT, iRegPrevCed)
                                .tpRegTrabCedente = iRegTrabCedT
                                .tpRegPrevCedente = iRegPrevCed

                            ElseIf .ESTipoCategoria = 8 Then
                                ' Internship nature 1 maps to "O", 2 maps to "N", and anything
                                ' else maps to blank.
                                If oCadPes.CR_PFFESESNatEstagio = 1 Then
                                    .natEstagioTSVES = "O"
                                ElseIf oCadPes.CR_PFFESESNatEstagio = 2 Then
                                    .natEstagioTSVES = "N"
                                Else
                                    .natEstagioTSVES = ""
                                End If

                                .nivEstagioTSVES = CStr(oCadPes.CR_PFFESESNivEstagio)

                                .areaAtuacaoTSVES = ESO_Valida_Texto(ByVal6(oCadPes.CR_PFFESESAreaAtuacao), 50)
                                .nrApoliceTSVES = ESO_Valida_Texto(ByVal6(oCadPes.CR_PFFESESNrApolice), 30)
                                .vlrBolsaTSVES = oCadPes.CR_PFFESESVlrBolsa
                                .dtPrevistoTerminoTSVES = CStr(oCadPes.CR_PFFESESDtPrevistaTermino)

                                ' School and agent details are copied only when their lookups
                                ' succeed with Retorno 0; otherwise those fields are not set here.
                                oInstEns.CodInstEnsino = oCadPes.CR_PFFESESCodInstEnsino
                                oInstEns.TotalSet = False
                                oInstEns.MontaSet()
                                If oInstEns.Retorno = 0 Then
                                    .cnpjInstEnsinoTSVES = ESO_Valida_Texto(ByVal6(oInstEns.CNPJInstEnsino), 14)
                                    .nomeRazaoInstEnsTSVES = ESO_Valida_Texto(ByVal6(oInstEns.NomeInstEnsino), 100)
                                    .descLogradouroInstEnsTSVES = ESO_Valida_Texto(ByVal6(oInstEns.DescLogradouroInst), 80)
                                    .nrLogradouroInstEnsTSVES = ESO_Valida_Texto(ByVal6(oInstEns.NrLogradouroInst), 10)
                                    .bairroInstEnsTSVES = ESO_Valida_Texto(ByVal6(oInstEns.BairroInst), 60)
                                    .cepInstEnsTSVES = oInstEns.CEPInst
                                    .codMunicipioInstEnsTSVES = oInstEns.CodMunicipioInst
                                    .ufAgIntTSVES = oInstEns.UFInst
                                End If

                                oAgInt.CodAgenteIntegr = oCadPes.CR_PFFESESCodAgenteIntegracao
                                oAgInt.TotalSet = False
                                oAgInt.MontaSet()
                                If oAgInt.Retorno = 0 Then
                                    .cnpjAgIntTSVES = ESO_Valida_Texto(ByVal6(oAgInt.CNPJAgenteIntegr), 14)
                                    .nomeRazaoAgIntTSVES = ESO_Valida_Texto(ByVal6(oAgInt.NomeAgenteIntegr), 100)
                                    .descLogradouroAgIntTSVES = ESO_Valida_Texto(ByVal6(oAgInt.DescLogradouroAgent), 80)
                                    .nrLogradouroAgIntTSVES = ESO_Valida_Texto(ByVal6(oAgInt.NrLogradouroAgent), 10)
                                    .bairroAgIntTSVES = ESO_Valida_Texto(ByVal6(oAgInt.BairroAgent), 60)
                                    .cepAgIntTSVES = oAgInt.CEPAgent
                                    .codMunicipioAgIntTSVES = oAgInt.CodMunicipioAgent
                                    .ufAgIntTSVES = oAgInt.UFAgent
                                End If

                                .cpfCoordenadorTSVES = oCadPes.CR_PFFESESCoordEstagioCPF
                                .nomeCoordenadorTSVES = oCadPes.CR_PFFESESCoordEstagioNome
                            End If
                        End If

                        .indTetoRGPS = If(oCadPes.CR_PFFESIdTetoRegGeral = 1, "S", "N")
                        .indAbonoPerm = If(oCadPes.CR_PFFESIdAbPerman = 1, "S", "N")
                        .indParcRemun = If(oCadPes.CR_PFFESIdCtrParcRem = 1, "S", "N")
                        .indRemunCargo = If(oCadPes.CR_PFFESIdRemCrgCedente = 1, "S", "N")

                        .dtIngSvPub = oCadPes.CR_pffESDtIngrCarreira
                        .dtIniAbono = oCadPes.CR_PFFESDtAbPerman
                        .dtIniParc = oCadPes.CR_PFFESDtCtrParcRem
                        ' The cargo entry date is looked up only when tpRegimeTrab is 2; in every
                        ' other case it is blank.
                        If .tpRegimeTrab = 2 Then 'Estatutário
                            .dtIngrCargo = oModObj.CR_f77GetDataIngressoCargo(ByVal6(rsPessoa.Fields("mteNroMatrExterno").Value), ByVal6(oCadPes.CR_PFFCodCargo))
                        Else
                            .dtIngrCargo = ""
                        End If

                        ' The cession start is the absence with motive code "19" in force at the
                        ' month end, looked up the same way as the initial-load absence above.
                        Call pSePessTemAfast(rsPessoa.Fields("mteCodPessoa").Value, Parametro, dtIniCessao, "19")
                        .dtIniCessao = dtIniCessao
                        .tpPlanRP = oCadPes.CR_pffESTTpPlanRP

                        ' ExcluiVinc and BuscaChave run before the event id is built from the
                        ' inscription and the event code. iReg is incremented, and the record is
                        ' saved last with Salva(1).
                        .ExcluiVinc()
                        .BuscaChave()

                        'Identificação do Evento
                        .idEvento = oModObj.CR_f77GetIdEvento(Val(sTipoEmpresa), .nrInscricao, ByVal6(.Evento))

                        iReg = iReg + 1

                        .nrReciboRetorno = ""

                        .Salva(1)

                    End With

                    'Dados do Dependente
                    With oDep
                        ' Dependents are read by the internal person code. Only those whose
                        ' eSocial type is neither "" nor "00" are saved, each stamped with the
                        ' same DataChave and HoraChave and carrying the parent's chvIdentificacao.
                        ' CodPessoa here is the internal code, unlike on the parent record.
                        .CodPessoa = rsPessoa.Fields("mteCodPessoa").Value
                        .TotalSet = True
                        .MontaSet()
                        Do While .Retorno = 0

                            If .ESTpDepESocial <> "" And .ESTpDepESocial <> "00" Then
                                With oEsoS2100Dep
                                    .DataGeracao = DataChave
                                    .HoraGeracao = HoraChave
                                    .CodEmpresa = oFilial.CodEmpresa
                                    .NroFilial = oFilial.NroFilial
                                    .cpfTrab = oCadPes.CR_PFICPFNumeroDigito

                                    Select Case oCadPes.CR_PFUESCodCateg
                                        Case "901", "903", "904"
                                            .nisTrab = ""
                                        Case Else
                                            .nisTrab = oCadPes.CR_PFIPISNumeroDigito
                                    End Select

                                    .CodPessoa = rsPessoa.Fields("mteCodPessoa").Value
                                    .chvIdentificacao = rsPessoa.Fields("mteCodPessoa").Value & "_1"
                                    ' The dependent's matricula always uses the external number,
                                    ' whatever global parameter 1 selects for the parent.
                                    .matricula = CStr(rsPessoa.Fields("mteNroMatrExterno").Value)

                                    .NroDependente = oDep.NroDepend
                                    .tpDep = oDep.ESTpDepESocial
                                    .nomeDep = ESO_Valida_Texto(ByVal6(oDep.NomeDepend), 60)
                                    .dtNascto = oDep.DataNascDep
                                    .cpfDep = ESO_Valida_Texto(ByVal6(oDep.CPFNumeroDigito), 11)

                                    .sexoDep = If(oDep.SexoDepend = "1", "F", "M")
                                    ' Each age test subtracts the limit in years from the month
                                    ' end and keeps dependents born on or after that day. With a
                                    ' limit of 21, a dependent born exactly 21 years before the
                                    ' month end gives "S", and one born a day earlier gives "N".
                                    ' For depRPPS, a zero limit without the permanent flag
                                    ' compares against the month end itself, so only a birth on or
                                    ' after it gives "S".
                                    If oDep.ESDepPrevid = 1 Then
                                        If oDep.ESDepPrevidPermanente = 1 Then
                                            .depRPPS = "S"
                                        Else
                                            iIdadeLim = oDep.ESDepPrevidIdadeLim
                                            dtLimiteIdade = DateAdd6("yyyy", iIdadeLim * -1, Parametro)
                                            If Format6(oDep.DataNascDep, "yyyy/mm/dd") >= Format6(dtLimiteIdade, "yyyy/mm/dd") Then
                                                .depRPPS = "S"
                                            Else
                                                .depRPPS = "N"
                                            End If
                                        End If
                                    Else
                                        .depRPPS = "N"
                                    End If
                                    ' The IRRF and family-allowance flags need their validity flag
                                    ' first. A limit above 0 applies the age test, and a limit of
                                    ' 0 means no age cap, giving "S".
                                    If oDep.ValidoIRRF = True Then
                                        If oDep.IdadeLimiteIRRF > 0 Then
                                            iIdadeLim = oDep.IdadeLimiteIRRF
                                            dtLimiteIdade = DateAdd6("yyyy", iIdadeLim * -1, Parametro)
                                            If Format6(oDep.DataNascDep, "yyyy/mm/dd") >= Format6(dtLimiteIdade, "yyyy/mm/dd") Then
                                                .depIRRF = "S"
                                            Else
                                                .depIRRF = "N"
                                            End If
                                        Else
                                            .depIRRF = "S"
                                        End If
                                    Else
                                        .depIRRF = "N"
                                    End If
                                    If oDep.ValidoSalFam = True Then
                                        If oDep.IdadeLimiteSF > 0 Then
                                            iIdadeLim = oDep.IdadeLimiteSF
                                            dtLimiteIdade = DateAdd6("yyyy", iIdadeLim * -1, Parametro)
                                            If Format6(oDep.DataNascDep, "yyyy/mm/dd") >= Format6(dtLimiteIdade, "yyyy/mm/dd") Then
                                                .depSF = "S"
                                            Else
                                                .depSF = "N"
                                            End If
                                        Else
                                            .depSF = "S"
                                        End If
                                    Else
                                        .depSF = "N"
                                    End If
                                    ' depFinsPrev repeats the RPPS rule with two differences: a
                                    ' limit of 0 gives "S", and the permanent flag forces "S"
                                    ' afterwards, even when the age test failed or the
                                    ' previdenciary flag is off.
                                    If oDep.ESDepPrevid = 1 Then
                                        If oDep.ESDepPrevidIdadeLim > 0 Then
                                            iIdadeLim = oDep.ESDepPrevidIdadeLim
                                            dtLimiteIdade = DateAdd6("yyyy", iIdadeLim * -1, Parametro)
                                            If Format6(oDep.DataNascDep, "yyyy/mm/dd") >= Format6(dtLimiteIdade, "yyyy/mm/dd") Then
                                                .depFinsPrev = "S"
                                            Else
                                                .depFinsPrev = "N"
                                            End If
                                        Else
                                            .depFinsPrev = "S"
                                        End If
                                    Else
                                        .depFinsPrev = "N"
                                    End If
                                    If oDep.ESDepPrevidPermanente = 1 Then
                                        .depFinsPrev = "S"
                                    End If

                                    ' Incapacity codes 1, 2 and 3 mark the dependent as incapable;
                                    ' any other value gives "N".
                                    .incTrab = If(oDep.ESIncapFisicaMental = 1 Or oDep.ESIncapFisicaMental = 2 Or oDep.ESIncapFisicaMental = 3, "S", "N")

                                    .BuscaChave()
                                    .Salva(1)
                                End With
                            End If

                            .LeProximo()
                        Loop
                    End With
' Every skip jumps here, so a skipped person gets no record and no dependents. That person is
' still counted in lNroLinArqIdent and, in environment 2, in iTotCarencia.
ProxPessoa:
                    rsPessoa.MoveNext()
                Loop
ProxFilial:
                ' After each branch, the recordset is closed and the bar advances by the branch
                ' share. Type 8 has no branch in these progress updates, so only the title line
                ' changes for it.
                rsPessoa.Close()
                iCtrFilial = iCtrFilial + 1
                With oProgresso
                    .CR_iTituloProcesso = "Processando ...Filial: " & CStr(oFilial.NroFilial)
                    If mTipoEvento = 1 Then
                        .CR_SetProgresso("Cadastramento Inicial do Vínculo (S-2200)...", CShort(iCtrFilial * dPosIni))
                    ElseIf mTipoEvento = 2 Then
                        .CR_SetProgresso("Admissões (S-2200)...", CShort(iCtrFilial * dPosIni))
                    ElseIf mTipoEvento = 3 Then
                        .CR_SetProgresso("Trabalhador Sem Vínculo (S-2300)...", CShort(iCtrFilial * dPosIni))
                    ElseIf mTipoEvento = 4 Then
                        .CR_SetProgresso("Admissões Preliminares (S-2190)...", CShort(iCtrFilial * dPosIni))
                    End If
                End With

                ' When people were selected and as many rows have been reached as people selected,
                ' the bar jumps to 100 and the remaining branches are skipped. With 2 selected
                ' people both found in the first branch, lNroLinArqIdent is 2 after it and the
                ' loop ends. Without a selection UBound6 is 0, so this never triggers.
                If lNroLinArqIdent <> 0 And lNroLinArqIdent = UBound6(lMatrPrest) Then
                    If mTipoEvento = 1 Then
                        oProgresso.CR_SetProgresso("Cadastramento Inicial do Vínculo (S-2200)...", 100)
                        Exit Do
                    ElseIf mTipoEvento = 2 Then
                        oProgresso.CR_SetProgresso("Admissões (S-2200)...", 100)
                        Exit Do
                    ElseIf mTipoEvento = 3 Then
                        oProgresso.CR_SetProgresso("Trabalhador Sem Vínculo (S-2300)...", 100)
                        Exit Do
                    ElseIf mTipoEvento = 4 Then
                        oProgresso.CR_SetProgresso("Admissões Preliminares (S-2190)...", 100)
                        Exit Do
                    Else
                        Exit Do
                    End If
                End If

                .LeProximo()
                DoEvents6()
            Loop
        End With

        ' Initial-load types refresh their own list. The other types write the competence of the
        ' start date as the year plus a two-digit month, so month 3 gives the year followed by
        ' "03".
        If mTipoEvento = 1 Then
            Call sCarregaListaVincInicial()
        ElseIf mTipoEvento = 8 Then
            Call sCarregaListaSemVinc()
        Else
            txeCompet.Text = ""
            txeCompet.Text = CStr(DateAndTime.Year(CDate(txeDataInicial.FormattedText))) & Format6(DateAndTime.Month(CDate(txeDataInicial.FormattedText)), "0#")
        End If

        ' Returns the form to its first tab once generation ends.
        SSTab1.Tab = 0

        ' The summary gets the shared stamp only when at least one record was saved, followed by
        ' the total and the finish time. CR_ExibeResumo(True) displays it before oResumo is
        ' released.
        If iReg <> 0 Then
            Call oResumo.CR_GravaTexto("Geração " & CStr(DataChave) & " - " & HoraChave)
            Call oResumo.CR_GravaTexto(" ")
        End If

        Call oResumo.CR_GravaTexto("Total de Registros Processados...........: " & CStr(iReg))
        Call oResumo.CR_GravaTexto(" ")
        Call oResumo.CR_GravaTexto("FIM DA GERAÇÃO DO ARQUIVO " & CStr(Today) & " - " & CStr(TimeOfDay))

        Call oResumo.CR_ExibeResumo(True)

        If idxRes <> 0 Then
            FileClose6(idxRes)
        End If

        oResumo = Nothing
' Cleanup shared by normal completion, every abort after setup and the error handler: the progress
' window is closed, the button re-enabled and the default pointer restored.
Final:

        Call oProgresso.CR_Termina()
        Me.cmdAtualizacao.Enabled = True
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        Exit Sub

' The error title names the event type and includes Erl. Type 8 has no branch here, so its errors
' close the progress window and return without a message. Resume Final clears the error and
' continues at the cleanup.
L9:
        If mTipoEvento = 1 Then
            Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "S-2200 Cadastramento Inicial do Vínculo Lin.: " & CStr(Erl), 0)
        ElseIf mTipoEvento = 2 Then
            Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "S-2200 Admissões Lin.: " & CStr(Erl), 0)
        ElseIf mTipoEvento = 3 Then
            Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "S-2300 Trabalhador Sem Vínculo Lin.: " & CStr(Erl), 0)
        ElseIf mTipoEvento = 4 Then
            Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "S-2190 Admissões Preliminares Lin.: " & CStr(Erl), 0)
        End If
        Resume Final
        Resume

    End Sub

End Class
