''' <summary>
''' Every record type in this file is 360 positions long. The trailing comments give each field's
''' range, and they must stay in step with the widths whenever a field changes. The fields are
''' Shared, so each type holds one set of values for the process.
''' </summary>
Friend Structure TD_Grrf00
	Shared grr00TpReg As FixedString = New FixedString(2)      '01 a 02 - Fixo 00
	Shared grr00Fill1 As FixedString = New FixedString(51)     '03 a 53 - Fixo em branco
	Shared grr00TpRemessa As FixedString = New FixedString(1)  '54    - Fixo 1
	Shared grr00TpResp As FixedString = New FixedString(1)     '55    - Tipo de inscricao do responsavel da remessa
	Shared grr00NrResp As FixedString = New FixedString(14)    '56 a 69 - Numero de inscricao do responsavel da remessa
	Shared grr00EmpResp As FixedString = New FixedString(30)   '70 a 99 - Responsavel pela remessa
	Shared grr00Contato As FixedString = New FixedString(20)   '100 a 119 - Nome do contato do responsável
	Shared grr00Lograd As FixedString = New FixedString(50)    '120 a 169 - Endereço do contato do responsável
	Shared grr00Bairro As FixedString = New FixedString(20)    '170 a 189 - Bairro do contato do responsável
	Shared grr00CdCep As FixedString = New FixedString(8)      '190 a 197 - CEP do contato do responsável
	Shared grr00Cidade As FixedString = New FixedString(20)    '198 a 217 - Cidade do contato do responsável
	Shared grr00UF As FixedString = New FixedString(2)         '218 a 219 - UF do responsável
	Shared grr00Telef As FixedString = New FixedString(12)     '220 a 231 - Telefone do responsável
	Shared grr00EMail As FixedString = New FixedString(60)     '232 a 291 - Endereço de e-mail do responsável
	Shared grr00DtRecGrrf As FixedString = New FixedString(8)  '292 a 299 - Data de recepçào do arquivo de envio da GRRF
	Shared grr00Fill2 As FixedString = New FixedString(60)     '300 a 359 - Fixo em branco
	''' <summary>
	''' Every record type ends with this one-position field at 360, so record data always stops at
	''' 359.
	''' </summary>
	Shared grr00FinalLin As FixedString = New FixedString(1)   '360 a 360 - Indicador de fim de linha
End Structure
''' <summary>
''' Positions 18-53 are blank, so employer data starts at 54, where the header's own data also
''' begins.
''' </summary>
Friend Structure TD_Grrf10
	Shared grr10TpReg As FixedString = New FixedString(2)      '01 a 02 - Fixo 10
	Shared grr10TpInscr As FixedString = New FixedString(1)    '03    - Tipo de Inscrição da empresa
	Shared grr10NrInscr As FixedString = New FixedString(14)   '04 a 17 - Numero de Inscrição da Empresa
	Shared grr10Fill1 As FixedString = New FixedString(36)     '18 a 53 - Fixo em branco
	Shared grr10NoEmp As FixedString = New FixedString(40)     '54 a 93 - Nome do Empregador
	Shared grr10Lograd As FixedString = New FixedString(50)    '94 a 143 - Endereço do Empregador
	Shared grr10Bairro As FixedString = New FixedString(20)    '144 a 163 - Bairro do Empregador
	Shared grr10CdCep As FixedString = New FixedString(8)      '164 a 171 - CEP do Empregador
	Shared grr10Cidade As FixedString = New FixedString(20)    '172 a 191 - Cidade do Empregador
	Shared grr10UF As FixedString = New FixedString(2)         '192 a 193 - UF do Empregador
	Shared grr10Telef As FixedString = New FixedString(12)     '194 a 205 - Telefone do Empregador
	Shared grr10AtvEc As FixedString = New FixedString(7)      '206 a 212 - Atividade E.C. - CNAE
	Shared grr10Simples As FixedString = New FixedString(1)    '213 a 213 - Estabelecimento do Simples Nacional
	Shared grr10FPAS As FixedString = New FixedString(3)       '214 a 216 - Codigo FPAS
	Shared grr10Fill2 As FixedString = New FixedString(143)    '217 a 359 - Fixo em branco
	Shared grr10FinalLin As FixedString = New FixedString(1)   '360 a 360 - Indicador de fim de linha
End Structure
''' <summary>
''' Positions 1-53 have the same layout in records 40, 41 and 42: type, employer inscription,
''' service-taker inscription, PIS/PASEP, admission date and category. A change to one of these
''' fields has to be repeated in all three.
''' </summary>
Friend Structure TD_Grrf40
	Shared grr40TpReg As FixedString = New FixedString(2)          '001 a 002 - Fixo 40
	Shared grr40TpInscr As FixedString = New FixedString(1)        '003 a 003 - Tipo de Inscrição do empregador
	Shared grr40NrInscr As FixedString = New FixedString(14)       '004 a 017 - Numero de Inscrição do empregador
	Shared grr40TpInscrTom As FixedString = New FixedString(1)     '018 a 018 - Tipo de Inscrição do tomador de serviços
	Shared grr40NrInscrTom As FixedString = New FixedString(14)    '019 a 032 - Numero de Inscrição do tomador de serviços
	Shared grr40NrFun As FixedString = New FixedString(11)         '033 a 043 - Numero de Inscrição PIS/PASEP do trabalhdador
	Shared grr40DtAdm As FixedString = New FixedString(8)          '044 a 051 - Data de admissão do trabalhador
	Shared grr40CatTrab As FixedString = New FixedString(2)        '052 a 053 - Categoria do trabalhador
	Shared grr40NoFun As FixedString = New FixedString(70)         '054 a 123 - Nome do trabalhador
	Shared grr40NCart As FixedString = New FixedString(7)          '124 a 130 - Numero da carteira de trabalho
	Shared grr40SCart As FixedString = New FixedString(5)          '131 a 135 - Serie da carteira de trabalho
	Shared grr40Sexo As FixedString = New FixedString(1)           '136 a 136 - Sexo do trabalhador
	Shared grr40GrauInstr As FixedString = New FixedString(2)      '137 a 138 - Grau de Instrução do trabalhador, conforme RAIS
	Shared grr40DtNas As FixedString = New FixedString(8)          '139 a 146 - Data de Nascimento do trabalhador
	Shared grr40QtdeHorSemanal As FixedString = New FixedString(2) '147 a 148 - Quantidade de Horas semanais contratuais do trabalhador
	Shared grr40CodCBO As FixedString = New FixedString(6)         '149 a 154 - Codigo CBO
	Shared grr40DtOpc As FixedString = New FixedString(8)          '155 a 162 - Data de Opção do FGTS 
	Shared grr40CodMov As FixedString = New FixedString(2)         '163 a 164 - Codigo de Movimentação de Desligamento
	Shared grr40DtMov As FixedString = New FixedString(8)          '165 a 172 - Data da Movimentação de Desligamento
	Shared grr40CodSaque As FixedString = New FixedString(3)       '173 a 175 - Codigo de Saque do FGTS no momento do Desligamento
	Shared grr40IndAvisoPrevio As FixedString = New FixedString(1) '176 a 176 - Indicador de Aviso prévio cumprido ou indenizado
	Shared grr40DtInicioAvPrevio As FixedString = New FixedString(8) '177 a 184 - Data de Início do aviso prévio cumprido
	Shared grr40ReposVaga As FixedString = New FixedString(1)      '185 a 185 - Indicador de Reposição de Vaga
	Shared grr40DtHomologDissidio As FixedString = New FixedString(8) '186 a 193 - Data da Homologação do dissídio
	''' <summary>
	''' The amount fields in this record are all 15 positions wide: 194-208, 209-223, 224-238,
	''' 239-253, 260-274 and 306-320.
	''' </summary>
	Shared grr40ValorDissidio As FixedString = New FixedString(15)    '194 a 208 - Valor recolhido em dissídio trabalhista
	Shared grr40RemMesAntResc As FixedString = New FixedString(15)    '209 a 223 - Remunerações mensais anteriores à rescisão
	Shared grr40RemMesResc As FixedString = New FixedString(15)       '224 a 238 - Remuneração no mês da rescisão
	Shared grr40AvPrevIndenizado As FixedString = New FixedString(15) '239 a 253 - Valor recolhido sobre Aviso-Prévio Indenizado
	Shared grr40IndPensao As FixedString = New FixedString(1)        '254 a 254 - Menor sob guarda ou tutela com recebimento de pensão
	Shared grr40PercPensao As FixedString = New FixedString(5)       '255 a 259 - Se pensão alimentícia, percentual judicial
	Shared grr40ValorPensao As FixedString = New FixedString(15)     '260 a 274 - Se pensão alimentícia, valor fixo judicial
	Shared grr40CPF As FixedString = New FixedString(11)             '275 a 285 - CPF do trabalhador
	Shared grr40Banco As FixedString = New FixedString(3)            '286 a 288 - Número de identificação do banco depositário da conta vinculada
	Shared grr40Agencia As FixedString = New FixedString(4)          '289 a 292 - Agência bancária onde se situa a conta vinculada
	Shared grr40ContaBancaria As FixedString = New FixedString(13)   '293 a 305 - Número da conta bancária de FGTS
	Shared grr40SaldoFinsResc As FixedString = New FixedString(15)   '306 a 320 - Saldo para fins rescisórios
	''' <summary>
	''' A new field has to come out of this filler. For example, a 15-position field at 321-335
	''' leaves 24 positions of filler, 336-359.
	''' </summary>
	Shared grr40Fill2 As FixedString = New FixedString(39)           '321 a 359 - Fixo em branco Pendente
	Shared grr40FinalLin As FixedString = New FixedString(1)         '360 a 360 - Indicador de fim de linha
