' Holds the edit-mode loading and history lookup for the employer-information screen built on the
' ESO_S1000_TAB_EMPREGADOR table. A caller sets CR_IdEvento before the form activates;
' Form_Activate then calls sCarregaTelaId, which reads that event's row, shows one summary entry
' in lstLista, selects it and hands control to CmdBusca_Click. sBuscaParFilial copies one branch
' parameter into the matching form-level field, picked by its numeric sequence code.
' sBuscaHistorico resets every H-prefixed field, then fills them from the latest exported and
' receipted row for a company and branch in the current environment, and sets bHistAnterior to say
' whether usable history was found. midEvento, the plain fields and the H fields are form-level
' state shared by these routines and by the rest of the class.
Partial Class f77ESOS1000TabInfEmpregador
    Inherits VBLibrary.VB6Form


    'Declaração dos Objetos que serão manipulados na tela...

    'Dados da Tabela de Informações do Empregador...

    'Novos Campos inclusos no esocial S1.2 a partir de novembro

    'Novos campos versão 8.0.05


    Public WriteOnly Property CR_IdEvento() As String
        'Armazena em uma variável local o IdEvento a ser editado
        Set(ByVal Value As String)
            ' An empty value keeps the form out of edit mode, because Form_Activate returns at
            ' once when midEvento is "".
            midEvento = Value

        End Set
    End Property

    ''' <summary>
    ''' Runs on every Activate event the form raises, so while midEvento is non-empty the row is
    ''' reloaded and the list rebuilt on each activation.
    ''' </summary>
    Private Sub Form_Activate() Handles Me.Activate
        'Carrega a tela com o registro selecionado...
        If Me.midEvento = "" Then Exit Sub

        'Daqui por diante essa tela está no modo de Edição
        Call sCarregaTelaId()

    End Sub

    ''' <summary>
    ''' Loads the row for midEvento and shows it, but only when the row exists. With no match,
    ''' lstLista and the screen are left exactly as they were.
    ''' </summary>
    Private Sub sCarregaTelaId()
        'Recupera o registro da tabela ESO_S1000_TAB_EMPREGADOR com o IdEvento = midEvento...
        Dim mSql As String
        Dim rs As ADODB.Recordset
        Dim cmd As ADODB.Command

        mSql = ""
        mSql = mSql & " SELECT *"
        mSql = mSql & " FROM ESO_S1000_TAB_EMPREGADOR"
        mSql = mSql & " WHERE IdEvento = ?"

        cmd = New ADODB.Command
        cmd.ActiveConnection = HSIS.BDConexao
        cmd.CommandText = mSql
        ' The parameter size follows the value's length with a floor of 1, so an empty IdEvento
        ' still gets a valid size. Appending "" turns a Nothing value into an empty string before
        ' it is bound.
        cmd.Parameters.Append(cmd.CreateParameter("IdEvento", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, Len(Me.midEvento)), Me.midEvento & ""))
        rs = cmd.Execute()

        ' Only the first returned row is used, and CmdBusca_Click is never reached when the query
        ' returns nothing.
        If rs.EOF = False Then
            ' Clearing first keeps the list at one entry, so index 0 below is always the row just
            ' read.
            lstLista.Clear()
            With lstLista

                .AddItem(rs.Fields("DataGeracao").Value & " - " & rs.Fields("HoraGeracao").Value & " - (" & rs.Fields("Operacao").Value & ")", -1)

            End With
            ' The entry is selected before CmdBusca_Click runs, so the list has a current item
            ' when that handler executes.
            lstLista.Selected(0) = True

            'Busca no(s) Objeto(s) DAO(s)
            'Joga na Tela...
            Call CmdBusca_Click()
        End If
        ' Runs whether or not a row was found. This method has no error handler, so a failure in
        ' the query or in CmdBusca_Click skips this cleanup and goes back to the caller.
        rs.Close()
        rs = Nothing
    End Sub


    ''' <summary>
    ''' Codes that have no Case, such as 30 or anything between 60 and 130, change nothing. Repeated
    ''' calls with the same code overwrite the field, so the last value wins.
    ''' </summary>
    Private Sub sBuscaParFilial(ByVal pFilNroSequencial As Short, ByVal pFilConteudoParam As String)

        Select Case pFilNroSequencial

            Case 1  'Data da Transmissao
                ' The raw text is assigned with no date parsing or checking here.
                dtIniValidade = pFilConteudoParam
            Case 10  'Classificação tributária
                ' Val reads only the leading numeric part and gives 0 when there is none. For
                ' example, "3 " becomes 3, "2a" becomes 2 and "" becomes 0.
                classTrib = Val(pFilConteudoParam)
            Case 20  'Natureza Jurídica (S2200)
                natJuridica = Val(pFilConteudoParam)
            Case 40  'Indicador de Sociedade cooperativa (S1020)
                indCooperativa = Val(pFilConteudoParam)
            Case 50  'Indicador de Empresa de “construção civil por empreitada de mão de obra” (S1020)
                indConstrutora = Val(pFilConteudoParam)

            Case 140 'nrCertificado
                ' From here on, most values are assigned as raw text, not through Val, so any
                ' conversion depends on each field's declared type.
                nrCertificado = pFilConteudoParam
            Case 150 'dtEmissaoCertificado
                dtEmissaoCertificado = pFilConteudoParam
            Case 160 'dtVenctoCertificado
                dtVenctoCertificado = pFilConteudoParam
            Case 170 'nrProtRenovacao
                nrProtRenovacao = pFilConteudoParam
            Case 180 'dtProtRenovacao
                dtProtRenovacao = pFilConteudoParam
            Case 190 'dtDou
                dtDou = pFilConteudoParam
            Case 200 'pagDou
                ' pagDou is one of the few later codes still converted with Val, so blank or
                ' non-numeric text becomes 0.
                pagDou = Val(pFilConteudoParam)
            Case 210 'nomeContato
                nomeContato = pFilConteudoParam
            Case 220 'cpfContato
                cpfContato = pFilConteudoParam
            Case 230 'foneFixoCOntato
                foneFixoContato = pFilConteudoParam
            Case 240 'foneCelularContato
                foneCelularContato = pFilConteudoParam
            Case 260 'emailContato
                emailContato = pFilConteudoParam

            Case 490  'Indicador de acordo de isenção parcial ou total de multa sobre benefícios para desastres
                ' No Val is applied for codes 490 to 910, unlike codes 10 to 50 and 200.
                indAcordoIsencaoMulta = pFilConteudoParam
            Case 500  'Indicador de entes governamentais, fundos públicos, autarquias, fundações
                indSocioOstensivo = pFilConteudoParam
            Case 540  'Indicador de desoneração da folha de pagamento
                indDesFolha = pFilConteudoParam
            Case 550  'Indicador de opção do Regime Eletrônico Simplificado de Tributação
                indOptRegEletron = pFilConteudoParam
            Case 580  'Indicador da situação da pessoa física equiparada à empresa
                indSitPF = pFilConteudoParam


            Case 620  'Indicador de Situação Especial
                indSituacaoEspecial = pFilConteudoParam
            Case 630  'tpAmb
                tpAmb = pFilConteudoParam

                'Campos versão 2.5  (implementados dia 27/05/2022)
                '=================================================

            Case 680 'indEntEd  - No Objeto oInfEmpregador
                indEntEd = pFilConteudoParam


            Case 690 'indEtt - No objeto oInfEmpregado
                indEtt = pFilConteudoParam
            Case 700 'nrRegEtt   - No objeto oInfEmpregador
                nrRegEtt = pFilConteudoParam
            Case 710 'ideMinLei (tfte S1300)
                ideMinLei = pFilConteudoParam
            Case 730
                ideEFR = pFilConteudoParam
            Case 740
                cnpjEFR = pFilConteudoParam

                'versão 8.0.05
                'IndRPPS -- Novas Informações sobre o RPPS
            Case 780  'Indicador de RPPS
                ' Code 780 fills indRPPS; sBuscaHistorico reads the same column into HindRPPS.
                indRPPS = pFilConteudoParam
            Case 820  'Indicador de Adesão ao Regime de Previdência Complementar
                indUGRPPS = pFilConteudoParam
            Case 830  'Indicador do ESFERA do Órgão Público
                esferaOP = pFilConteudoParam
            Case 840  'Indicador do PODER do Órgão Público
                poderOP = pFilConteudoParam
            Case 850  'vrTetoRem
                ' The text goes straight into vrTetoRem, while the history side reads vrTetoRem as
                ' a number with a default of 0.
                vrTetoRem = pFilConteudoParam
            Case 860  'prevCom
                prevComp = pFilConteudoParam
            Case 870  'vindOpcCP  'Indicador de Opção de Contratação de Previdência Complementar
                ' Code 870 targets vindOpcCP, and the matching history field is HindOpcCP.
                vindOpcCP = pFilConteudoParam
            Case 910  'vindPorte
                ' The parentheses do not change the value; the text is assigned as it is.
                vindPorte = (pFilConteudoParam)


        End Select
    End Sub


    ''' <summary>
    ''' Fills the H-prefixed fields and bHistAnterior. Every field is reset first, so on no row, a
    ''' rejected operation or a handled error, callers see these defaults rather than data from an
    ''' earlier call.
    ''' </summary>
    Private Sub sBuscaHistorico(ByVal pCodEmpresa As String, ByVal pNroFilial As Short)
        'Busca o último registro exportado da tabela ESO_S1000_TAB_EMPREGADOR
        Dim mSql As String
        Dim mResposta As Short
        Dim rs As ADODB.Recordset
        Dim cmd As ADODB.Command

        mSql = ""
        On Error GoTo TrataErro

        ' Text fields fall back to "" and numeric ones to 0. These are the same defaults used
        ' later when a column is null.
        HnomeRazao = ""
        HdtIniValidade = ""
        HdtFimValidade = ""
        HclassTrib = 0
        HnatJuridica = 0
        HindCooperativa = 0
        HindConstrutora = 0
        Hfap = 0
        HtpProcessoFap = ""
        HnrProcessoFap = ""
        HsiglaMin = ""
        HnrCertificado = ""
        HdtEmissaoCertificado = ""
        HdtVenctoCertificado = ""
        HnrProtRenovacao = ""
        HdtProtRenovacao = ""
        HdtDou = ""
        HpagDou = 0
        HnomeContato = ""
        HcpfContato = ""
        HfoneFixoContato = ""
        HfoneCelularContato = ""
        HemailContato = ""
        HindAcordoIsencaoMulta = 0
        HindSocioOstensivo = ""
        HindSituacaoEspecial = 0
        HindDesFolha = 0
        HindOptRegEletron = 0
        HindSitPF = 0
        HindRPPS = ""
        HtpAmb = 0

        HcnpjEFR = ""
        HideEFR = ""
        HideMinLei = ""
        HnrRegEtt = ""
        HindEtt = ""
        HindEntEd = ""
        HindUGRPPS = ""
        HprevComp = ""
        HesferaOP = 0
        HpoderOP = 0
        HvrTetoRem = 0
        HindOpcCP = 0
        HindPorte = ""


        mSql = "SELECT * FROM ESO_S1000_TAB_EMPREGADOR"
        mSql = mSql & " WHERE CodEmpresa = ?"
        ' Only CodEmpresa is bound as a parameter. The branch number and the environment code are
        ' joined as literals; as a Short, the branch number only ever adds digits.
        mSql = mSql & " AND NroFilial = " & pNroFilial
        mSql = mSql & " AND Exportado = 'S' "

        ' Only rows that carry a receipt count as history, so rows exported but still without a
        ' receipt are skipped.
        mSql = mSql & " AND nroRecibo Is not Null"

        ' History is limited to the environment held in gTipoAmbAtualeSocial, so rows from another
        ' environment are ignored.
        mSql = mSql & " AND tpAmb = " & gTipoAmbAtualeSocial

        ' On SQL Server, only null receipts are excluded. On any other engine, empty-string
        ' receipts are excluded as well.
        If HSIS.BDClasse <> enumTipoBD.SQL_Server Then
            'Deve ser Informix
            mSql = mSql & " AND nroRecibo <> '' "
        End If

        ' Newest generation first, and only the first row is read, so the history is the most
        ' recent qualifying row.
        mSql = mSql & " ORDER BY DataGeracao DESC, HoraGeracao DESC"

        cmd = New ADODB.Command
        cmd.ActiveConnection = HSIS.BDConexao
        cmd.CommandText = mSql
        cmd.Parameters.Append(cmd.CreateParameter("CodEmpresa", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, Len(pCodEmpresa)), pCodEmpresa & ""))
        rs = cmd.Execute()
        ' Nothing exported yet, so there is no history and every H field keeps its reset default.
        If rs.EOF Then
            bHistAnterior = False
            GoTo FimRotina
        Else

            ' The newest row alone decides. If its Operacao is E or A, no history is taken and no
            ' older row is examined.
            If rs.Fields("Operacao").Value = "E" Or rs.Fields("Operacao").Value = "A" Then
                bHistAnterior = False
                GoTo FimRotina
            Else
                ' History is accepted for any other Operacao value, including an unexpected one.
                bHistAnterior = True

                ' Each column follows the same rule: null gives "" for text fields or 0 for
                ' numeric ones, and anything else is assigned as it is.
                If IsDBNull(rs.Fields("dtIniValidade").Value) = True Then
                    HdtIniValidade = ""
                Else
                    HdtIniValidade = rs.Fields("dtIniValidade").Value
                End If
                If IsDBNull(rs.Fields("dtFimValidade").Value) = True Then
                    HdtFimValidade = ""
                Else
                    HdtFimValidade = rs.Fields("dtFimValidade").Value
                End If
                If IsDBNull(rs.Fields("nomeRazao").Value) = True Then
                    HnomeRazao = ""
                Else
                    HnomeRazao = rs.Fields("nomeRazao").Value
                End If

                If IsDBNull(rs.Fields("classTrib").Value) = True Then
                    HclassTrib = 0
                Else
                    HclassTrib = rs.Fields("classTrib").Value
                End If
                If IsDBNull(rs.Fields("natJuridica").Value) = True Then
                    HnatJuridica = 0
                Else
                    HnatJuridica = rs.Fields("natJuridica").Value
                End If
                If IsDBNull(rs.Fields("indCooperativa").Value) = True Then
                    HindCooperativa = 0
                Else
                    HindCooperativa = rs.Fields("indCooperativa").Value
                End If
                If IsDBNull(rs.Fields("indConstrutora").Value) = True Then
                    HindConstrutora = 0
                Else
                    HindConstrutora = rs.Fields("indConstrutora").Value
                End If


                If IsDBNull(rs.Fields("nrCertificado").Value) = True Then
                    HnrCertificado = ""
                Else
                    HnrCertificado = rs.Fields("nrCertificado").Value
                End If
                If IsDBNull(rs.Fields("dtEmissaoCertificado").Value) = True Then
                    HdtEmissaoCertificado = ""
                Else
                    HdtEmissaoCertificado = rs.Fields("dtEmissaoCertificado").Value
                End If
                If IsDBNull(rs.Fields("dtVenctoCertificado").Value) = True Then
                    HdtVenctoCertificado = ""
                Else
                    HdtVenctoCertificado = rs.Fields("dtVenctoCertificado").Value
                End If
                If IsDBNull(rs.Fields("nrProtRenovacao").Value) = True Then
                    HnrProtRenovacao = ""
                Else
                    HnrProtRenovacao = rs.Fields("nrProtRenovacao").Value
                End If
                If IsDBNull(rs.Fields("dtProtRenovacao").Value) = True Then
                    HdtProtRenovacao = ""
                Else
                    HdtProtRenovacao = rs.Fields("dtProtRenovacao").Value
                End If
                If IsDBNull(rs.Fields("dtDou").Value) = True Then
                    HdtDou = ""
                Else
                    HdtDou = rs.Fields("dtDou").Value
                End If
                If IsDBNull(rs.Fields("pagDou").Value) = True Then
                    HpagDou = 0
                Else
                    HpagDou = rs.Fields("pagDou").Value
                End If

                If IsDBNull(rs.Fields("nomeContato").Value) = True Then
                    HnomeContato = ""
                Else
                    HnomeContato = rs.Fields("nomeContato").Value
                End If
                If IsDBNull(rs.Fields("cpfContato").Value) = True Then
                    HcpfContato = ""
                Else
                    HcpfContato = rs.Fields("cpfContato").Value
                End If
                If IsDBNull(rs.Fields("foneFixoContato").Value) = True Then
                    HfoneFixoContato = ""
                Else
                    HfoneFixoContato = rs.Fields("foneFixoContato").Value
                End If
                If IsDBNull(rs.Fields("foneCelularContato").Value) = True Then
                    HfoneCelularContato = ""
                Else
                    HfoneCelularContato = rs.Fields("foneCelularContato").Value
                End If
                If IsDBNull(rs.Fields("emailContato").Value) = True Then
                    HemailContato = ""
                Else
                    HemailContato = rs.Fields("emailContato").Value
                End If

                If IsDBNull(rs.Fields("indAcordoIsencaoMulta").Value) = True Then
                    HindAcordoIsencaoMulta = 0
                Else
                    HindAcordoIsencaoMulta = rs.Fields("indAcordoIsencaoMulta").Value
                End If

                If IsDBNull(rs.Fields("indSituacaoEspecial").Value) = True Then
                    HindSituacaoEspecial = 0
                Else
                    HindSituacaoEspecial = rs.Fields("indSituacaoEspecial").Value
                End If

                If IsDBNull(rs.Fields("indDesFolha").Value) = True Then
                    HindDesFolha = 0
                Else
                    HindDesFolha = rs.Fields("indDesFolha").Value
                End If

                If IsDBNull(rs.Fields("indOptRegEletron").Value) = True Then
                    HindOptRegEletron = 0
                Else
                    HindOptRegEletron = rs.Fields("indOptRegEletron").Value
                End If

                If IsDBNull(rs.Fields("indSitPF").Value) = True Then
                    HindSitPF = 0
                Else
                    HindSitPF = rs.Fields("indSitPF").Value
                End If


                If IsDBNull(rs.Fields("indRPPS").Value) = True Then
                    HindRPPS = ""
                Else
                    HindRPPS = rs.Fields("indRPPS").Value
                End If

                If IsDBNull(rs.Fields("tpAmb").Value) = True Then
                    HtpAmb = 0
                Else
                    HtpAmb = rs.Fields("tpAmb").Value
                End If


                'S1000 V2.5
                If IsDBNull(rs.Fields("indEntEd").Value) = True Then
                    HindEntEd = ""
                Else
                    HindEntEd = rs.Fields("indEntEd").Value
                End If

                If IsDBNull(rs.Fields("indEtt").Value) = True Then
                    HindEtt = ""
                Else
                    HindEtt = rs.Fields("indEtt").Value
                End If

                If IsDBNull(rs.Fields("nrRegEtt").Value) = True Then
                    HnrRegEtt = ""
                Else
                    HnrRegEtt = rs.Fields("nrRegEtt").Value
                End If

                If IsDBNull(rs.Fields("ideMinLei").Value) = True Then
                    HideMinLei = ""
                Else
                    HideMinLei = rs.Fields("ideMinLei").Value
                End If


                If IsDBNull(rs.Fields("ideEFR").Value) = True Then
                    HideEFR = ""
                Else
                    HideEFR = rs.Fields("ideEFR").Value
                End If

                If IsDBNull(rs.Fields("cnpjEFR").Value) = True Then
                    HcnpjEFR = ""
                Else
                    HcnpjEFR = rs.Fields("cnpjEFR").Value
                End If


                If IsDBNull(rs.Fields("indUGRPPS").Value) = True Then
                    HindUGRPPS = ""
                Else
                    HindUGRPPS = rs.Fields("indUGRPPS").Value
                End If

                If IsDBNull(rs.Fields("prevComp").Value) = True Then
                    HprevComp = ""
                Else
                    HprevComp = rs.Fields("prevComp").Value
                End If
                If IsDBNull(rs.Fields("esferaOP").Value) = True Then
                    HesferaOP = 0
                Else
                    HesferaOP = rs.Fields("esferaOP").Value
                End If

                If IsDBNull(rs.Fields("poderOP").Value) = True Then
                    HpoderOP = 0
                Else
                    HpoderOP = rs.Fields("poderOP").Value
                End If
                If IsDBNull(rs.Fields("vrTetoRem").Value) = True Then
                    HvrTetoRem = 0
                Else
                    HvrTetoRem = rs.Fields("vrTetoRem").Value
                End If

                If IsDBNull(rs.Fields("indOpcCP").Value) = True Then
                    HindOpcCP = 0
                Else
                    HindOpcCP = rs.Fields("indOpcCP").Value
                End If

                If IsDBNull(rs.Fields("indPorte").Value) = True Then
                    HindPorte = ""
                Else
                    HindPorte = rs.Fields("indPorte").Value
                End If

            End If
        End If

' Reached on success, after an early exit and after a handled error.
FimRotina:
        ' rs can still be Nothing if the error came before cmd.Execute, which is why Close is
        ' guarded here.
        If rs Is Nothing = False Then
            rs.Close()
        End If
        rs = Nothing
        Exit Sub

TrataErro:
        ' The handler's answer picks what happens next: 4 retries the failing statement, 5 skips
        ' past it, and any other value goes to cleanup.
        mResposta = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "BuscaHistorico")
        Select Case mResposta
            Case 4
                ' Resume runs the same statement again; if it keeps failing and the handler keeps
                ' answering 4, the retry repeats.
                Resume
            Case 5
                Resume Next
        End Select
        ' Any answer other than 4 or 5 gives up, closes the recordset and leaves bHistAnterior at
        ' whatever value it last held.
        Resume FimRotina

    End Sub



End Class