End Structure
''' <summary>
''' From position 54 onward, two- or three-position counts alternate with 15-position amounts. The
''' last amount ends at 306, leaving 53 positions of filler.
''' </summary>
Friend Structure TD_Grrf41
	Shared grr41TpReg As FixedString = New FixedString(2)           '001 a 002 - Fixo 41
	Shared grr41TpInscr As FixedString = New FixedString(1)         '003 a 003 - Tipo de Inscrição do empregador
	Shared grr41NrInscr As FixedString = New FixedString(14)        '004 a 017 - Numero de Inscrição do empregador
	Shared grr41TpInscrTom As FixedString = New FixedString(1)      '018 a 018 - Tipo de Inscrição do tomador de serviços
	Shared grr41NrInscrTom As FixedString = New FixedString(14)     '019 a 032 - Numero de Inscrição do tomador de serviços
	Shared grr41NrFun As FixedString = New FixedString(11)          '033 a 043 - Numero de Inscrição PIS/PASEP do trabalhdador
	Shared grr41DtAdm As FixedString = New FixedString(8)           '044 a 051 - Data de admissão do trabalhador
	Shared grr41CatTrab As FixedString = New FixedString(2)         '052 a 053 - Categoria do trabalhador
	Shared grr41DSaldoSalario As FixedString = New FixedString(2)   '054 a 055 - QTDE dias trabalhados no mês da rescisão (saldo de salário)
	Shared grr41VSaldoSalario As FixedString = New FixedString(15)  '056 a 070 - Valor do saldo de salário
	Shared grr41Avos13Sal As FixedString = New FixedString(2)       '071 a 072 - Quantidade de meses com 15 dias de trabalho (13o Salário)
	Shared grr41V13Sal As FixedString = New FixedString(15)         '073 a 087 - Valor devido de 13o salário
	Shared grr41Avos13SalIndenizado As FixedString = New FixedString(2) '088 a 089 - QTDE meses com 15 dias de trabalho (13 Sal. Indenizado)
	Shared grr41V13SalIndenizado As FixedString = New FixedString(15)   '090 a 104 - Valor do 13o Salário Indenizado
	Shared grr41VFerVenc As FixedString = New FixedString(15)           '105 a 119 - Valor das férias vencidas
	Shared grr41AvosFerProp As FixedString = New FixedString(2)         '120 a 121 - QTDE meses com 15 dias de trabalho (férias proporcionais)
	Shared grr41VFerProp As FixedString = New FixedString(15)           '122 a 136 - Valor das férias proporcionais
	Shared grr41V13SalFerias As FixedString = New FixedString(15)       '137 a 151 - Valor de 13o salário integrante de férias
	Shared grr41DiasSalFamilia As FixedString = New FixedString(2)      '152 a 153 - QTDE dias trabalhados que receberam sal. família
	Shared grr41VSalFamilia As FixedString = New FixedString(15)        '154 a 168 - Valor do Salário Família
	Shared grr41VAdcNoturno As FixedString = New FixedString(15)        '169 a 183 - Valor do adicional noturno
	Shared grr41VComissao As FixedString = New FixedString(15)          '184 a 198 - Valor das comissões
	Shared grr41VGratificacao As FixedString = New FixedString(15)      '199 a 213 - Valor da gratificação
	Shared grr41QHorasExtras As FixedString = New FixedString(3)        '214 a 216 - QTDE horas extras trabalhadas
	Shared grr41VHorasExtras As FixedString = New FixedString(15)       '217 a 231 - Valor das horas extras
	Shared grr41VAdcInsPeric As FixedString = New FixedString(15)       '232 a 246 - Valor do adicional de insalubridade / periculosidade
	Shared grr41VDedPrevid As FixedString = New FixedString(15)         '247 a 261 - Valor de dedução da previdência oficial
	Shared grr41VDedPrevid13 As FixedString = New FixedString(15)       '262 a 276 - Valor de dedução da previdência sobre 13o Salário
	Shared grr41VDedAdtos As FixedString = New FixedString(15)          '277 a 291 - Valor de dedução de adiantamentos
	Shared grr41VDedIRRF As FixedString = New FixedString(15)           '292 a 306 - Valor de dedução do IRRF
	Shared grr41Fill2 As FixedString = New FixedString(53)              '307 a 359 - Fixo em branco
	Shared grr41FinalLin As FixedString = New FixedString(1)            '360 a 360 - Indicador de fim de linha
End Structure
''' <summary>
''' Four credit pairs (54-173) and three deduction pairs (174-263) follow. Each pair is a
''' 15-position description plus a 15-position value, so 7 × 30 = 210 positions follow the
''' 53-position key.
''' </summary>
Friend Structure TD_Grrf42
	Shared grr42TpReg As FixedString = New FixedString(2)          '001 a 002 - Fixo 42
	Shared grr42TpInscr As FixedString = New FixedString(1)        '003 a 003 - Tipo de Inscrição do empregador
	Shared grr42NrInscr As FixedString = New FixedString(14)       '004 a 017 - Numero de Inscrição do empregador
	Shared grr42TpInscrTom As FixedString = New FixedString(1)     '018 a 018 - Tipo de Inscrição do tomador de serviços
	Shared grr42NrInscrTom As FixedString = New FixedString(14)    '019 a 032 - Numero de Inscrição do tomador de serviços
	Shared grr42NrFun As FixedString = New FixedString(11)         '033 a 043 - Numero de Inscrição PIS/PASEP do trabalhdador
	Shared grr42DtAdm As FixedString = New FixedString(8)          '044 a 051 - Data de admissão do trabalhador
	Shared grr42CatTrab As FixedString = New FixedString(2)        '052 a 053 - Categoria do trabalhador
	Shared grr42DenCred1 As FixedString = New FixedString(15)      '054 a 068 - Denominação do 1o crédito informado
	Shared grr42VlrCred1 As FixedString = New FixedString(15)      '069 a 083 - Valor do 1o crédito informado
	Shared grr42DenCred2 As FixedString = New FixedString(15)      '084 a 098 - Denominação do 2o crédito informado
	Shared grr42VlrCred2 As FixedString = New FixedString(15)      '099 a 113 - Valor do 2o crédito informado
	Shared grr42DenCred3 As FixedString = New FixedString(15)      '114 a 128 - Denominação do 3o crédito informado
	Shared grr42VlrCred3 As FixedString = New FixedString(15)      '129 a 143 - Valor do 3o crédito informado
	Shared grr42DenCred4 As FixedString = New FixedString(15)      '144 a 158 - Denominação do 4o crédito informado
	Shared grr42VlrCred4 As FixedString = New FixedString(15)      '159 a 173 - Valor do 4o crédito informado
	Shared grr42DenDed1 As FixedString = New FixedString(15)       '174 a 188 - Denominação da 1a dedução informada
	Shared grr42VlrDed1 As FixedString = New FixedString(15)       '189 a 203 - Valor da 1a dedução informada
	Shared grr42DenDed2 As FixedString = New FixedString(15)       '204 a 218 - Denominação da 2a dedução informada
	Shared grr42VlrDed2 As FixedString = New FixedString(15)       '219 a 233 - Valor da 2a dedução informada
	Shared grr42DenDed3 As FixedString = New FixedString(15)       '234 a 248 - Denominação da 3a dedução informada
	Shared grr42VlrDed3 As FixedString = New FixedString(15)       '249 a 263 - Valor da 3a dedução informada
	''' <summary>
	''' Starts right after the third deduction value: 264 + 96 - 1 = 359.
	''' </summary>
	Shared grr42Fill2 As FixedString = New FixedString(96)         '264 a 359 - Fixo em branco
	Shared grr42FinalLin As FixedString = New FixedString(1)       '360 a 360 - Indicador de fim de linha
End Structure
''' <summary>
''' Trailer record: 2 + 51 + 306 + 1 = 360.
''' </summary>
Friend Structure TD_Grrf90
	Shared grr90TpReg As FixedString = New FixedString(2)      '01 a 02 - Fixo 90
	Shared grr90MarcaFin As FixedString = New FixedString(51)  '03 a 53 - Marca final de arquivo a 53
	Shared grr90Fill2 As FixedString = New FixedString(306)    '54 a 359 - Fixo em branco
	Shared grr90FinalLin As FixedString = New FixedString(1)   '360 a 360 - Indicador de fim de linha
End Structure
''' <summary>
''' Per-worker contribution totals. Because this is a Structure, assignment copies the scalar and
''' String fields but leaves both copies pointing at the same arrays. Clone exists to give the copy
''' its own arrays.
''' </summary>
Friend Structure TD_RegInc
Implements ICloneable
  Dim vCodEmpresa As String
  Dim vNroFilial As Short
  Dim vCompet As String
  Dim vIndApur As Short
  Dim vCpf As String
  Dim vnomeTrab As String
  Dim vidEvento As String
  Dim vnrReciboRetorno As String

  ''' <summary>
  ''' These array fields stay Nothing until InitializeUDT runs.
  ''' </summary>
  Dim vCalcCPtpCR() As String
  Dim vcalcCPvrCpSeg() As Double
  Dim vcalcCPvrDescSeg() As Double

  Dim vTpInsc As Short
  Dim vNrInsc As String
  Dim vCodLot As String
  Dim vChaveLoc As String
  Dim vmatricula As String
  Dim vmatrHumanus As String
  Dim vcodCateg As String
  Dim vindSimples As String

  Dim vCalcTerctpCR() As String
  Dim vCalcTercvrCsSegTerc() As Double
  Dim vCalcTercvrDescTerc() As Double
  Dim vTotIncidInd13() As Short
  Dim vTotIncid() As Double
  Dim vTotIncidRet5001() As Double
  Dim vTotIncidDifer() As Double

    ''' <summary>
    ''' A VB structure cannot declare a parameterless Sub New, so the Boolean is ignored and only
    ''' serves to get the arrays allocated. New TD_RegInc() or a default value leaves every array
    ''' Nothing.
    ''' </summary>
    Public Sub New(ByVal dummyArg As Boolean)
        InitializeUDT()
    End Sub

    ''' <summary>
    ''' ReDim takes the upper bound, not the count: (10) gives 11 elements indexed 0-10, (2) gives
    ''' 3, and (100) gives 101. Without Preserve, a second call discards the current contents and
    ''' resets all ten arrays to zero or Nothing.
    ''' </summary>
    Public Sub InitializeUDT()
        ReDim vCalcCPtpCR(10)
        ReDim vcalcCPvrCpSeg(10)
        ReDim vcalcCPvrDescSeg(10)
        ReDim vCalcTerctpCR(2)
        ReDim vCalcTercvrCsSegTerc(2)
        ReDim vCalcTercvrDescTerc(2)
        ' The four totals arrays share the upper bound 100, so an index valid in one is valid in
        ' all of them.
        ReDim vTotIncidInd13(100)
        ReDim vTotIncid(100)
        ReDim vTotIncidRet5001(100)
        ReDim vTotIncidDifer(100)
    End Sub

    ''' <summary>
    ''' Dim tmp = Me copies the structure, but each of its array fields still refers to the
    ''' original's array. Every array field is then reassigned from CloneArray6. An array field
    ''' added to the structure needs its own line here, or the clone will keep sharing it with the
    ''' original.
    ''' </summary>
    Public Function Clone() As TD_RegInc
        Dim tmp As TD_RegInc = Me

        tmp.vCalcCPtpCR = VBLibrary.VB6Support.CloneArray6(Of String)(vCalcCPtpCR, False)
        tmp.vcalcCPvrCpSeg = VBLibrary.VB6Support.CloneArray6(Of Double)(vcalcCPvrCpSeg, False)
        tmp.vcalcCPvrDescSeg = VBLibrary.VB6Support.CloneArray6(Of Double)(vcalcCPvrDescSeg, False)

        tmp.vCalcTerctpCR = VBLibrary.VB6Support.CloneArray6(Of String)(vCalcTerctpCR, False)
        tmp.vCalcTercvrCsSegTerc = VBLibrary.VB6Support.CloneArray6(Of Double)(vCalcTercvrCsSegTerc, False)
        tmp.vCalcTercvrDescTerc = VBLibrary.VB6Support.CloneArray6(Of Double)(vCalcTercvrDescTerc, False)
        tmp.vTotIncidInd13 = VBLibrary.VB6Support.CloneArray6(Of Short)(vTotIncidInd13, False)
        tmp.vTotIncid = VBLibrary.VB6Support.CloneArray6(Of Double)(vTotIncid, False)
        tmp.vTotIncidRet5001 = VBLibrary.VB6Support.CloneArray6(Of Double)(vTotIncidRet5001, False)
        tmp.vTotIncidDifer = VBLibrary.VB6Support.CloneArray6(Of Double)(vTotIncidDifer, False)

        Return tmp
    End Function

    ''' <summary>
    ''' Routes ICloneable callers through the same array-reassigning Clone. The result comes back
    ''' boxed as Object.
    ''' </summary>
    Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
        Return Clone()
    End Function
End Structure
