-- DraneRio schema for MariaDB: only the tables and columns that the program's code uses, plainest types.
-- Loaded by db/create.sh. Sections follow the parts of the program that use the tables.

-- == Session, users, companies, options, parameters, audit (core and start-up) ==

-- Companies (read by oEmp, oModObj and the start-up's company picker).
CREATE TABLE EMPRESA (
  empCodEmpresa VARCHAR(15) NOT NULL PRIMARY KEY,
  empRazaoSocial VARCHAR(100) NULL,
  empTipoEmpresa VARCHAR(1) NULL
);

-- eSocial parameters of the installation, the companies and their branches (oModObj and the
-- o77Parametro*ESocial classes; the parameter screens edit them).
CREATE TABLE ESO_PARAMETRO_GLOBAL (
  GloNroSequencial INT NOT NULL PRIMARY KEY,
  GloNomeParam VARCHAR(100) NULL,
  GloConteudoParam VARCHAR(255) NULL
);

CREATE TABLE ESO_PARAMETRO_EMPRESA (
  EmpCodEmpresa VARCHAR(15) NOT NULL,
  EmpNroSequencial INT NOT NULL,
  EmpNomeParam VARCHAR(100) NULL,
  EmpConteudoParam VARCHAR(255) NULL,
  PRIMARY KEY (EmpCodEmpresa, EmpNroSequencial)
);

CREATE TABLE ESO_PARAMETRO_FILIAL (
  FilCodEmpresa VARCHAR(15) NOT NULL,
  FilNroFilial SMALLINT NOT NULL,
  FilNroSequencial INT NOT NULL,
  FilNomeParam VARCHAR(100) NULL,
  FilConteudoParam VARCHAR(255) NULL,
  PRIMARY KEY (FilCodEmpresa, FilNroFilial, FilNroSequencial)
);

-- General parameters of the installation (oModObj.CR_fGetParamGlobal, oFAD.CR_fGetParamGEF level 0).
CREATE TABLE PARAMETRO_GLOBAL (
  parGloNroSequencial INT NOT NULL PRIMARY KEY,
  parGloConteudoParam VARCHAR(255) NULL
);

-- Module options (oFAD.CR_fGetOpcaoModulo; the options screen edits them).
CREATE TABLE OPCAO_MODULO (
  opmNroModulo SMALLINT NOT NULL,
  opmNroOpcao SMALLINT NOT NULL,
  opmDescricao VARCHAR(100) NULL,
  opmConteudo VARCHAR(255) NULL,
  PRIMARY KEY (opmNroModulo, opmNroOpcao)
);

-- Audit trail (oAudit.CR_Registra).
CREATE TABLE AUDITORIA (
  audDataHora DATETIME NOT NULL,
  audCodUsuario VARCHAR(30) NULL,
  audCodEmpresa VARCHAR(15) NULL,
  audNroModulo SMALLINT NULL,
  audNroEstacao INT NULL,
  audTexto VARCHAR(500) NULL
);

-- Users' privileges over the module's resources (CRSegMgr80.RecursoSistema): one character per
-- privilege, 1 access, 2 include/alter, 3 delete, 4 execute ("1" or "S" grants).
CREATE TABLE RECURSO_USUARIO (
  rcuCodUsuario VARCHAR(30) NOT NULL,
  rcuNroModulo SMALLINT NOT NULL,
  rcuTipoRecurso SMALLINT NOT NULL,
  rcuCustomID VARCHAR(10) NOT NULL DEFAULT '',
  rcuItemID VARCHAR(20) NOT NULL,
  rcuPrivilegio VARCHAR(10) NULL,
  PRIMARY KEY (rcuCodUsuario, rcuNroModulo, rcuTipoRecurso, rcuCustomID, rcuItemID)
);

-- The companies a user is restricted to (oSegMgr); no row means every company.
CREATE TABLE USUARIO_EMPRESA (
  uemCodUsuario VARCHAR(30) NOT NULL,
  uemCodEmpresa VARCHAR(15) NOT NULL,
  uemTipoRestricao SMALLINT NULL,
  PRIMARY KEY (uemCodUsuario, uemCodEmpresa)
);

-- The hours a user may work, by weekday 1 (Sunday) to 7 (oModObj.CR_f77VerificaRestrHorario).
CREATE TABLE USUARIO_HORARIO (
  uhoCodUsuario VARCHAR(30) NOT NULL,
  uhoDiaSemana SMALLINT NOT NULL,
  uhoHoraInicio VARCHAR(5) NOT NULL,
  uhoHoraFim VARCHAR(5) NOT NULL
);

-- Event ids and their events (oModObj.CR_f77GetIdEvento; the panel joins it on Idchave).
CREATE TABLE ESO_EVENTO_CONTROLE (
  Idchave VARCHAR(40) NOT NULL PRIMARY KEY,
  Evento VARCHAR(10) NULL,
  CodEmpresa VARCHAR(15) NULL,
  DataGeracao DATETIME NULL,
  Exportado VARCHAR(1) NULL,
  ProtocoloControle VARCHAR(40) NULL,
  nroRecibo VARCHAR(40) NULL
);

-- Generation control of the events by company (oModObj.CR_f77CtrGerEvento*).
CREATE TABLE ESO_CTR_GER_EVENTO (
  cgeCodEmpresa VARCHAR(15) NOT NULL,
  cgeEvento VARCHAR(10) NOT NULL,
  cgeDataGeracao DATETIME NULL,
  cgeAlterado SMALLINT NULL,
  PRIMARY KEY (cgeCodEmpresa, cgeEvento)
);

-- Planned activities and their execution (oModObj.CR_f77VerifAtiv*).
CREATE TABLE ATIVIDADE_CONTROLE (
  atcCodEmpresa VARCHAR(15) NOT NULL,
  atcNroModulo SMALLINT NOT NULL,
  atcCodAtividade INT NOT NULL,
  atcCompetencia INT NULL,
  atcDataPrevista DATE NOT NULL,
  atcDataRealizada DATE NULL
);

-- Payroll codes of a characteristic and their eSocial codes (oModObj.CR_fGetCodPteCarac/DescrCarac).
CREATE TABLE CARACTERISTICA (
  carCodCarac VARCHAR(10) NOT NULL,
  carCodigo VARCHAR(10) NOT NULL,
  carDescricao VARCHAR(100) NULL,
  carCodPTE VARCHAR(10) NULL,
  carCodPTE2 VARCHAR(10) NULL,
  PRIMARY KEY (carCodCarac, carCodigo)
);

-- Edit masks (oModObj.CR_fGetMascEdicao).
CREATE TABLE MASCARA_EDICAO (
  masNroMascara SMALLINT NOT NULL,
  masEscopo VARCHAR(10) NOT NULL,
  masMascara VARCHAR(30) NULL,
  masFormato VARCHAR(30) NULL,
  PRIMARY KEY (masNroMascara, masEscopo)
);

-- User-defined fields of a person (oModObj.CR_fGetCampoUsuario).
CREATE TABLE CAMPO_USUARIO (
  cmuCodPessoa INT NOT NULL,
  cmuNroCampo INT NOT NULL,
  cmuConteudo VARCHAR(255) NULL,
  PRIMARY KEY (cmuCodPessoa, cmuNroCampo)
);

-- Payrolls marked as part of a process (oModObj.CR_f77GetFolhaProcesso).
CREATE TABLE FOLHA_PROCESSO (
  fprNroProcesso SMALLINT NOT NULL,
  fprCodigo VARCHAR(3) NOT NULL,
  fprCodFolha INT NOT NULL,
  PRIMARY KEY (fprNroProcesso, fprCodigo, fprCodFolha)
);

-- Functions and the function of a cargo in a lotação (CR77Lib.CR_fGetFuncao, oModObj.CR_fGetDescrFuncao).
CREATE TABLE FUNCAO (
  fncCodEmpresa VARCHAR(15) NOT NULL,
  fncCodFuncao VARCHAR(30) NOT NULL,
  fncDescricao VARCHAR(100) NULL,
  PRIMARY KEY (fncCodEmpresa, fncCodFuncao)
);

CREATE TABLE FUNCAO_LOTACAO_CARGO (
  flcCodEmpresa VARCHAR(15) NOT NULL,
  flcCodLotacao VARCHAR(30) NOT NULL,
  flcCodCargo VARCHAR(30) NOT NULL,
  flcCodFuncao VARCHAR(30) NULL,
  PRIMARY KEY (flcCodEmpresa, flcCodLotacao, flcCodCargo)
);

-- Doctors and other health professionals (oModObj's doctor lookups).
CREATE TABLE MEDICO (
  medCodEmpresa VARCHAR(15) NOT NULL,
  medCodMedico INT NOT NULL,
  medNome VARCHAR(70) NULL,
  medCPF VARCHAR(11) NULL,
  medNIS VARCHAR(11) NULL,
  medNrCRM VARCHAR(14) NULL,
  medUFCRM VARCHAR(2) NULL,
  medTpProfissional SMALLINT NULL,
  medNroFilialResp SMALLINT NULL,
  PRIMARY KEY (medCodEmpresa, medCodMedico)
);

-- Medical consultations (oModObj.CR_f77GetCodCid).
CREATE TABLE SAU_CONSULTA (
  sacCodEmpresa VARCHAR(15) NOT NULL,
  sacCodPessoa INT NOT NULL,
  sacDataConsulta DATETIME NOT NULL,
  sacHoraConsulta VARCHAR(8) NOT NULL,
  sacCodCID VARCHAR(5) NULL
);

-- Unions (oModObj.CR_fGetCNPJSind, CR_f77GetMesDataBase).
CREATE TABLE SINDICATO (
  sinCodSindicato INT NOT NULL PRIMARY KEY,
  sinCNPJ VARCHAR(14) NULL,
  sinMesDataBase SMALLINT NULL
);

-- Protection equipment (oModObj.CR_f77GetEquipamentoEpiEpc): 1 EPC, 2 EPI.
CREATE TABLE EQUIPAMENTO (
  eqpCodEmpresa VARCHAR(15) NOT NULL,
  eqpCodEquipamento INT NOT NULL,
  eqpTpEpiEpc SMALLINT NULL,
  PRIMARY KEY (eqpCodEmpresa, eqpCodEquipamento)
);

-- Rubric groups (oModObj.CR_fGetNomeGrupo).
CREATE TABLE GRUPO_RUBRICA (
  gruCodEmpresa VARCHAR(15) NOT NULL,
  gruCodGrupo INT NOT NULL,
  gruDenominacao VARCHAR(60) NULL,
  PRIMARY KEY (gruCodEmpresa, gruCodGrupo)
);

-- Regimes of workers ceded by another employer (oModObj.CR_f77BuscaComplTrabCed).
CREATE TABLE TRAB_CEDIDO (
  tceCodPessoa INT NOT NULL PRIMARY KEY,
  tceTpRegTrab SMALLINT NULL,
  tceTpRegPrev SMALLINT NULL
);

-- The event whose eSocial return a station is looking at (CR77Lib.pCarregaTempRetorno); the
-- periodic events' menu needs the table.
CREATE TABLE ESO_TEMP_RETORNO_5000 (
  NroEstacao INT NOT NULL,
  Evento VARCHAR(10) NULL,
  EventoRetorno VARCHAR(10) NULL,
  nrRecibo VARCHAR(40) NULL,
  CodEmpresa VARCHAR(15) NULL,
  Competencia VARCHAR(10) NULL,
  NroFilial VARCHAR(6) NULL,
  cpfTrab VARCHAR(14) NULL,
  NomeTrab VARCHAR(70) NULL,
  indApuracao VARCHAR(2) NULL,
  perApuracao VARCHAR(10) NULL,
  tpInscricao VARCHAR(2) NULL,
  nrInscricao VARCHAR(20) NULL
);

-- start-up: users, stations, module version, customisations, the company's certificate
-- (EMPRESA and USUARIO_EMPRESA above; FILIAL, MATRICULA_EXTERNA, PESSOA_FIS_FUNC in the personnel section)
CREATE TABLE USUARIO (
  usrCodUsuario VARCHAR(30) NOT NULL PRIMARY KEY,
  usrNome VARCHAR(60) NULL,
  usrSenha CHAR(64) NOT NULL,
  usrNivel SMALLINT NOT NULL DEFAULT 1,
  usrNomeNivel VARCHAR(30) NULL,
  usrPrivilegioNivel VARCHAR(20) NULL,
  usrTempoInatividade SMALLINT NOT NULL DEFAULT 0,
  usrRestricaoHorario SMALLINT NOT NULL DEFAULT 0
);

CREATE TABLE ESTACAO (
  estNroEstacao INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  estNomeMaquina VARCHAR(60) NOT NULL UNIQUE
);

CREATE TABLE VERSAO_MODULO (
  vrsNroModulo SMALLINT NOT NULL PRIMARY KEY,
  vrsVersao VARCHAR(20) NOT NULL
);

CREATE TABLE CUSTOMIZACAO (
  cusNroModulo SMALLINT NOT NULL,
  cusCodigo VARCHAR(20) NOT NULL,
  cusDescricao VARCHAR(60) NOT NULL,
  cusPrograma VARCHAR(255) NOT NULL,
  PRIMARY KEY (cusNroModulo, cusCodigo)
);

CREATE TABLE ESO_CERTIFICADO_DIGITAL (
  CodEmpresa VARCHAR(15) NOT NULL,
  NroFilial SMALLINT NOT NULL,
  Razao VARCHAR(115) NULL,
  CNPJ VARCHAR(14) NULL,
  ChaveCript VARCHAR(100) NULL,
  Validade DATE NULL,
  PRIMARY KEY (CodEmpresa, NroFilial)
);



-- == Personnel register (CRCadPes80, o76*) ==
-- The person in each company: key of the personnel register (CR_EEM* of CRCadPes80).
CREATE TABLE MATRICULA_EXTERNA (
  mteCodEmpresa VARCHAR(15) NOT NULL,
  mteCodPessoa INT NOT NULL,
  mteNomeExtenso VARCHAR(70) NULL,
  mteNroFilial SMALLINT NULL,
  mteNroMatrExterno INT NULL,
  mteCandidato SMALLINT NULL,
  mteUltSituacao VARCHAR(2) NULL,
  PRIMARY KEY (mteCodEmpresa, mteCodPessoa)
);

CREATE TABLE PESSOA_PESS (
  pesCodPessoa INT NOT NULL,
  pesNomeExtenso VARCHAR(70) NULL,
  pesNroFilial SMALLINT NULL,
  pesMatrExterna INT NULL,
  pesEndCidade VARCHAR(50) NULL,
  pesEmail VARCHAR(60) NULL,
  pesEndBairro VARCHAR(60) NULL,
  pesEndCEP VARCHAR(8) NULL,
  pesEndComplem VARCHAR(30) NULL,
  pesEndEstado VARCHAR(2) NULL,
  pesEndNumero VARCHAR(10) NULL,
  pesEndRua VARCHAR(80) NULL,
  pesESEndCodMunicipio VARCHAR(7) NULL,
  pesESEndTpLogradouro VARCHAR(10) NULL,
  pesESExtBairro VARCHAR(60) NULL,
  pesESExtCodPostal VARCHAR(12) NULL,
  pesESExtComplemento VARCHAR(30) NULL,
  pesESExtDescLogradouro VARCHAR(80) NULL,
  pesESExtNomeCidade VARCHAR(50) NULL,
  pesESExtNrLogradouro VARCHAR(10) NULL,
  pesESExtPaisResidencia VARCHAR(3) NULL,
  pesESResidExterior SMALLINT NULL,
  pesTelCelular VARCHAR(13) NULL,
  pesTelefone VARCHAR(13) NULL,
  pesTipoPessoa VARCHAR(10) NULL,
  pesESExtIndNIF SMALLINT NULL,
  pesESExtNIF VARCHAR(20) NULL,
  PRIMARY KEY (pesCodPessoa)
);

CREATE TABLE PESSOA_FISICA (
  pfiCodPessoa INT NOT NULL,
  pfiCPFNumeroDigito VARCHAR(11) NULL,
  pfiPISNumeroDigito VARCHAR(11) NULL,
  pfiDataNascim DATE NULL,
  pfiSexo VARCHAR(1) NULL,
  pfiEstadoCivil VARCHAR(5) NULL,
  pfiGrauInstrucao VARCHAR(5) NULL,
  pfiNomeSocial VARCHAR(70) NULL,
  pfiESNascCodMunicipio VARCHAR(7) NULL,
  pfiEstadoNascimento VARCHAR(2) NULL,
  pfiESNascCodPaisNascto VARCHAR(3) NULL,
  pfiNacionalidade VARCHAR(5) NULL,
  pfiNomeMae VARCHAR(70) NULL,
  pfiNomePai VARCHAR(70) NULL,
  pfiCTPSNumero VARCHAR(11) NULL,
  pfiCTPSSerie VARCHAR(5) NULL,
  pfiCTPSEstado VARCHAR(2) NULL,
  pfiNroRegIdentCivil VARCHAR(14) NULL,
  pfiESRICOrgaoEmissor VARCHAR(20) NULL,
  pfiESRICDtExpedicao DATE NULL,
  pfiDINumero VARCHAR(14) NULL,
  pfiDIOrgaoEmissor VARCHAR(20) NULL,
  pfiDIDataEmissao DATE NULL,
  pfiEstrangCartNro VARCHAR(14) NULL,
  pfiESRNEOrgaoEmissor VARCHAR(20) NULL,
  pfiESRNEDtExpedicao DATE NULL,
  pfiNroRegProfissional VARCHAR(14) NULL,
  pfiProfSiglaConselho VARCHAR(20) NULL,
  pfiESOCDtExpedicao DATE NULL,
  pfiESOCDtValidade DATE NULL,
  pfiCNHNumero VARCHAR(12) NULL,
  pfiESCNHDtExpedicao DATE NULL,
  pfiESCNHEstadoEmissor VARCHAR(2) NULL,
  pfiCNHDataVencimento DATE NULL,
  pfiESCNHDtPrimHabilitacao DATE NULL,
  pfiCNHCategoria VARCHAR(2) NULL,
  pfiDataChegada DATE NULL,
  pfiESEstrClassifCond SMALLINT NULL,
  pfiCasadoBrasil SMALLINT NULL,
  pfiESEstrFilhosBr SMALLINT NULL,
  pfiESDeficDeMotora SMALLINT NULL,
  pfiESDeficDeVisual SMALLINT NULL,
  pfiESDeficDeAuditiva SMALLINT NULL,
  pfiESDeficDeMental SMALLINT NULL,
  pfiESDeficDeIntelectual SMALLINT NULL,
  pfiESDeficReabilitado SMALLINT NULL,
  pfiESDeficObservacao VARCHAR(255) NULL,
  pfiESIncFisMen VARCHAR(1) NULL,
  pfiESDtIncFisMen DATE NULL,
  pfiDeficFisico SMALLINT NULL,
  pfiTipoDeficiencia SMALLINT NULL,
  PRIMARY KEY (pfiCodPessoa)
);

CREATE TABLE PESSOA_FIS_FUNC (
  pffCodPessoa INT NOT NULL,
  pffNroRegistro INT NULL,
  pffCodCargo VARCHAR(30) NULL,
  pffCodHorario INT NULL,
  pffCodSindicato VARCHAR(10) NULL,
  pffDtRescisao DATE NULL,
  pffFGTSDtOpcao DATE NULL,
  pffRacaCor VARCHAR(5) NULL,
  pffValorSalario DECIMAL(15,2) NULL,
  pffESMatrESocial INT NULL,
  pffESMatrESocialTx VARCHAR(30) NULL,
  pffESTpRegimeTrab SMALLINT NULL,
  pffESTpRegimePrev SMALLINT NULL,
  pffESTpRegimeJor SMALLINT NULL,
  pffESTpAdmissao SMALLINT NULL,
  pffESIndAdmissao SMALLINT NULL,
  pffESIndPrimeiroEmprego SMALLINT NULL,
  pffESNatAtividade SMALLINT NULL,
  pffESUnidSalVariavel VARCHAR(5) NULL,
  pffEStrabAposentado SMALLINT NULL,
  pffESmotivoContratacao SMALLINT NULL,
  pffESJustifContr VARCHAR(999) NULL,
  pffESTipoInclContrato SMALLINT NULL,
  pffESTpInscrEstabVinc SMALLINT NULL,
  pffESNrInscrEstabVinc VARCHAR(14) NULL,
  pffEScpfSubstituido VARCHAR(11) NULL,
  pffESmatricTrabSubstituido VARCHAR(30) NULL,
  pffESTAprdTpInscr SMALLINT NULL,
  pffESTAprdNrInscr VARCHAR(14) NULL,
  pffESIndProvim SMALLINT NULL,
  pffESTpProvim SMALLINT NULL,
  pffESDtNomeacao DATE NULL,
  pffESDtPosse DATE NULL,
  pffESDtExercicio DATE NULL,
  pffESTTpPlanRP SMALLINT NULL,
  pffESDtIngrCarreira DATE NULL,
  pffESIdTetoRegGeral SMALLINT NULL,
  pffESIdAbPerman SMALLINT NULL,
  pffESDtAbPerman DATE NULL,
  pffESIdCtrParcRem SMALLINT NULL,
  pffESDtCtrParcRem DATE NULL,
  pffESIdRemCrgCedente SMALLINT NULL,
  pffESCNPJEmpregadorAnterior VARCHAR(14) NULL,
  pffESMatriculaAnterior VARCHAR(30) NULL,
  pffESInicioVinculo DATE NULL,
  pffESObsVincAnterior VARCHAR(255) NULL,
  pffESMSCategOrigem VARCHAR(3) NULL,
  pffESMSCNPJOrigem VARCHAR(14) NULL,
  pffESMSDtAdmissaoOrigem DATE NULL,
  pffESMSMatricOrigem VARCHAR(30) NULL,
  pffESCECategOrigem VARCHAR(3) NULL,
  pffESCNPJCedente VARCHAR(14) NULL,
  pffESMatriculaCedente VARCHAR(30) NULL,
  pffESAdmissaoCedente DATE NULL,
  pffESInfoOnusCedente SMALLINT NULL,
  pffESESNatEstagio SMALLINT NULL,
  pffESESNivEstagio SMALLINT NULL,
  pffESESAreaAtuacao VARCHAR(50) NULL,
  pffESESNrApolice VARCHAR(30) NULL,
  pffESESVlrBolsa DECIMAL(15,2) NULL,
  pffESESDtPrevistaTermino DATE NULL,
  pffESESCodInstEnsino INT NULL,
  pffESESCodAgenteIntegracao INT NULL,
  pffESESCoordEstagioCPF VARCHAR(11) NULL,
  pffESESCoordEstagioNome VARCHAR(60) NULL,
  pffESProcJud VARCHAR(20) NULL,
  pffESProcJudINSS SMALLINT NULL,
  pffESProcJudINSSNro VARCHAR(20) NULL,
  pffESProcJudIRRF SMALLINT NULL,
  pffESProcJudIRRFNro VARCHAR(20) NULL,
  pffESProcJudFGTS SMALLINT NULL,
  pffESProcJudFGTSNro VARCHAR(20) NULL,
  pffESProcJudCSind SMALLINT NULL,
  pffESProcJudCSindNro VARCHAR(20) NULL,
  pffESProcJudSPIRRF SMALLINT NULL,
  pffESProcJudSPIRRFNro VARCHAR(20) NULL,
  pffESProcJudSPRPPS SMALLINT NULL,
  pffESProcJudSPRPPSNro VARCHAR(20) NULL,
  pffESProcJudBNIRRF SMALLINT NULL,
  pffESProcJudBNIRRFNro VARCHAR(20) NULL,
  pffESProcJudBNRPPS SMALLINT NULL,
  pffESProcJudBNRPPSNro VARCHAR(20) NULL,
  pffCAGEDTpAdmissao VARCHAR(2) NULL,
  pffCAGEDCausaResc VARCHAR(2) NULL,
  pffCAGEDDtRegistro DATE NULL,
  pffCAGEDSegDesemprego SMALLINT NULL,
  pffFGTSCausaResc VARCHAR(2) NULL,
  pffFGTSContaVinc VARCHAR(11) NULL,
  pffRAISTpVinculo VARCHAR(5) NULL,
  pffEScpfAntMdCpf VARCHAR(11) NULL,
  pffESdtAltCPFMdCpf DATE NULL,
  pffESmatricAntMdCpf VARCHAR(30) NULL,
  pffESobservacaoMdCpf VARCHAR(255) NULL,
  PRIMARY KEY (pffCodPessoa)
);

CREATE TABLE PESSOA_FUNC (
  pfuCodPessoa INT NOT NULL,
  pfuCodGRPS INT NULL,
  pfuCodLotacao VARCHAR(30) NULL,
  pfuDtInicioContrato DATE NULL,
  pfuDtTerminoContrato DATE NULL,
  pfuDtTermProrrogContr DATE NULL,
  pfuESCodCateg VARCHAR(3) NULL,
  pfuESDesMotCtrPrazo VARCHAR(255) NULL,
  pfuObservacao VARCHAR(255) NULL,
  pfuTipoContrato VARCHAR(5) NULL,
  pfuTipoSalario VARCHAR(5) NULL,
  pfuClasseContrib VARCHAR(2) NULL,
  pfuOcorrencia VARCHAR(2) NULL,
  PRIMARY KEY (pfuCodPessoa)
);

CREATE TABLE DEPENDENTE (
  depCodPessoa INT NOT NULL,
  depNroDepend SMALLINT NOT NULL,
  depNomeDepend VARCHAR(70) NULL,
  depDataNascDep DATE NULL,
  depDtFalecimento DATE NULL,
  depCPFNumeroDigito VARCHAR(11) NULL,
  depSexoDepend VARCHAR(1) NULL,
  depESTpDepESocial VARCHAR(2) NULL,
  depESDepPrevid SMALLINT NULL,
  depESDepPrevidIdadeLim SMALLINT NULL,
  depESDepPrevidpermanente SMALLINT NULL,
  depESIncapFisicaMental SMALLINT NULL,
  depESPlanPrivSaude SMALLINT NULL,
  depValidoIRRF SMALLINT NULL,
  depIdadeLimiteIRRF SMALLINT NULL,
  depValidoSalFam SMALLINT NULL,
  depIdadeLimiteSF SMALLINT NULL,
  depBenefPenJudic SMALLINT NULL,
  depIdDep3 INT NULL,
  PRIMARY KEY (depCodPessoa, depNroDepend)
);

-- filHabilitado: 0 (or NULL) active branch.
CREATE TABLE FILIAL (
  filCodEmpresa VARCHAR(15) NOT NULL,
  filNroFilial SMALLINT NOT NULL,
  filNomeFilial VARCHAR(60) NULL,
  filHabilitado SMALLINT NULL,
  filCGCCompleto VARCHAR(14) NULL,
  filCPFNumero VARCHAR(11) NULL,
  filCEINumero VARCHAR(14) NULL,
  filCAEPFNumero VARCHAR(14) NULL,
  filCodTipoLogradouro VARCHAR(10) NULL,
  filEndRua VARCHAR(80) NULL,
  filEndNumero VARCHAR(10) NULL,
  filEndComplem VARCHAR(30) NULL,
  filEndBairro VARCHAR(60) NULL,
  filEndCidade VARCHAR(50) NULL,
  filEndEstado VARCHAR(2) NULL,
  filEndCEP VARCHAR(8) NULL,
  filTelefone VARCHAR(13) NULL,
  filRamal VARCHAR(5) NULL,
  PRIMARY KEY (filCodEmpresa, filNroFilial)
);

CREATE TABLE TIPO_PESSOA (
  tppCodTipoPessoa VARCHAR(10) NOT NULL,
  tppDenominacao VARCHAR(60) NULL,
  tppTipoFisJur SMALLINT NULL,
  tppPesFisCadastro SMALLINT NULL,
  tppESParticipaESocial SMALLINT NULL,
  tppESTipoVinculo SMALLINT NULL,
  tppESTipoCategoria SMALLINT NULL,
  tppESTpRegimePrev SMALLINT NULL,
  PRIMARY KEY (tppCodTipoPessoa)
);

-- Working-time schedules of the owner company (P_EmpHorar), their groups and their days
-- (DiaSemana 1 Monday .. 7 Sunday; hours as hh:mm).
CREATE TABLE RGL_GRUPO_HORARIO (
  CodEmpresa VARCHAR(15) NOT NULL,
  CodGrupo INT NOT NULL,
  CHMensal DOUBLE NULL,
  CHSemanal DOUBLE NULL,
  PRIMARY KEY (CodEmpresa, CodGrupo)
);

CREATE TABLE RGL_HORARIO (
  CodEmpresa VARCHAR(15) NOT NULL,
  CodHorario INT NOT NULL,
  CodGrupo INT NULL,
  TipoJornada SMALLINT NULL,
  ESTipoJornada SMALLINT NULL,
  ESHorDiaVariavel SMALLINT NULL,
  RegRevezamento VARCHAR(100) NULL,
  PRIMARY KEY (CodEmpresa, CodHorario)
);

CREATE TABLE RGL_HORARIO_DIA (
  CodEmpresa VARCHAR(15) NOT NULL,
  CodHorario INT NOT NULL,
  DiaSemana SMALLINT NOT NULL,
  HrEntrada VARCHAR(5) NULL,
  HrSaida VARCHAR(5) NULL,
  HrIniIntervalo VARCHAR(5) NULL,
  HrFimIntervalo VARCHAR(5) NULL,
  PRIMARY KEY (CodEmpresa, CodHorario, DiaSemana)
);

CREATE TABLE HIST_AFASTAMENTO (
  hafCodPessoa INT NOT NULL,
  hafDataInicioAfast DATE NOT NULL,
  hafTipoAfastamento VARCHAR(2) NOT NULL,
  hafDataRetorno DATE NULL,
  hafCodAfastREMAG VARCHAR(2) NULL,
  hafCodAfastRetREMAG VARCHAR(2) NULL,
  hafObservacao VARCHAR(255) NULL,
  hafESIntegraESocial SMALLINT NULL,
  hafESEstIndEstabilidade SMALLINT NULL,
  hafESIndAlteracao SMALLINT NULL,
  hafESDtAltMotivo DATE NULL,
  hafESOrigemAltMotivo SMALLINT NULL,
  hafESNroProcessoAlt VARCHAR(20) NULL,
  hafESTpAcidenteTransito SMALLINT NULL,
  hafESCessaoCNPJCessionario VARCHAR(14) NULL,
  hafESCessaoInfoOnus SMALLINT NULL,
  hafESMSindCNPJSindicato VARCHAR(14) NULL,
  hafESMSindInfoOnus SMALLINT NULL,
  PRIMARY KEY (hafCodPessoa, hafDataInicioAfast, hafTipoAfastamento)
);

-- User fields of the extended register (o76EstrutExtCadastro): one row per person and field number.
CREATE TABLE VALOR_CAMPO_USUARIO (
  vcuCodPessoa INT NOT NULL,
  vcuNroCampo SMALLINT NOT NULL,
  vcuString VARCHAR(255) NULL,
  vcuValorDbl DOUBLE NULL,
  vcuValorInt INT NULL,
  PRIMARY KEY (vcuCodPessoa, vcuNroCampo)
);

-- Medical evaluations (o76SauAvaliacao): the physician who evaluated a person's exam.
CREATE TABLE SAU_AVALIACAO (
  avlCodPessoa INT NOT NULL,
  avlCodExameMedico INT NOT NULL,
  avlDataExame DATE NOT NULL,
  avlCodMedico INT NULL,
  PRIMARY KEY (avlCodPessoa, avlCodExameMedico, avlDataExame)
);

-- Payroll rubrics of the owner company (P_EmpRubrica), with their eSocial attributes.
CREATE TABLE RUBRICA (
  rubCodEmpresa VARCHAR(15) NOT NULL,
  rubCodigoRubrica SMALLINT NOT NULL,
  rubDenominacao VARCHAR(100) NULL,
  rubTipo VARCHAR(1) NULL,
  rubESNatRub SMALLINT NULL,
  rubESInformativa SMALLINT NULL,
  rubESINSS SMALLINT NULL,
  rubESIRRF SMALLINT NULL,
  rubESFGTS SMALLINT NULL,
  rubESContrSind SMALLINT NULL,
  rubESCPRP SMALLINT NULL,
  rubEStetoRemun SMALLINT NULL,
  rubESObservacao VARCHAR(255) NULL,
  rubESNroProcessoINSS VARCHAR(21) NULL,
  rubESExtDecProcessoINSS SMALLINT NULL,
  rubESNroProcesso1INSS VARCHAR(21) NULL,
  rubESExtDecProcesso1INSS SMALLINT NULL,
  rubESNroProcesso2INSS VARCHAR(21) NULL,
  rubESExtDecProcesso2INSS SMALLINT NULL,
  rubESNroProcesso3INSS VARCHAR(21) NULL,
  rubESExtDecProcesso3INSS SMALLINT NULL,
  rubESNroProcesso4INSS VARCHAR(21) NULL,
  rubESExtDecProcesso4INSS SMALLINT NULL,
  rubESNroProcesso5INSS VARCHAR(21) NULL,
  rubESExtDecProcesso5INSS SMALLINT NULL,
  rubESNroProcesso6INSS VARCHAR(21) NULL,
  rubESExtDecProcesso6INSS SMALLINT NULL,
  rubESNroProcesso7INSS VARCHAR(21) NULL,
  rubESExtDecProcesso7INSS SMALLINT NULL,
  rubESNroProcessoIRRF VARCHAR(21) NULL,
  rubESNroProcesso1IRRF VARCHAR(21) NULL,
  rubESNroProcesso2IRRF VARCHAR(21) NULL,
  rubESNroProcesso3IRRF VARCHAR(21) NULL,
  rubESNroProcesso4IRRF VARCHAR(21) NULL,
  rubESNroProcesso5IRRF VARCHAR(21) NULL,
  rubESNroProcesso6IRRF VARCHAR(21) NULL,
  rubESNroProcesso7IRRF VARCHAR(21) NULL,
  rubESNroProcesso8IRRF VARCHAR(21) NULL,
  rubESNroProcesso9IRRF VARCHAR(21) NULL,
  rubESNroProcessoFGTS VARCHAR(21) NULL,
  rubESNroProcesso1FGTS VARCHAR(21) NULL,
  rubESNroProcesso2FGTS VARCHAR(21) NULL,
  rubESNroProcesso3FGTS VARCHAR(21) NULL,
  rubESNroProcesso4FGTS VARCHAR(21) NULL,
  rubESNroProcesso5FGTS VARCHAR(21) NULL,
  rubESNroProcesso6FGTS VARCHAR(21) NULL,
  rubESNroProcesso7FGTS VARCHAR(21) NULL,
  rubESNroProcesso8FGTS VARCHAR(21) NULL,
  rubESNroProcesso9FGTS VARCHAR(21) NULL,
  rubESNroProcessoSIND VARCHAR(21) NULL,
  rubESNroProcesso1SIND VARCHAR(21) NULL,
  rubESNroProcesso2SIND VARCHAR(21) NULL,
  rubESNroProcesso3SIND VARCHAR(21) NULL,
  rubESNroProcesso4SIND VARCHAR(21) NULL,
  rubESNroProcesso5SIND VARCHAR(21) NULL,
  rubESNroProcesso6SIND VARCHAR(21) NULL,
  rubESNroProcesso7SIND VARCHAR(21) NULL,
  rubESNroProcesso8SIND VARCHAR(21) NULL,
  rubESNroProcesso9SIND VARCHAR(21) NULL,
  rubESNroProcesso1RPPS VARCHAR(21) NULL,
  rubESExtDecProcesso1RPPS SMALLINT NULL,
  rubESNroProcesso2RPPS VARCHAR(21) NULL,
  rubESExtDecProcesso2RPPS SMALLINT NULL,
  rubESNroProcesso3RPPS VARCHAR(21) NULL,
  rubESExtDecProcesso3RPPS SMALLINT NULL,
  rubESExtDecProcesso4RPPS SMALLINT NULL,
  rubESNroProcesso5RPPS VARCHAR(21) NULL,
  rubESExtDecProcesso5RPPS SMALLINT NULL,
  rubESNroProcesso6RPPS VARCHAR(21) NULL,
  rubESExtDecProcesso6RPPS SMALLINT NULL,
  rubESNroProcesso7RPPS VARCHAR(21) NULL,
  rubESExtDecProcesso7RPPS SMALLINT NULL,
  rubESNroProcesso8RPPS VARCHAR(21) NULL,
  rubESExtDecProcesso8RPPS SMALLINT NULL,
  rubESNroProcesso9RPPS VARCHAR(21) NULL,
  rubESExtDecProcesso9RPPS SMALLINT NULL,
  rubESNroProcesso8INSS VARCHAR(21) NULL,
  rubESNroProcesso9INSS VARCHAR(21) NULL,
  rubESNroProcesso10INSS VARCHAR(21) NULL,
  rubESNroProcesso11INSS VARCHAR(21) NULL,
  rubESNroProcesso12INSS VARCHAR(21) NULL,
  rubESNroProcesso13INSS VARCHAR(21) NULL,
  rubESNroProcesso14INSS VARCHAR(21) NULL,
  rubESNroProcesso15INSS VARCHAR(21) NULL,
  rubCodRubProv SMALLINT NULL,
  rubCodRUbDesc SMALLINT NULL,
  rubRubDepara SMALLINT NULL,
  rubVinculacao VARCHAR(20) NULL,
  rubESFator DOUBLE NULL,
  rubESVlUnit DOUBLE NULL,
  rubESAlimFator SMALLINT NULL,
  rubESAlimVlUnit SMALLINT NULL,
  rubESRefDivCHDia SMALLINT NULL,
  rubESCompEvento SMALLINT NULL,
  PRIMARY KEY (rubCodEmpresa, rubCodigoRubrica)
);


-- == eSocial tables (S-1000 .. S-1070) ==
-- S-1020 lotacoes (o77ESOS1020Lotacao). Evento holds 'S-1020', six characters.
CREATE TABLE ESO_S1020_TAB_LOTACAO (
  DataGeracao DATE NOT NULL,
  HoraGeracao CHAR(15) NOT NULL,
  CodEmpresa CHAR(15) NOT NULL,
  NroFilial SMALLINT NOT NULL,
  codLotacao CHAR(30) NOT NULL,
  idChvLotacao CHAR(70) NOT NULL,
  Operacao CHAR(1) NOT NULL,
  IndExportacao CHAR(1) NULL,
  Exportado CHAR(1) NULL,
  Evento CHAR(6) NULL,
  versao CHAR(10) NULL,
  idEvento CHAR(40) NULL,
  tpAmb SMALLINT NULL,
  procEmi SMALLINT NULL,
  verProc CHAR(20) NULL,
  tpInscricao SMALLINT NULL,
  nrInscricao CHAR(14) NULL,
  dtIniValidade CHAR(7) NULL,
  dtFimValidade CHAR(7) NULL,
  tpLotacao SMALLINT NULL,
  tpInscEstab CHAR(14) NULL,
  nrInscEstab CHAR(14) NULL,
  fpas CHAR(3) NULL,
  codTerceiros CHAR(4) NULL,
  codTercsSusp CHAR(14) NULL,
  codProcJudTerc0 CHAR(21) NULL,
  nrProcJud0 CHAR(21) NULL,
  codSusp0 CHAR(14) NULL,
  codProcJudTerc1 CHAR(21) NULL,
  nrProcJud1 CHAR(21) NULL,
  codSusp1 CHAR(14) NULL,
  codProcJudTerc2 CHAR(21) NULL,
  nrProcJud2 CHAR(21) NULL,
  codSusp2 CHAR(14) NULL,
  codProcJudTerc3 CHAR(21) NULL,
  nrProcJud3 CHAR(21) NULL,
  codSusp3 CHAR(14) NULL,
  codProcJudTerc4 CHAR(21) NULL,
  nrProcJud4 CHAR(21) NULL,
  codSusp4 CHAR(14) NULL,
  codProcJudTerc5 CHAR(21) NULL,
  nrProcJud5 CHAR(21) NULL,
  codSusp5 CHAR(14) NULL,
  codProcJudTerc6 CHAR(21) NULL,
  nrProcJud6 CHAR(21) NULL,
  codSusp6 CHAR(14) NULL,
  codProcJudTerc7 CHAR(21) NULL,
  nrProcJud7 CHAR(21) NULL,
  codSusp7 CHAR(14) NULL,
  codProcJudTerc8 CHAR(21) NULL,
  nrProcJud8 CHAR(21) NULL,
  codSusp8 CHAR(14) NULL,
  codProcJudTerc9 CHAR(21) NULL,
  nrProcJud9 CHAR(21) NULL,
  codSusp9 CHAR(14) NULL,
  tpInscContratante CHAR(15) NULL,
  nrInscContratante CHAR(14) NULL,
  tpInscProprietario CHAR(15) NULL,
  nrInscProprietario CHAR(14) NULL,
  nroRecibo CHAR(40) NULL,
  dtIniNovaValidadeAlt CHAR(7) NULL,
  dtFimNovaValidadeAlt CHAR(7) NULL,
  ChaveAlteracao CHAR(1) NULL,
  PRIMARY KEY (DataGeracao, HoraGeracao, CodEmpresa, NroFilial, codLotacao, idChvLotacao, Operacao)
);

-- The payroll's GPS register (read only here; oGRPS and the event screens read it).
CREATE TABLE GPRS (
  grpCodEmpresa VARCHAR(15) NOT NULL,
  grpCodGRPS SMALLINT NOT NULL,
  grpNroFilial SMALLINT NULL,
  grpDenominacao VARCHAR(60) NULL,
  grpHabilitado SMALLINT NULL,
  grpCodFPAS SMALLINT NULL,
  grpCodTerceiros VARCHAR(4) NULL,
  grpAliqSAT DECIMAL(7,4) NULL,
  grpCodRecolhimento SMALLINT NULL,
  grpCodPgGPS SMALLINT NULL,
  grpTipoRecolhimento SMALLINT NULL,
  grpESTipoRecolhimento SMALLINT NULL,
  grpCodCEIRecolhCEI VARCHAR(14) NULL,
  grpCodCAEPF VARCHAR(14) NULL,
  grpCodCeiTomador VARCHAR(14) NULL,
  grpcodcgctomador VARCHAR(14) NULL,
  grpESCPFTomador VARCHAR(11) NULL,
  grpRazaoSocialTomador VARCHAR(100) NULL,
  grpTipoEmpresaTomador VARCHAR(1) NULL,
  grpESTipoEmpresaTomador VARCHAR(1) NULL,
  grpIsencaoFilantr VARCHAR(1) NULL,
  grpValor1 DECIMAL(15,2) NULL,
  grpValorRet DECIMAL(15,2) NULL,
  grpVlrFatTom DECIMAL(15,2) NULL,
  grpVlrPgCoop DECIMAL(15,2) NULL,
  grpCodTipoLogradouro INT NULL,
  grpEndRuaCEI VARCHAR(80) NULL,
  grpEndNumeroCEI VARCHAR(10) NULL,
  grpEndComplemCEI VARCHAR(30) NULL,
  grpEndBairroCEI VARCHAR(60) NULL,
  grpEndCidadeCEI VARCHAR(60) NULL,
  grpEndEstadoCEI VARCHAR(2) NULL,
  grpEndCEPCEI VARCHAR(8) NULL,
  grpCodMunIBGE VARCHAR(7) NULL,
  PRIMARY KEY (grpCodEmpresa, grpCodGRPS)
);

-- S-1000 employer information (o77ESOS1000EMPRESA; f77ESOS1000TabInfEmpregador). The public-body
-- columns nrSiafi .. vrSubteto are only read by the export.
CREATE TABLE ESO_S1000_TAB_EMPREGADOR (
  DataGeracao DATE NOT NULL,
  HoraGeracao VARCHAR(8) NOT NULL,
  CodEmpresa VARCHAR(15) NOT NULL,
  NroFilial SMALLINT NOT NULL,
  Operacao VARCHAR(1) NOT NULL,
  IndExportacao VARCHAR(1) NULL,
  Exportado VARCHAR(1) NULL,
  Evento VARCHAR(6) NULL,
  versao VARCHAR(60) NULL,
  idEvento VARCHAR(40) NULL,
  tpAmb SMALLINT NULL,
  procEmi SMALLINT NULL,
  verProc VARCHAR(60) NULL,
  tpInscricao SMALLINT NULL,
  nrInscricao VARCHAR(60) NULL,
  dtIniValidade VARCHAR(10) NULL,
  dtFimValidade VARCHAR(10) NULL,
  nomeRazao VARCHAR(255) NULL,
  classTrib SMALLINT NULL,
  natJuridica SMALLINT NULL,
  indCooperativa SMALLINT NULL,
  indConstrutora SMALLINT NULL,
  indDesFolha SMALLINT NULL,
  indOptRegEletron SMALLINT NULL,
  multTabRubricas VARCHAR(60) NULL,
  indEntEd VARCHAR(1) NULL,
  indEtt VARCHAR(1) NULL,
  nrRegEtt VARCHAR(60) NULL,
  ideMinLei VARCHAR(60) NULL,
  nrCertificado VARCHAR(60) NULL,
  dtEmissaoCertificado DATE NULL,
  dtVenctoCertificado DATE NULL,
  nrProtRenovacao VARCHAR(60) NULL,
  dtProtRenovacao DATE NULL,
  dtDou DATE NULL,
  pagDou SMALLINT NULL,
  nomeContato VARCHAR(255) NULL,
  cpfContato VARCHAR(60) NULL,
  foneFixoContato VARCHAR(60) NULL,
  foneCelularContato VARCHAR(60) NULL,
  emailContato VARCHAR(60) NULL,
  ideEFR VARCHAR(60) NULL,
  cnpjEFR VARCHAR(60) NULL,
  indRPPS VARCHAR(1) NULL,
  indAcordoIsencaoMulta SMALLINT NULL,
  indSituacaoEspecial SMALLINT NULL,
  indSitPF SMALLINT NULL,
  dtIniNovaValidadeAlt VARCHAR(10) NULL,
  dtFimNovaValidadeAlt VARCHAR(10) NULL,
  ChaveAlteracao VARCHAR(200) NULL,
  indUGRPPS VARCHAR(1) NULL,
  prevComp VARCHAR(60) NULL,
  esferaOP SMALLINT NULL,
  poderOP SMALLINT NULL,
  vrTetoRem DECIMAL(15,4) NULL,
  indOpcCP SMALLINT NULL,
  indPorte VARCHAR(1) NULL,
  nroRecibo VARCHAR(40) NULL,
  nrSiafi VARCHAR(6) NULL,
  nmEnte VARCHAR(100) NULL,
  ufEnteFed VARCHAR(2) NULL,
  codMunic VARCHAR(7) NULL,
  subteto VARCHAR(1) NULL,
  vrSubteto DECIMAL(15,2) NULL,
  PRIMARY KEY (DataGeracao, HoraGeracao, CodEmpresa, NroFilial, Operacao)
);

-- The software houses of an S-1000 generation (o77ESOS1000EmpSH).
CREATE TABLE ESO_S1000_TAB_EMPR_SHOUSE (
  DataGeracao DATE NOT NULL,
  HoraGeracao VARCHAR(8) NOT NULL,
  CodEmpresa VARCHAR(15) NOT NULL,
  NroFilial SMALLINT NOT NULL,
  NroOcorrencia SMALLINT NOT NULL,
  cnpjSoftwareHouse VARCHAR(14) NULL,
  nomeRazaoSH VARCHAR(100) NULL,
  nomeContatoSH VARCHAR(60) NULL,
  telefoneSH VARCHAR(13) NULL,
  emailSH VARCHAR(60) NULL,
  ChaveAlteracao VARCHAR(1) NULL,
  PRIMARY KEY (DataGeracao, HoraGeracao, CodEmpresa, NroFilial, NroOcorrencia)
);

-- A branch's software houses among its eSocial parameters (o77ParEsoFilSHouse): per detail number,
-- sequences 10 CNPJ, 20 name, 30 contact, 40 phone, 50 e-mail.
CREATE TABLE PARAMETRO_ESOCIAL_FIL_SHOUSE (
  parFilCodEmpresa VARCHAR(15) NOT NULL,
  parFilNroFilial SMALLINT NOT NULL,
  parFilNroDetalhe SMALLINT NOT NULL,
  parFilNroSequencial SMALLINT NOT NULL,
  parFilConteudoParam VARCHAR(100) NULL,
  PRIMARY KEY (parFilCodEmpresa, parFilNroFilial, parFilNroDetalhe, parFilNroSequencial)
);

-- S-1010 rubrics (o77ESOS1010Rubrica; f77ESOS1010TabRubricas).
CREATE TABLE ESO_S1010_TAB_RUBRICA (
  DataGeracao DATE NOT NULL,
  HoraGeracao VARCHAR(8) NOT NULL,
  CodEmpresa VARCHAR(15) NOT NULL,
  NroFilial SMALLINT NOT NULL,
  CodRubrica SMALLINT NOT NULL,
  Operacao VARCHAR(1) NOT NULL,
  IndExportacao VARCHAR(1) NULL,
  Exportado VARCHAR(1) NULL,
  Evento VARCHAR(6) NULL,
  versao VARCHAR(60) NULL,
  idEvento VARCHAR(40) NULL,
  tpAmb SMALLINT NULL,
  procEmi SMALLINT NULL,
  verProc VARCHAR(60) NULL,
  tpInscricao SMALLINT NULL,
  nrInscricao VARCHAR(60) NULL,
  dtIniValidade VARCHAR(10) NULL,
  dtFimValidade VARCHAR(10) NULL,
  ideTabRubr VARCHAR(60) NULL,
  descRubrica VARCHAR(255) NULL,
  natRubrica SMALLINT NULL,
  indProvDesc VARCHAR(1) NULL,
  codIncidCP SMALLINT NULL,
  codIncidIRRF SMALLINT NULL,
  codIncidFGTS SMALLINT NULL,
  codIncidSIND SMALLINT NULL,
  repDSR VARCHAR(60) NULL,
  repDecTerceiro VARCHAR(60) NULL,
  repFerias VARCHAR(60) NULL,
  repRescisao VARCHAR(60) NULL,
  observacao VARCHAR(255) NULL,
  tpProcessoCP0 VARCHAR(60) NULL,
  nrProcessoCP0 VARCHAR(21) NULL,
  codSuspCP0 VARCHAR(14) NULL,
  extDecisaoCP0 SMALLINT NULL,
  tpProcessoCP1 VARCHAR(60) NULL,
  nrProcessoCP1 VARCHAR(21) NULL,
  codSuspCP1 VARCHAR(14) NULL,
  extDecisaoCP1 SMALLINT NULL,
  tpProcessoCP2 VARCHAR(60) NULL,
  nrProcessoCP2 VARCHAR(21) NULL,
  codSuspCP2 VARCHAR(14) NULL,
  extDecisaoCP2 SMALLINT NULL,
  tpProcessoCP3 VARCHAR(60) NULL,
  nrProcessoCP3 VARCHAR(21) NULL,
  codSuspCP3 VARCHAR(14) NULL,
  extDecisaoCP3 SMALLINT NULL,
  tpProcessoCP4 VARCHAR(60) NULL,
  nrProcessoCP4 VARCHAR(21) NULL,
  codSuspCP4 VARCHAR(14) NULL,
  extDecisaoCP4 SMALLINT NULL,
  tpProcessoCP5 VARCHAR(60) NULL,
  nrProcessoCP5 VARCHAR(21) NULL,
  codSuspCP5 VARCHAR(14) NULL,
  extDecisaoCP5 SMALLINT NULL,
  tpProcessoCP6 VARCHAR(60) NULL,
  nrProcessoCP6 VARCHAR(21) NULL,
  codSuspCP6 VARCHAR(14) NULL,
  extDecisaoCP6 SMALLINT NULL,
  tpProcessoCP7 VARCHAR(60) NULL,
  nrProcessoCP7 VARCHAR(21) NULL,
  codSuspCP7 VARCHAR(14) NULL,
  extDecisaoCP7 SMALLINT NULL,
  tpProcessoCP8 VARCHAR(60) NULL,
  nrProcessoCP8 VARCHAR(21) NULL,
  codSuspCP8 VARCHAR(14) NULL,
  extDecisaoCP8 SMALLINT NULL,
  tpProcessoCP9 VARCHAR(60) NULL,
  nrProcessoCP9 VARCHAR(21) NULL,
  codSuspCP9 VARCHAR(14) NULL,
  extDecisaoCP9 SMALLINT NULL,
  tpProcessoCP10 VARCHAR(60) NULL,
  nrProcessoCP10 VARCHAR(21) NULL,
  codSuspCP10 VARCHAR(14) NULL,
  extDecisaoCP10 SMALLINT NULL,
  tpProcessoCP11 VARCHAR(60) NULL,
  nrProcessoCP11 VARCHAR(21) NULL,
  codSuspCP11 VARCHAR(14) NULL,
  extDecisaoCP11 SMALLINT NULL,
  tpProcessoCP12 VARCHAR(60) NULL,
  nrProcessoCP12 VARCHAR(21) NULL,
  codSuspCP12 VARCHAR(14) NULL,
  extDecisaoCP12 SMALLINT NULL,
  tpProcessoCP13 VARCHAR(60) NULL,
  nrProcessoCP13 VARCHAR(21) NULL,
  codSuspCP13 VARCHAR(14) NULL,
  extDecisaoCP13 SMALLINT NULL,
  tpProcessoCP14 VARCHAR(60) NULL,
  nrProcessoCP14 VARCHAR(21) NULL,
  codSuspCP14 VARCHAR(14) NULL,
  extDecisaoCP14 SMALLINT NULL,
  tpProcessoCP15 VARCHAR(60) NULL,
  nrProcessoCP15 VARCHAR(21) NULL,
  codSuspCP15 VARCHAR(14) NULL,
  extDecisaoCP15 SMALLINT NULL,
  tpProcessoCPRP1 VARCHAR(60) NULL,
  nrProcessoCPRP1 VARCHAR(21) NULL,
  extDecisaoCPRP1 SMALLINT NULL,
  tpProcessoCPRP2 VARCHAR(60) NULL,
  nrProcessoCPRP2 VARCHAR(21) NULL,
  extDecisaoCPRP2 SMALLINT NULL,
  tpProcessoCPRP3 VARCHAR(60) NULL,
  nrProcessoCPRP3 VARCHAR(21) NULL,
  extDecisaoCPRP3 SMALLINT NULL,
  tpProcessoCPRP4 VARCHAR(60) NULL,
  nrProcessoCPRP4 VARCHAR(21) NULL,
  extDecisaoCPRP4 SMALLINT NULL,
  tpProcessoCPRP5 VARCHAR(60) NULL,
  nrProcessoCPRP5 VARCHAR(21) NULL,
  extDecisaoCPRP5 SMALLINT NULL,
  tpProcessoCPRP6 VARCHAR(60) NULL,
  nrProcessoCPRP6 VARCHAR(21) NULL,
  extDecisaoCPRP6 SMALLINT NULL,
  tpProcessoCPRP7 VARCHAR(60) NULL,
  nrProcessoCPRP7 VARCHAR(21) NULL,
  extDecisaoCPRP7 SMALLINT NULL,
  tpProcessoCPRP8 VARCHAR(60) NULL,
  nrProcessoCPRP8 VARCHAR(21) NULL,
  extDecisaoCPRP8 SMALLINT NULL,
  tpProcessoCPRP9 VARCHAR(60) NULL,
  nrProcessoCPRP9 VARCHAR(21) NULL,
  extDecisaoCPRP9 SMALLINT NULL,
  tpProcessoCPRP10 VARCHAR(60) NULL,
  nrProcessoCPRP10 VARCHAR(21) NULL,
  extDecisaoCPRP10 SMALLINT NULL,
  tpProcessoCPRP11 VARCHAR(60) NULL,
  nrProcessoCPRP11 VARCHAR(21) NULL,
  extDecisaoCPRP11 SMALLINT NULL,
  tpProcessoCPRP12 VARCHAR(60) NULL,
  nrProcessoCPRP12 VARCHAR(21) NULL,
  extDecisaoCPRP12 SMALLINT NULL,
  tpProcessoCPRP13 VARCHAR(60) NULL,
  nrProcessoCPRP13 VARCHAR(21) NULL,
  extDecisaoCPRP13 SMALLINT NULL,
  tpProcessoCPRP14 VARCHAR(60) NULL,
  nrProcessoCPRP14 VARCHAR(21) NULL,
  extDecisaoCPRP14 SMALLINT NULL,
  tpProcessoCPRP15 VARCHAR(60) NULL,
  nrProcessoCPRP15 VARCHAR(21) NULL,
  extDecisaoCPRP15 SMALLINT NULL,
  tpProcessoCPRP16 VARCHAR(60) NULL,
  nrProcessoCPRP16 VARCHAR(21) NULL,
  extDecisaoCPRP16 SMALLINT NULL,
  codIncCPRP VARCHAR(60) NULL,
  tetoRemun VARCHAR(60) NULL,
  nrProcessoIRRF0 VARCHAR(21) NULL,
  codSuspIRRF0 VARCHAR(14) NULL,
  nrProcessoIRRF1 VARCHAR(21) NULL,
  codSuspIRRF1 VARCHAR(14) NULL,
  nrProcessoIRRF2 VARCHAR(21) NULL,
  codSuspIRRF2 VARCHAR(14) NULL,
  nrProcessoIRRF3 VARCHAR(21) NULL,
  codSuspIRRF3 VARCHAR(14) NULL,
  nrProcessoIRRF4 VARCHAR(21) NULL,
  codSuspIRRF4 VARCHAR(14) NULL,
  nrProcessoIRRF5 VARCHAR(21) NULL,
  codSuspIRRF5 VARCHAR(14) NULL,
  nrProcessoIRRF6 VARCHAR(21) NULL,
  codSuspIRRF6 VARCHAR(14) NULL,
  nrProcessoIRRF7 VARCHAR(21) NULL,
  codSuspIRRF7 VARCHAR(14) NULL,
  nrProcessoIRRF8 VARCHAR(21) NULL,
  codSuspIRRF8 VARCHAR(14) NULL,
  nrProcessoIRRF9 VARCHAR(21) NULL,
  codSuspIRRF9 VARCHAR(14) NULL,
  nrProcessoFGTS0 VARCHAR(21) NULL,
  codSuspFGTS0 VARCHAR(14) NULL,
  nrProcessoFGTS1 VARCHAR(21) NULL,
  codSuspFGTS1 VARCHAR(14) NULL,
  nrProcessoFGTS2 VARCHAR(21) NULL,
  codSuspFGTS2 VARCHAR(14) NULL,
  nrProcessoFGTS3 VARCHAR(21) NULL,
  codSuspFGTS3 VARCHAR(14) NULL,
  nrProcessoFGTS4 VARCHAR(21) NULL,
  codSuspFGTS4 VARCHAR(14) NULL,
  nrProcessoFGTS5 VARCHAR(21) NULL,
  codSuspFGTS5 VARCHAR(14) NULL,
  nrProcessoFGTS6 VARCHAR(21) NULL,
  codSuspFGTS6 VARCHAR(14) NULL,
  nrProcessoFGTS7 VARCHAR(21) NULL,
  codSuspFGTS7 VARCHAR(14) NULL,
  nrProcessoFGTS8 VARCHAR(21) NULL,
  codSuspFGTS8 VARCHAR(14) NULL,
  nrProcessoFGTS9 VARCHAR(21) NULL,
  codSuspFGTS9 VARCHAR(14) NULL,
  nrProcessoSIND0 VARCHAR(21) NULL,
  codSuspSIND0 VARCHAR(14) NULL,
  nrProcessoSIND1 VARCHAR(21) NULL,
  codSuspSIND1 VARCHAR(14) NULL,
  nrProcessoSIND2 VARCHAR(21) NULL,
  codSuspSIND2 VARCHAR(14) NULL,
  nrProcessoSIND3 VARCHAR(21) NULL,
  codSuspSIND3 VARCHAR(14) NULL,
  nrProcessoSIND4 VARCHAR(21) NULL,
  codSuspSIND4 VARCHAR(14) NULL,
  nrProcessoSIND5 VARCHAR(21) NULL,
  codSuspSIND5 VARCHAR(14) NULL,
  nrProcessoSIND6 VARCHAR(21) NULL,
  codSuspSIND6 VARCHAR(14) NULL,
  nrProcessoSIND7 VARCHAR(21) NULL,
  codSuspSIND7 VARCHAR(14) NULL,
  nrProcessoSIND8 VARCHAR(21) NULL,
  codSuspSIND8 VARCHAR(14) NULL,
  nrProcessoSIND9 VARCHAR(21) NULL,
  codSuspSIND9 VARCHAR(14) NULL,
  nroRecibo VARCHAR(40) NULL,
  dtIniNovaValidadeAlt VARCHAR(10) NULL,
  dtFimNovaValidadeAlt VARCHAR(10) NULL,
  ChaveAlteracao VARCHAR(200) NULL,
  PRIMARY KEY (DataGeracao, HoraGeracao, CodEmpresa, NroFilial, CodRubrica, Operacao)
);

-- S-1060 work environments (o77EsoS1060AmbTrab; f77ESOS1060AmbTrabalho, CR77LibWS_eSocial.pGeraXML1060).
CREATE TABLE ESO_S1060_TAB_AMB_TRABALHO (
  DataGeracao DATE NOT NULL,
  HoraGeracao VARCHAR(8) NOT NULL,
  CodEmpresa VARCHAR(15) NOT NULL,
  NroFilial SMALLINT NOT NULL,
  CodAmbiente VARCHAR(60) NOT NULL,
  IdentAmbiente VARCHAR(60) NOT NULL,
  Operacao VARCHAR(1) NOT NULL,
  IndExportacao VARCHAR(1) NULL,
  Exportado VARCHAR(1) NULL,
  Evento VARCHAR(6) NULL,
  versao VARCHAR(60) NULL,
  idEvento VARCHAR(40) NULL,
  tpAmb SMALLINT NULL,
  procEmi SMALLINT NULL,
  verProc VARCHAR(60) NULL,
  tpInscricao SMALLINT NULL,
  nrInscricao VARCHAR(60) NULL,
  dtIniValidade VARCHAR(10) NULL,
  dtFimValidade VARCHAR(10) NULL,
  tpInscAmbiente SMALLINT NULL,
  nrInscAmbiente VARCHAR(60) NULL,
  codLotacaoAmbiente VARCHAR(60) NULL,
  nmAmb VARCHAR(255) NULL,
  DescrAmbiente0 VARCHAR(255) NULL,
  DescrAmbiente1 VARCHAR(255) NULL,
  DescrAmbiente2 VARCHAR(255) NULL,
  DescrAmbiente3 VARCHAR(255) NULL,
  DescrAmbiente4 VARCHAR(255) NULL,
  DescrAmbiente5 VARCHAR(255) NULL,
  DescrAmbiente6 VARCHAR(255) NULL,
  DescrAmbiente7 VARCHAR(255) NULL,
  DescrAmbiente8 VARCHAR(255) NULL,
  DescrAmbiente9 VARCHAR(255) NULL,
  DescrAmbiente10 VARCHAR(255) NULL,
  DescrAmbiente11 VARCHAR(255) NULL,
  DescrAmbiente12 VARCHAR(255) NULL,
  DescrAmbiente13 VARCHAR(255) NULL,
  DescrAmbiente14 VARCHAR(255) NULL,
  DescrAmbiente15 VARCHAR(255) NULL,
  DescrAmbiente16 VARCHAR(255) NULL,
  DescrAmbiente17 VARCHAR(255) NULL,
  DescrAmbiente18 VARCHAR(255) NULL,
  DescrAmbiente19 VARCHAR(255) NULL,
  DescrAmbiente20 VARCHAR(255) NULL,
  DescrAmbiente21 VARCHAR(255) NULL,
  DescrAmbiente22 VARCHAR(255) NULL,
  DescrAmbiente23 VARCHAR(255) NULL,
  localAmbiente SMALLINT NULL,
  nroRecibo VARCHAR(40) NULL,
  dtIniNovaValidadeAlt VARCHAR(10) NULL,
  dtFimNovaValidadeAlt VARCHAR(10) NULL,
  ChaveAlteracao VARCHAR(200) NULL,
  PRIMARY KEY (DataGeracao, HoraGeracao, CodEmpresa, NroFilial, CodAmbiente, IdentAmbiente, Operacao)
);

-- S-1005 establishments (o77ESOS1005Estabel; f77ESOS1005TabEstabelecimentos).
CREATE TABLE ESO_S1005_TAB_ESTABELECIMENTO (
  DataGeracao DATE NOT NULL,
  HoraGeracao VARCHAR(8) NOT NULL,
  CodEmpresa VARCHAR(15) NOT NULL,
  NroFilial SMALLINT NOT NULL,
  IdentEstabelecimento VARCHAR(60) NOT NULL,
  idChvEstabelecimento VARCHAR(60) NOT NULL,
  Operacao VARCHAR(1) NOT NULL,
  IndExportacao VARCHAR(1) NULL,
  Exportado VARCHAR(1) NULL,
  Evento VARCHAR(6) NULL,
  versao VARCHAR(60) NULL,
  idEvento VARCHAR(40) NULL,
  tpAmb SMALLINT NULL,
  procEmi SMALLINT NULL,
  verProc VARCHAR(60) NULL,
  tpInscricao SMALLINT NULL,
  nrInscricao VARCHAR(60) NULL,
  dtIniValidade VARCHAR(10) NULL,
  dtFimValidade VARCHAR(10) NULL,
  tpInscEstab VARCHAR(60) NULL,
  nrInscEstab VARCHAR(60) NULL,
  CodGPS SMALLINT NULL,
  DenominacaoGPS VARCHAR(60) NULL,
  cnaePreponderante VARCHAR(60) NULL,
  aliqRat SMALLINT NULL,
  fap DECIMAL(15,4) NULL,
  aliqRatAjustada DECIMAL(15,4) NULL,
  tpProcAdmJudRat SMALLINT NULL,
  nrProcAdmJudRat VARCHAR(21) NULL,
  codSuspAdmJudRat VARCHAR(14) NULL,
  tpProcAdmJudFap SMALLINT NULL,
  nrProcAdmJudFap VARCHAR(21) NULL,
  codSuspAdmJudFap VARCHAR(14) NULL,
  tpCaepf VARCHAR(60) NULL,
  indSubstPatronalObra VARCHAR(60) NULL,
  regPt SMALLINT NULL,
  contApr SMALLINT NULL,
  nrProcInfoApr VARCHAR(21) NULL,
  contEntEd VARCHAR(60) NULL,
  nrInscEntEduc0 VARCHAR(60) NULL,
  nrInscEntEduc1 VARCHAR(60) NULL,
  nrInscEntEduc2 VARCHAR(60) NULL,
  nrInscEntEduc3 VARCHAR(60) NULL,
  nrInscEntEduc4 VARCHAR(60) NULL,
  nrInscEntEduc5 VARCHAR(60) NULL,
  nrInscEntEduc6 VARCHAR(60) NULL,
  nrInscEntEduc7 VARCHAR(60) NULL,
  nrInscEntEduc8 VARCHAR(60) NULL,
  nrInscEntEduc9 VARCHAR(60) NULL,
  contPCD SMALLINT NULL,
  nrProcJudPCD VARCHAR(21) NULL,
  nroRecibo VARCHAR(40) NULL,
  dtIniNovaValidadeAlt VARCHAR(10) NULL,
  dtFimNovaValidadeAlt VARCHAR(10) NULL,
  ChaveAlteracao VARCHAR(200) NULL,
  PRIMARY KEY (DataGeracao, HoraGeracao, CodEmpresa, NroFilial, IdentEstabelecimento, idChvEstabelecimento, Operacao)
);

-- S-1030 positions (o77ESOS1030Cargos; f77ESOS1030TabCargos).
CREATE TABLE ESO_S1030_TAB_CARGO (
  DataGeracao DATE NOT NULL,
  HoraGeracao VARCHAR(8) NOT NULL,
  CodEmpresa VARCHAR(15) NOT NULL,
  NroFilial SMALLINT NOT NULL,
  codCargo VARCHAR(60) NOT NULL,
  Operacao VARCHAR(1) NOT NULL,
  IndExportacao VARCHAR(1) NULL,
  Exportado VARCHAR(1) NULL,
  Evento VARCHAR(6) NULL,
  versao VARCHAR(60) NULL,
  idEvento VARCHAR(40) NULL,
  tpAmb SMALLINT NULL,
  procEmi SMALLINT NULL,
  indSegmento SMALLINT NULL,
  verProc VARCHAR(60) NULL,
  tpInscricao SMALLINT NULL,
  nrInscricao VARCHAR(60) NULL,
  dtIniValidade VARCHAR(10) NULL,
  dtFimValidade VARCHAR(10) NULL,
  descCargo VARCHAR(255) NULL,
  codCBO VARCHAR(60) NULL,
  acumCargo SMALLINT NULL,
  contagemEsp SMALLINT NULL,
  dedicExcl VARCHAR(60) NULL,
  nrLei VARCHAR(60) NULL,
  dtLei DATE NULL,
  sitCargo SMALLINT NULL,
  nroRecibo VARCHAR(40) NULL,
  dtIniNovaValidadeAlt VARCHAR(10) NULL,
  dtFimNovaValidadeAlt VARCHAR(10) NULL,
  ChaveAlteracao VARCHAR(200) NULL,
  codCarreira VARCHAR(60) NULL,
  PRIMARY KEY (DataGeracao, HoraGeracao, CodEmpresa, NroFilial, codCargo, Operacao)
);

-- S-1050 working hours (o77ESOS1050Horario; f77ESOS1050TabHorarios).
CREATE TABLE ESO_S1050_TAB_HORARIO (
  DataGeracao DATE NOT NULL,
  HoraGeracao VARCHAR(8) NOT NULL,
  CodEmpresa VARCHAR(15) NOT NULL,
  NroFilial SMALLINT NOT NULL,
  codJornada VARCHAR(60) NOT NULL,
  Operacao VARCHAR(1) NOT NULL,
  IndExportacao VARCHAR(1) NULL,
  Exportado VARCHAR(1) NULL,
  Evento VARCHAR(6) NULL,
  versao VARCHAR(60) NULL,
  idEvento VARCHAR(40) NULL,
  tpAmb SMALLINT NULL,
  procEmi SMALLINT NULL,
  verProc VARCHAR(60) NULL,
  tpInscricao SMALLINT NULL,
  nrInscricao VARCHAR(60) NULL,
  dtIniValidade VARCHAR(10) NULL,
  dtFimValidade VARCHAR(10) NULL,
  descJornada VARCHAR(255) NULL,
  CodHorario VARCHAR(60) NULL,
  descHorario VARCHAR(255) NULL,
  horaEntrada VARCHAR(60) NULL,
  horaSaida VARCHAR(60) NULL,
  durIntervalo SMALLINT NULL,
  inicioIntervalo VARCHAR(60) NULL,
  terminoIntervalo VARCHAR(60) NULL,
  durJornada SMALLINT NULL,
  perHorFlexivel VARCHAR(60) NULL,
  tpIntervalo SMALLINT NULL,
  tpIntervaload1 SMALLINT NULL,
  durIntervaloAd1 SMALLINT NULL,
  inicioIntervaloAd1 VARCHAR(60) NULL,
  terminoIntervaloAd1 VARCHAR(60) NULL,
  tpIntervaloAd2 SMALLINT NULL,
  durIntervaloAd2 SMALLINT NULL,
  inicioIntervaloAd2 VARCHAR(60) NULL,
  terminoIntervaloAd2 VARCHAR(60) NULL,
  tpIntervaloAd3 SMALLINT NULL,
  durIntervaloAd3 SMALLINT NULL,
  inicioIntervaloAd3 VARCHAR(60) NULL,
  terminoIntervaloAd3 VARCHAR(60) NULL,
  tpIntervaloAd4 SMALLINT NULL,
  durIntervaloAd4 SMALLINT NULL,
  inicioIntervaloAd4 VARCHAR(60) NULL,
  terminoIntervaloAd4 VARCHAR(60) NULL,
  tpIntervaloAd5 SMALLINT NULL,
  durIntervaloAd5 SMALLINT NULL,
  inicioIntervaloAd5 VARCHAR(60) NULL,
  terminoIntervaloAd5 VARCHAR(60) NULL,
  tpIntervaloAd6 SMALLINT NULL,
  durIntervaloAd6 SMALLINT NULL,
  inicioIntervaloAd6 VARCHAR(60) NULL,
  terminoIntervaloAd6 VARCHAR(60) NULL,
  tpIntervaloAd7 SMALLINT NULL,
  durIntervaloAd7 SMALLINT NULL,
  inicioIntervaloAd7 VARCHAR(60) NULL,
  terminoIntervaloAd7 VARCHAR(60) NULL,
  tpIntervaloAd8 SMALLINT NULL,
  durIntervaloAd8 SMALLINT NULL,
  inicioIntervaloAd8 VARCHAR(60) NULL,
  terminoIntervaloAd8 VARCHAR(60) NULL,
  nroRecibo VARCHAR(40) NULL,
  dtIniNovaValidadeAlt VARCHAR(10) NULL,
  dtFimNovaValidadeAlt VARCHAR(10) NULL,
  ChaveAlteracao VARCHAR(200) NULL,
  PRIMARY KEY (DataGeracao, HoraGeracao, CodEmpresa, NroFilial, codJornada, Operacao)
);

-- S-1070 administrative and judicial processes (o77ESOS1070Processo; f77ESOS1070TabProcessos).
CREATE TABLE ESO_S1070_TAB_PROCESSO (
  DataGeracao DATE NOT NULL,
  HoraGeracao VARCHAR(8) NOT NULL,
  CodEmpresa VARCHAR(15) NOT NULL,
  NroFilial SMALLINT NOT NULL,
  IdentProcesso VARCHAR(60) NOT NULL,
  idChvProcesso VARCHAR(60) NOT NULL,
  Operacao VARCHAR(1) NOT NULL,
  IndExportacao VARCHAR(1) NULL,
  Exportado VARCHAR(1) NULL,
  Evento VARCHAR(6) NULL,
  versao VARCHAR(60) NULL,
  idEvento VARCHAR(40) NULL,
  tpAmb SMALLINT NULL,
  procEmi SMALLINT NULL,
  verProc VARCHAR(60) NULL,
  tpInscricao SMALLINT NULL,
  nrInscricao VARCHAR(60) NULL,
  dtIniValidade VARCHAR(10) NULL,
  dtFimValidade VARCHAR(10) NULL,
  tpProcesso VARCHAR(60) NULL,
  nrProcesso VARCHAR(21) NULL,
  indSusp VARCHAR(1) NULL,
  dtDecisao DATE NULL,
  indDeposito SMALLINT NULL,
  ufVara VARCHAR(60) NULL,
  codMunicipio VARCHAR(60) NULL,
  idVara VARCHAR(60) NULL,
  indAuditoria SMALLINT NULL,
  nroRecibo VARCHAR(40) NULL,
  dtIniNovaValidadeAlt VARCHAR(10) NULL,
  dtFimNovaValidadeAlt VARCHAR(10) NULL,
  indMatProc SMALLINT NULL,
  codSusp VARCHAR(14) NULL,
  observacao VARCHAR(255) NULL,
  ChaveAlteracao VARCHAR(200) NULL,
  PRIMARY KEY (DataGeracao, HoraGeracao, CodEmpresa, NroFilial, IdentProcesso, idChvProcesso, Operacao)
);


-- == eSocial worker events (S-2190 .. S-2399) ==

-- S-2190, S-2200, S-2205, S-2206, S-2300, S-2306: one row a worker in a generation (o77ESOCadTrabalhador), its dependants (o77ESOCadTrabDEP).
CREATE TABLE ESO_CAD_TRABALHADOR (
  DataGeracao DATE NULL,
  HoraGeracao VARCHAR(8) NULL,
  CodEmpresa VARCHAR(15) NULL,
  NroFilial SMALLINT NULL,
  cpfTrab VARCHAR(11) NULL,
  nisTrab VARCHAR(11) NULL,
  CodPessoa INT NULL,
  chvIdentificacao VARCHAR(20) NULL,
  matricula VARCHAR(30) NULL,
  ESTipoCategoria SMALLINT NULL,
  ESTipoVinculo SMALLINT NULL,
  DtInicioIntervGeracao DATE NULL,
  DtFinalIntervGeracao DATE NULL,
  DtGeracao DATE NULL,
  IndExportacao VARCHAR(1) NULL,
  Exportado VARCHAR(1) NULL,
  Evento VARCHAR(10) NULL,
  versao VARCHAR(20) NULL,
  idEvento VARCHAR(40) NULL,
  indRetificacao SMALLINT NULL,
  nrRecibo VARCHAR(40) NULL,
  tpAmb SMALLINT NULL,
  procEmi SMALLINT NULL,
  verProc VARCHAR(20) NULL,
  tpInscricao SMALLINT NULL,
  nrInscricao VARCHAR(14) NULL,
  nomeTrab VARCHAR(70) NULL,
  dtAlteracao DATE NULL,
  dtEf DATE NULL,
  dscAlt VARCHAR(150) NULL,
  sexo VARCHAR(1) NULL,
  racaCor SMALLINT NULL,
  estadoCivil SMALLINT NULL,
  grauInstrucao SMALLINT NULL,
  dtNascto DATE NULL,
  codMunicipioNascto VARCHAR(7) NULL,
  ufNascto VARCHAR(2) NULL,
  paisNascto VARCHAR(3) NULL,
  paisNacionalidade VARCHAR(3) NULL,
  nomeMae VARCHAR(70) NULL,
  nomePai VARCHAR(70) NULL,
  nrCtps VARCHAR(11) NULL,
  serieCtps VARCHAR(5) NULL,
  ufCtps VARCHAR(2) NULL,
  nrRIC VARCHAR(14) NULL,
  orgaoEmissorRIC VARCHAR(20) NULL,
  dtExpedicaoRIC DATE NULL,
  nrRG VARCHAR(14) NULL,
  orgaoEmissorRG VARCHAR(20) NULL,
  dtExpedicaoRG DATE NULL,
  nrRNE VARCHAR(14) NULL,
  orgaoEmissorRNE VARCHAR(20) NULL,
  dtExpedicaoRNE DATE NULL,
  nrOC VARCHAR(14) NULL,
  orgaoEmissorOC VARCHAR(20) NULL,
  dtExpedicaoOC DATE NULL,
  dtValidadeOC DATE NULL,
  nrCNH VARCHAR(14) NULL,
  dtExpedicaoCNH DATE NULL,
  ufCNH VARCHAR(2) NULL,
  dtValidadeCNH DATE NULL,
  dtPriHab DATE NULL,
  categoriaCNH VARCHAR(2) NULL,
  tpLogradouroEndBR VARCHAR(4) NULL,
  descLogradouroEndBR VARCHAR(80) NULL,
  nrLogradouroEndBR VARCHAR(10) NULL,
  complementoEndBR VARCHAR(30) NULL,
  bairroEndBR VARCHAR(60) NULL,
  cepEndBR VARCHAR(8) NULL,
  codMunicipioEndBR VARCHAR(7) NULL,
  ufEndBR VARCHAR(2) NULL,
  paisResidenciaEndExt VARCHAR(3) NULL,
  descLogradouroEndExt VARCHAR(80) NULL,
  nrLogradouroEndExt VARCHAR(10) NULL,
  complementoEndExt VARCHAR(30) NULL,
  bairroEndExt VARCHAR(60) NULL,
  nomeCidadeEndExt VARCHAR(50) NULL,
  codPostalEndExt VARCHAR(12) NULL,
  dtChegadaEstrang DATE NULL,
  classTrabEstrang SMALLINT NULL,
  casadoBrEstrang VARCHAR(1) NULL,
  filhosBrEstrang VARCHAR(1) NULL,
  defMotoraInfoDefic VARCHAR(1) NULL,
  defVisualInfoDefic VARCHAR(1) NULL,
  defAuditivaInfoDefic VARCHAR(1) NULL,
  defMentalInfoDefic VARCHAR(1) NULL,
  defIntelectualInfoDefic VARCHAR(1) NULL,
  reabilitacaoInfoDefic VARCHAR(1) NULL,
  ObservacaoInfoDefic VARCHAR(255) NULL,
  trabAposentado VARCHAR(1) NULL,
  fonePrincipalContato VARCHAR(13) NULL,
  foneAlternativoContato VARCHAR(13) NULL,
  emaiPrincipalContato VARCHAR(60) NULL,
  emaiAlternativoContato VARCHAR(60) NULL,
  tpRegimeTrab SMALLINT NULL,
  tpRegimePrev SMALLINT NULL,
  nrRecINfPrelim VARCHAR(40) NULL,
  cadIni VARCHAR(1) NULL,
  mtvAlter INT NULL,
  dtAdmissao DATE NULL,
  tpAdmissao SMALLINT NULL,
  indAdmissao SMALLINT NULL,
  indPrimeiroEmprego VARCHAR(1) NULL,
  tpRegimeJor SMALLINT NULL,
  natAtividade SMALLINT NULL,
  mesDataBase SMALLINT NULL,
  cnpjSindCategProf VARCHAR(14) NULL,
  optanteFGTS SMALLINT NULL,
  dtOpcaoFGTS DATE NULL,
  hipLeg SMALLINT NULL,
  tpInscrAlocTemp SMALLINT NULL,
  nrInscrAlocTemp VARCHAR(14) NULL,
  cpfTrabSubstituidoTemp VARCHAR(11) NULL,
  matricTrabSubstituidoTemp VARCHAR(30) NULL,
  indProvimEstat SMALLINT NULL,
  tpProvEstat SMALLINT NULL,
  dtNomeacaoEstat DATE NULL,
  dtPosseEstat DATE NULL,
  dtExercicioEstat DATE NULL,
  codCargo VARCHAR(30) NULL,
  codFuncao VARCHAR(30) NULL,
  codCateg VARCHAR(3) NULL,
  vlrSalFixo DECIMAL(15,2) NULL,
  unidSalFixo SMALLINT NULL,
  descSalVariavel VARCHAR(255) NULL,
  tpContrato SMALLINT NULL,
  dtTermino DATE NULL,
  clauAsseg VARCHAR(5) NULL,
  obsContrTrab0 VARCHAR(255) NULL,
  obsContrTrab1 VARCHAR(255) NULL,
  obsContrTrab2 VARCHAR(255) NULL,
  obsContrTrab3 VARCHAR(255) NULL,
  obsContrTrab4 VARCHAR(255) NULL,
  obsContrTrab5 VARCHAR(255) NULL,
  obsContrTrab6 VARCHAR(255) NULL,
  obsContrTrab7 VARCHAR(255) NULL,
  obsContrTrab8 VARCHAR(255) NULL,
  obsContrTrab9 VARCHAR(255) NULL,
  obsContrTrab10 VARCHAR(255) NULL,
  obsContrTrab11 VARCHAR(255) NULL,
  obsContrTrab12 VARCHAR(255) NULL,
  obsContrTrab13 VARCHAR(255) NULL,
  obsContrTrab14 VARCHAR(255) NULL,
  obsContrTrab15 VARCHAR(255) NULL,
  obsContrTrab16 VARCHAR(255) NULL,
  obsContrTrab17 VARCHAR(255) NULL,
  obsContrTrab18 VARCHAR(255) NULL,
  obsContrTrab19 VARCHAR(255) NULL,
  obsContrTrab20 VARCHAR(255) NULL,
  tpInscricaoLocTrab SMALLINT NULL,
  nrInscricaoLocTrab VARCHAR(14) NULL,
  tpLogradLocTrabDom VARCHAR(4) NULL,
  dscLogradLocTrabDom VARCHAR(80) NULL,
  nrLogradLocTrabDom VARCHAR(10) NULL,
  complementoLocTrabDom VARCHAR(30) NULL,
  bairroLocTrabDom VARCHAR(60) NULL,
  cepLocTrabDom VARCHAR(8) NULL,
  codMunicLocTrabDom VARCHAR(7) NULL,
  ufLocTrabDom VARCHAR(2) NULL,
  cpfSubstituidoDom VARCHAR(11) NULL,
  matricAntDom VARCHAR(30) NULL,
  dtTransfDom DATE NULL,
  qtdHorasTF DECIMAL(15,2) NULL,
  tpJornadaTF SMALLINT NULL,
  dscTpJornadaTF VARCHAR(100) NULL,
  codJornadaSegTFix VARCHAR(30) NULL,
  codJornadaTerTFix VARCHAR(30) NULL,
  codJornadaQuaTFix VARCHAR(30) NULL,
  codJornadaQuiTFix VARCHAR(30) NULL,
  codJornadaSexTFix VARCHAR(30) NULL,
  codJornadaSabTFix VARCHAR(30) NULL,
  codJornadaDomTFix VARCHAR(30) NULL,
  codJornadaDiaVarTFix VARCHAR(30) NULL,
  cnpjSindTrabalhador VARCHAR(14) NULL,
  nrProcJudAlvJud VARCHAR(20) NULL,
  cnpjEmpregadorAnterior VARCHAR(14) NULL,
  dtInicioVinculoEmprAnterior DATE NULL,
  matriculaEmpregadorAnterior VARCHAR(30) NULL,
  observacaoEmprAnterior VARCHAR(255) NULL,
  codMotAfast VARCHAR(2) NULL,
  dtIniAfast DATE NULL,
  dtDeslig DATE NULL,
  codCategOrigemTSVDS VARCHAR(3) NULL,
  cnpjOrigemTSVDS VARCHAR(14) NULL,
  dtAdmissaoOrigemTSVDS DATE NULL,
  matricOrigemTSVDS VARCHAR(30) NULL,
  categOrigemCedente VARCHAR(3) NULL,
  cnpjCedente VARCHAR(14) NULL,
  matriculaCedente VARCHAR(30) NULL,
  dtAdmissaoCedente DATE NULL,
  infoOnusCedente SMALLINT NULL,
  tpregTrabCedente SMALLINT NULL,
  tpregPrevCedente SMALLINT NULL,
  natEstagioTSVES VARCHAR(1) NULL,
  nivEstagioTSVES VARCHAR(1) NULL,
  areaAtuacaoTSVES VARCHAR(50) NULL,
  nrApoliceTSVES VARCHAR(30) NULL,
  vlrBolsaTSVES DECIMAL(15,2) NULL,
  dtPrevistoTerminoTSVES DATE NULL,
  cnpjInstEnsinoTSVES VARCHAR(14) NULL,
  nomeRazaoInstEnsTSVES VARCHAR(100) NULL,
  descLogradouroInstEnsTSVES VARCHAR(80) NULL,
  nrLogradouroInstEnsTSVES VARCHAR(10) NULL,
  bairroInstEnsTSVES VARCHAR(60) NULL,
  cepInstEnsTSVES VARCHAR(8) NULL,
  codMunicipioInstEnsTSVES VARCHAR(7) NULL,
  ufInstEnsTSVES VARCHAR(2) NULL,
  cnpjAgIntTSVES VARCHAR(14) NULL,
  nomeRazaoAgIntTSVES VARCHAR(100) NULL,
  descLogradouroAgIntTSVES VARCHAR(80) NULL,
  nrLogradouroAgIntTSVES VARCHAR(10) NULL,
  bairroAgIntTSVES VARCHAR(60) NULL,
  cepAgIntTSVES VARCHAR(8) NULL,
  codMunicipioAgIntTSVES VARCHAR(7) NULL,
  ufAgIntTSVES VARCHAR(2) NULL,
  cpfCoordenadorTSVES VARCHAR(11) NULL,
  nomeCoordenadorTSVES VARCHAR(70) NULL,
  nomeSoc VARCHAR(70) NULL,
  infoCota VARCHAR(1) NULL,
  justContr1 VARCHAR(250) NULL,
  justContr2 VARCHAR(250) NULL,
  justContr3 VARCHAR(250) NULL,
  justContr4 VARCHAR(250) NULL,
  justProrr1 VARCHAR(250) NULL,
  justProrr2 VARCHAR(250) NULL,
  justProrr3 VARCHAR(250) NULL,
  justProrr4 VARCHAR(250) NULL,
  nrInscrTomaServ VARCHAR(14) NULL,
  nrInscrAprend VARCHAR(14) NULL,
  nrProcJud VARCHAR(20) NULL,
  codCarreira VARCHAR(30) NULL,
  tpInclContr SMALLINT NULL,
  tpInscrTomaServ SMALLINT NULL,
  tpInscrAprend SMALLINT NULL,
  tpPlanRP SMALLINT NULL,
  dtIngrCarr DATE NULL,
  tmpParc VARCHAR(1) NULL,
  indTetoRGPS VARCHAR(1) NULL,
  indAbonoPerm VARCHAR(1) NULL,
  indParcRemun VARCHAR(1) NULL,
  indRemunCargo VARCHAR(1) NULL,
  dtIngSvPub DATE NULL,
  dtIniAbono DATE NULL,
  dtIniParc DATE NULL,
  dtIngrCargo DATE NULL,
  dtIniCessao DATE NULL,
  objDet VARCHAR(255) NULL,
  tpInscAnt SMALLINT NULL,
  cpfAntMD VARCHAR(11) NULL,
  matricAntMD VARCHAR(30) NULL,
  dtAltCPFMD DATE NULL,
  observacaoMD VARCHAR(255) NULL,
  nrReciboRetorno VARCHAR(40) NULL,
  ChaveAlteracao VARCHAR(10) NULL,
  KEY (DataGeracao, HoraGeracao, CodEmpresa, NroFilial, chvIdentificacao),
  KEY (CodEmpresa, cpfTrab)
);
CREATE TABLE ESO_CAD_TRABALHADOR_DEP (
  DataGeracao DATE NULL,
  HoraGeracao VARCHAR(8) NULL,
  CodEmpresa VARCHAR(15) NULL,
  NroFilial SMALLINT NULL,
  cpfTrab VARCHAR(11) NULL,
  nisTrab VARCHAR(11) NULL,
  CodPessoa INT NULL,
  chvIdentificacao VARCHAR(20) NULL,
  matricula VARCHAR(30) NULL,
  NroDependente SMALLINT NULL,
  tpDep VARCHAR(2) NULL,
  nomeDep VARCHAR(70) NULL,
  dtNascto DATE NULL,
  cpfDep VARCHAR(11) NULL,
  depIRRF VARCHAR(1) NULL,
  depRPPS VARCHAR(1) NULL,
  depSF VARCHAR(1) NULL,
  depPlan VARCHAR(1) NULL,
  incTrab VARCHAR(1) NULL,
  sexoDep VARCHAR(1) NULL,
  depFinsPrev VARCHAR(1) NULL,
  ChaveAlteracao VARCHAR(10) NULL,
  KEY (DataGeracao, HoraGeracao, CodEmpresa, NroFilial, chvIdentificacao)
);

-- Interns' teaching institutions and integration agents that the personnel register names (o77EsoInstEnsino, o77EsoAgIntegracao).
CREATE TABLE ESO_INST_ENSINO (
  CodInstEnsino INT NOT NULL,
  CNPJInstEnsino VARCHAR(14) NULL,
  NomeInstEnsino VARCHAR(100) NULL,
  DescLogradouroInst VARCHAR(80) NULL,
  NrLogradouroInst VARCHAR(10) NULL,
  BairroInst VARCHAR(60) NULL,
  CEPInst VARCHAR(8) NULL,
  CodMunicipioInst VARCHAR(7) NULL,
  UFInst VARCHAR(2) NULL,
  PRIMARY KEY (CodInstEnsino)
);
CREATE TABLE ESO_AGENTE_INTEGRACAO (
  CodAgenteIntegr INT NOT NULL,
  CNPJAgenteIntegr VARCHAR(14) NULL,
  NomeAgenteIntegr VARCHAR(100) NULL,
  DescLogradouroAgent VARCHAR(80) NULL,
  NrLogradouroAgent VARCHAR(10) NULL,
  BairroAgent VARCHAR(60) NULL,
  CEPAgent VARCHAR(8) NULL,
  CodMunicipioAgent VARCHAR(7) NULL,
  UFAgent VARCHAR(2) NULL,
  PRIMARY KEY (CodAgenteIntegr)
);

-- The payroll's salary-change reasons and gratification history that S-2200/S-2205 read for a
-- worker's last change (fGetDataAltHistCargoSalarioGratif, with RGL_HISTORICO_SALARIAL).
CREATE TABLE HSTSALAR (
  cadCodDetAssunto INT NOT NULL,
  cadDenominacao VARCHAR(60) NULL,
  cadCodRAIS INT NULL,
  PRIMARY KEY (cadCodDetAssunto)
);
CREATE TABLE RGL_HISTORICO_GRATIFICACAO (
  CodPessoa INT NOT NULL,
  DataAlteracao DATE NOT NULL,
  CodGratificacao VARCHAR(10) NOT NULL,
  codMotivo INT NULL,
  PRIMARY KEY (CodPessoa, DataAlteracao, CodGratificacao)
);

-- S-2299 (o77EsoS2299Rem and its children) and S-2399 (o77EsoS2399Rem and its children); UltEvtCompet is set by the closing reports.
CREATE TABLE ESO_S2299_REMUN (
  DataGeracao DATE NULL,
  HoraGeracao VARCHAR(8) NULL,
  CodEmpresa VARCHAR(15) NULL,
  Competencia INT NULL,
  NroFilial SMALLINT NULL,
  cpfTrab VARCHAR(11) NULL,
  nisTrab VARCHAR(11) NULL,
  CodPessoa INT NULL,
  chvIdentificacao VARCHAR(20) NULL,
  matricula VARCHAR(30) NULL,
  ESTipoCategoria SMALLINT NULL,
  ESTipoVinculo SMALLINT NULL,
  IndExportacao VARCHAR(1) NULL,
  Exportado VARCHAR(1) NULL,
  Evento VARCHAR(10) NULL,
  idEvento VARCHAR(40) NULL,
  indRetificacao SMALLINT NULL,
  nrRecibo VARCHAR(40) NULL,
  tpAmb SMALLINT NULL,
  procEmi SMALLINT NULL,
  verProc VARCHAR(20) NULL,
  tpInscricao SMALLINT NULL,
  nrInscricao VARCHAR(14) NULL,
  nomeTrab VARCHAR(70) NULL,
  indMV SMALLINT NULL,
  mtvDeslig VARCHAR(2) NULL,
  dtDeslig DATE NULL,
  indPagtoAPI VARCHAR(1) NULL,
  dtProjFimAPI DATE NULL,
  idPensaoAlim SMALLINT NULL,
  percAliment DECIMAL(15,4) NULL,
  vrPensaoAlim DECIMAL(15,4) NULL,
  nrCertObito VARCHAR(40) NULL,
  nrProcTrab VARCHAR(20) NULL,
  idCumprParc SMALLINT NULL,
  cpfSubstitutoTransf VARCHAR(11) NULL,
  dtNasctoTransf DATE NULL,
  observacao VARCHAR(250) NULL,
  Observacao0 VARCHAR(250) NULL,
  Observacao1 VARCHAR(250) NULL,
  Observacao2 VARCHAR(250) NULL,
  Observacao3 VARCHAR(250) NULL,
  Observacao4 VARCHAR(250) NULL,
  Observacao5 VARCHAR(250) NULL,
  Observacao6 VARCHAR(250) NULL,
  Observacao7 VARCHAR(250) NULL,
  Observacao8 VARCHAR(250) NULL,
  Observacao9 VARCHAR(250) NULL,
  cnpjSucessora VARCHAR(14) NULL,
  dtFimQuar DATE NULL,
  idConsig VARCHAR(1) NULL,
  insConsig VARCHAR(5) NULL,
  nrContr VARCHAR(40) NULL,
  insConsig0 VARCHAR(5) NULL,
  nrContr0 VARCHAR(40) NULL,
  insConsig1 VARCHAR(5) NULL,
  nrContr1 VARCHAR(40) NULL,
  insConsig2 VARCHAR(5) NULL,
  nrContr2 VARCHAR(40) NULL,
  insConsig3 VARCHAR(5) NULL,
  nrContr3 VARCHAR(40) NULL,
  insConsig4 VARCHAR(5) NULL,
  nrContr4 VARCHAR(40) NULL,
  insConsig5 VARCHAR(5) NULL,
  nrContr5 VARCHAR(40) NULL,
  insConsig6 VARCHAR(5) NULL,
  nrContr6 VARCHAR(40) NULL,
  insConsig7 VARCHAR(5) NULL,
  nrContr7 VARCHAR(40) NULL,
  infQtdDiasTrabInterm SMALLINT NULL,
  tpInscSuc SMALLINT NULL,
  novoCPF VARCHAR(11) NULL,
  nrReciboRetorno VARCHAR(40) NULL,
  UltEvtCompet SMALLINT NULL,
  KEY (DataGeracao, HoraGeracao, CodEmpresa, Competencia, chvIdentificacao)
);
CREATE TABLE ESO_S2299_REMUN_REC (
  DataGeracao DATE NULL,
  HoraGeracao VARCHAR(8) NULL,
  CodEmpresa VARCHAR(15) NULL,
  Competencia INT NULL,
  chvIdentificacao VARCHAR(20) NULL,
  ideRecPgto VARCHAR(80) NULL,
  vrRec DECIMAL(15,4) NULL,
  dtPgto DATE NULL,
  nrProcJudCSR VARCHAR(20) NULL,
  codConv0 VARCHAR(30) NULL,
  codConv1 VARCHAR(30) NULL,
  codConv2 VARCHAR(30) NULL,
  codConv3 VARCHAR(30) NULL,
  codConv4 VARCHAR(30) NULL,
  codConv5 VARCHAR(30) NULL,
  codConv6 VARCHAR(30) NULL,
  codConv7 VARCHAR(30) NULL,
  codConv8 VARCHAR(30) NULL,
  codConv9 VARCHAR(30) NULL,
  KEY (DataGeracao, HoraGeracao, CodEmpresa, Competencia, chvIdentificacao)
);
CREATE TABLE ESO_S2299_REMUN_REC_ITENS (
  DataGeracao DATE NULL,
  HoraGeracao VARCHAR(8) NULL,
  CodEmpresa VARCHAR(15) NULL,
  Competencia INT NULL,
  chvIdentificacao VARCHAR(20) NULL,
  ideRecPgto VARCHAR(80) NULL,
  ideEstabLotTpInsc SMALLINT NULL,
  ideEstabLotNrInsc VARCHAR(20) NULL,
  ideEstabLotCodLotacao VARCHAR(30) NULL,
  codRubr VARCHAR(30) NULL,
  ideChaveLocal VARCHAR(60) NULL,
  ideTabRubr VARCHAR(8) NULL,
  fatorRubr DECIMAL(15,4) NULL,
  vrUnit DECIMAL(15,4) NULL,
  qtdRubr DECIMAL(15,4) NULL,
  vrRubr DECIMAL(15,4) NULL,
  indSimples SMALLINT NULL,
  grauExp SMALLINT NULL,
  KEY (DataGeracao, HoraGeracao, CodEmpresa, Competencia, chvIdentificacao, ideRecPgto)
);
CREATE TABLE ESO_S2299_REMUN_REC_PLSAUOP (
  DataGeracao DATE NULL,
  HoraGeracao VARCHAR(8) NULL,
  CodEmpresa VARCHAR(15) NULL,
  Competencia INT NULL,
  chvIdentificacao VARCHAR(20) NULL,
  ideRecPgto VARCHAR(80) NULL,
  ideChaveLocal VARCHAR(60) NULL,
  cnpjOper VARCHAR(14) NULL,
  ideEstabLotTpInsc SMALLINT NULL,
  ideEstabLotNrInsc VARCHAR(20) NULL,
  ideEstabLotCodLotacao VARCHAR(30) NULL,
  regANS VARCHAR(6) NULL,
  vrPgTit DECIMAL(15,4) NULL,
  KEY (DataGeracao, HoraGeracao, CodEmpresa, Competencia, chvIdentificacao, ideRecPgto)
);
CREATE TABLE ESO_S2299_REMUN_REC_PLSAUOPDP (
  DataGeracao DATE NULL,
  HoraGeracao VARCHAR(8) NULL,
  CodEmpresa VARCHAR(15) NULL,
  Competencia INT NULL,
  chvIdentificacao VARCHAR(20) NULL,
  ideRecPgto VARCHAR(80) NULL,
  ideChaveLocal VARCHAR(60) NULL,
  cnpjOper VARCHAR(14) NULL,
  NroSeq SMALLINT NULL,
  ideEstabLotTpInsc SMALLINT NULL,
  ideEstabLotNrInsc VARCHAR(20) NULL,
  ideEstabLotCodLotacao VARCHAR(30) NULL,
  tpDep VARCHAR(2) NULL,
  cpfDep VARCHAR(11) NULL,
  nmDep VARCHAR(70) NULL,
  dtNasctoDep DATE NULL,
  vlrPgDep DECIMAL(15,4) NULL,
  KEY (DataGeracao, HoraGeracao, CodEmpresa, Competencia, chvIdentificacao, ideRecPgto)
);
CREATE TABLE ESO_S2299_REMUN_REC_PA (
  DataGeracao DATE NULL,
  HoraGeracao VARCHAR(8) NULL,
  CodEmpresa VARCHAR(15) NULL,
  Competencia INT NULL,
  chvIdentificacao VARCHAR(20) NULL,
  ideChavePeriodo VARCHAR(120) NULL,
  ideRecPgto VARCHAR(80) NULL,
  dtAcConv DATE NULL,
  tpAcConv VARCHAR(1) NULL,
  compAcConv VARCHAR(7) NULL,
  DtEfAcConv DATE NULL,
  dsc VARCHAR(255) NULL,
  vrRec DECIMAL(15,4) NULL,
  ESTipoCategoria SMALLINT NULL,
  ESTipoVinculo SMALLINT NULL,
  CodCateg VARCHAR(3) NULL,
  indSimples SMALLINT NULL,
  grauExp SMALLINT NULL,
  dtPgto DATE NULL,
  KEY (DataGeracao, HoraGeracao, CodEmpresa, Competencia, chvIdentificacao)
);
CREATE TABLE ESO_S2299_REMUN_REC_ITENS_PA (
  DataGeracao DATE NULL,
  HoraGeracao VARCHAR(8) NULL,
  CodEmpresa VARCHAR(15) NULL,
  Competencia INT NULL,
  chvIdentificacao VARCHAR(20) NULL,
  ideChavePeriodo VARCHAR(120) NULL,
  perRef VARCHAR(7) NULL,
  ideEstabLotTpInsc SMALLINT NULL,
  ideEstabLotNrInsc VARCHAR(20) NULL,
  ideEstabLotCodLotacao VARCHAR(30) NULL,
  codRubr VARCHAR(30) NULL,
  ideChaveLocal VARCHAR(60) NULL,
  ideTabRubr VARCHAR(8) NULL,
  fatorRubr DECIMAL(15,4) NULL,
  vrUnit DECIMAL(15,4) NULL,
  qtdRubr DECIMAL(15,4) NULL,
  vrRubr DECIMAL(15,4) NULL,
  indSimples SMALLINT NULL,
  grauExp SMALLINT NULL,
  KEY (DataGeracao, HoraGeracao, CodEmpresa, Competencia, chvIdentificacao, ideChavePeriodo)
);
CREATE TABLE ESO_S2299_REMUN_PROC_JUDICIAL (
  DataGeracao DATE NULL,
  HoraGeracao VARCHAR(8) NULL,
  CodEmpresa VARCHAR(15) NULL,
  Competencia INT NULL,
  chvIdentificacao VARCHAR(20) NULL,
  ProcJudTpTrib SMALLINT NULL,
  ProcJudNrProcJud VARCHAR(21) NULL,
  ProcJudCodSusp VARCHAR(14) NULL,
  KEY (DataGeracao, HoraGeracao, CodEmpresa, Competencia, chvIdentificacao)
);
CREATE TABLE ESO_S2299_REMUN_OUTR_REM_MV (
  DataGeracao DATE NULL,
  HoraGeracao VARCHAR(8) NULL,
  CodEmpresa VARCHAR(15) NULL,
  Competencia INT NULL,
  chvIdentificacao VARCHAR(20) NULL,
  OutrRemTpInsc SMALLINT NULL,
  OutrRemNrInsc VARCHAR(14) NULL,
  OutrRemVlrRemunOE DECIMAL(15,4) NULL,
  CodCateg VARCHAR(3) NULL,
  KEY (DataGeracao, HoraGeracao, CodEmpresa, Competencia, chvIdentificacao)
);
CREATE TABLE ESO_S2399_REMUN (
  DataGeracao DATE NULL,
  HoraGeracao VARCHAR(8) NULL,
  CodEmpresa VARCHAR(15) NULL,
  Competencia INT NULL,
  NroFilial SMALLINT NULL,
  cpfTrab VARCHAR(11) NULL,
  nisTrab VARCHAR(11) NULL,
  CodPessoa INT NULL,
  chvIdentificacao VARCHAR(20) NULL,
  matricula VARCHAR(30) NULL,
  ESTipoCategoria SMALLINT NULL,
  ESTipoVinculo SMALLINT NULL,
  IndExportacao VARCHAR(1) NULL,
  Exportado VARCHAR(1) NULL,
  Evento VARCHAR(10) NULL,
  idEvento VARCHAR(40) NULL,
  indRetificacao SMALLINT NULL,
  nrRecibo VARCHAR(40) NULL,
  tpAmb SMALLINT NULL,
  procEmi SMALLINT NULL,
  verProc VARCHAR(20) NULL,
  tpInscricao SMALLINT NULL,
  nrInscricao VARCHAR(14) NULL,
  nomeTrab VARCHAR(70) NULL,
  indMV SMALLINT NULL,
  codCateg VARCHAR(3) NULL,
  mtvDeslig VARCHAR(2) NULL,
  dtDeslig DATE NULL,
  dtFimQuar DATE NULL,
  pensAlim SMALLINT NULL,
  percAliment DECIMAL(15,4) NULL,
  vrAlim DECIMAL(15,4) NULL,
  novoCPF VARCHAR(11) NULL,
  nrReciboRetorno VARCHAR(40) NULL,
  UltEvtCompet SMALLINT NULL,
  KEY (DataGeracao, HoraGeracao, CodEmpresa, Competencia, chvIdentificacao)
);
CREATE TABLE ESO_S2399_REMUN_REC (
  DataGeracao DATE NULL,
  HoraGeracao VARCHAR(8) NULL,
  CodEmpresa VARCHAR(15) NULL,
  Competencia INT NULL,
  chvIdentificacao VARCHAR(20) NULL,
  ideRecPgto VARCHAR(80) NULL,
  vrRec DECIMAL(15,4) NULL,
  dtPgto DATE NULL,
  indSimples SMALLINT NULL,
  grauExp SMALLINT NULL,
  KEY (DataGeracao, HoraGeracao, CodEmpresa, Competencia, chvIdentificacao)
);
CREATE TABLE ESO_S2399_REMUN_REC_ITENS (
  DataGeracao DATE NULL,
  HoraGeracao VARCHAR(8) NULL,
  CodEmpresa VARCHAR(15) NULL,
  Competencia INT NULL,
  chvIdentificacao VARCHAR(20) NULL,
  ideRecPgto VARCHAR(80) NULL,
  ideEstabLotTpInsc SMALLINT NULL,
  ideEstabLotNrInsc VARCHAR(20) NULL,
  ideEstabLotCodLotacao VARCHAR(30) NULL,
  codRubr VARCHAR(30) NULL,
  ideChaveLocal VARCHAR(60) NULL,
  ideTabRubr VARCHAR(8) NULL,
  fatorRubr DECIMAL(15,4) NULL,
  vrUnit DECIMAL(15,4) NULL,
  qtdRubr DECIMAL(15,4) NULL,
  vrRubr DECIMAL(15,4) NULL,
  KEY (DataGeracao, HoraGeracao, CodEmpresa, Competencia, chvIdentificacao, ideRecPgto)
);
CREATE TABLE ESO_S2399_REMUN_REC_PLSAUOP (
  DataGeracao DATE NULL,
  HoraGeracao VARCHAR(8) NULL,
  CodEmpresa VARCHAR(15) NULL,
  Competencia INT NULL,
  chvIdentificacao VARCHAR(20) NULL,
  ideRecPgto VARCHAR(80) NULL,
  ideChaveLocal VARCHAR(60) NULL,
  cnpjOper VARCHAR(14) NULL,
  ideEstabLotTpInsc SMALLINT NULL,
  ideEstabLotNrInsc VARCHAR(20) NULL,
  ideEstabLotCodLotacao VARCHAR(30) NULL,
  regANS VARCHAR(6) NULL,
  vrPgTit DECIMAL(15,4) NULL,
  KEY (DataGeracao, HoraGeracao, CodEmpresa, Competencia, chvIdentificacao, ideRecPgto)
);
CREATE TABLE ESO_S2399_REMUN_REC_PLSAUOPDP (
  DataGeracao DATE NULL,
  HoraGeracao VARCHAR(8) NULL,
  CodEmpresa VARCHAR(15) NULL,
  Competencia INT NULL,
  chvIdentificacao VARCHAR(20) NULL,
  ideRecPgto VARCHAR(80) NULL,
  ideChaveLocal VARCHAR(60) NULL,
  cnpjOper VARCHAR(14) NULL,
  NroSeq SMALLINT NULL,
  ideEstabLotTpInsc SMALLINT NULL,
  ideEstabLotNrInsc VARCHAR(20) NULL,
  ideEstabLotCodLotacao VARCHAR(30) NULL,
  tpDep VARCHAR(2) NULL,
  cpfDep VARCHAR(11) NULL,
  nmDep VARCHAR(70) NULL,
  dtNasctoDep DATE NULL,
  vlrPgDep DECIMAL(15,4) NULL,
  KEY (DataGeracao, HoraGeracao, CodEmpresa, Competencia, chvIdentificacao, ideRecPgto)
);
CREATE TABLE ESO_S2399_REMUN_PROC_JUDICIAL (
  DataGeracao DATE NULL,
  HoraGeracao VARCHAR(8) NULL,
  CodEmpresa VARCHAR(15) NULL,
  Competencia INT NULL,
  chvIdentificacao VARCHAR(20) NULL,
  ProcJudTpTrib SMALLINT NULL,
  ProcJudNrProcJud VARCHAR(21) NULL,
  ProcJudCodSusp VARCHAR(14) NULL,
  KEY (DataGeracao, HoraGeracao, CodEmpresa, Competencia, chvIdentificacao)
);
CREATE TABLE ESO_S2399_REMUN_OUTR_REM_MV (
  DataGeracao DATE NULL,
  HoraGeracao VARCHAR(8) NULL,
  CodEmpresa VARCHAR(15) NULL,
  Competencia INT NULL,
  chvIdentificacao VARCHAR(20) NULL,
  OutrRemTpInsc SMALLINT NULL,
  OutrRemNrInsc VARCHAR(14) NULL,
  OutrRemVlrRemunOE DECIMAL(15,4) NULL,
  CodCateg VARCHAR(3) NULL,
  KEY (DataGeracao, HoraGeracao, CodEmpresa, Competencia, chvIdentificacao)
);

-- S-3000 exclusions (o77EsoExclEventos; the event screens write them, the panel sends them).
CREATE TABLE ESO_EXCLUSAO_EVENTOS (
  DataGeracao DATETIME NOT NULL,
  HoraGeracao VARCHAR(15) NOT NULL,
  CodEmpresa VARCHAR(15) NOT NULL,
  NroFilial SMALLINT NOT NULL,
  nrReciboEvento VARCHAR(40) NOT NULL,
  IndExportacao VARCHAR(1) NULL,
  Exportado VARCHAR(1) NULL,
  Evento VARCHAR(10) NULL,
  versao VARCHAR(20) NULL,
  idEvento VARCHAR(40) NULL,
  tpAmb SMALLINT NULL,
  procEmi SMALLINT NULL,
  verProc VARCHAR(20) NULL,
  tpInscricao SMALLINT NULL,
  nrInscricao VARCHAR(14) NULL,
  cpfTrab VARCHAR(11) NULL,
  nisTrab VARCHAR(11) NULL,
  indApuracao SMALLINT NULL,
  perApuracao VARCHAR(7) NULL,
  nrReciboRetorno VARCHAR(40) NULL,
  PRIMARY KEY (DataGeracao, HoraGeracao, CodEmpresa, NroFilial, nrReciboEvento)
);


-- == eSocial periodic events (S-1200 .. S-1299) ==

-- The payroll the periodic events are generated from (read only here). A payroll run is
-- identified by its competence (yyyyMM), run code (TIPOFOLHA, four digits: "0801", the screens
-- show "08.01"), start of validity and characteristic; FICHAFINANC_HEADER holds one person in a run, FICHAFINANC_DETALHE its rubrics.
CREATE TABLE TIPOFOLHA (
  tflCodEmpresa VARCHAR(15) NOT NULL,
  tflCodFolha VARCHAR(4) NOT NULL,
  tflDenominacao VARCHAR(60) NULL,
  tflTipoFolha SMALLINT NULL,
  tflESTpRegPrev SMALLINT NULL,
  tflESTpFolhaESocial SMALLINT NULL,
  tflFolhaConsolidadora SMALLINT NULL,
  tflTipoBenPrev VARCHAR(4) NULL,
  PRIMARY KEY (tflCodEmpresa, tflCodFolha)
);

CREATE TABLE FICHAFINANC_HEADER (
  fihCodEmpresa VARCHAR(15) NOT NULL,
  fihCodPessoa INT NOT NULL,
  fihDataCompet INT NOT NULL,
  fihTipoFolha VARCHAR(4) NOT NULL,
  fihTipoFolhaSecund VARCHAR(4) NOT NULL,
  fihDtInicVigencia DATE NOT NULL,
  fihDtFimVigencia DATE NULL,
  fihCaracFolha SMALLINT NOT NULL,
  fihNroFilial SMALLINT NULL,
  fihCodLotacao VARCHAR(17) NULL,
  fihCodGRPS SMALLINT NULL,
  fihTipoPessoa VARCHAR(10) NULL,
  fihNroMatrExterno INT NULL,
  fihNroRegistro INT NULL,
  fihNomeExtenso VARCHAR(70) NULL,
  fihDataPagto DATE NULL,
  fihHorasDia DECIMAL(7,2) NULL,
  fihDepIRRF SMALLINT NULL,
  fihESCodCateg SMALLINT NULL,
  fihESIndMV SMALLINT NULL,
  fihESGrauExp SMALLINT NULL,
  fihESIndSimples SMALLINT NULL,
  fihDtInicVigenciaOrig DATE NULL,
  fihDiaInicVigenciaOrig SMALLINT NULL,
  fihDataCompetOrig INT NULL,
  fihCodGPSOrig SMALLINT NULL,
  fihCodLotacaoOrig VARCHAR(17) NULL,
  fihESCodCategOrig SMALLINT NULL,
  fihESDtAcordo DATE NULL,
  fihESTpAcordo SMALLINT NULL,
  fihESDtEfAcConv DATE NULL,
  fihESDscAcConv VARCHAR(255) NULL,
  fihEScompacconv VARCHAR(7) NULL,
  PRIMARY KEY (fihCodPessoa, fihDataCompet, fihTipoFolha, fihTipoFolhaSecund, fihDtInicVigencia, fihCaracFolha)
);

CREATE TABLE FICHAFINANC_DETALHE (
  finCodPessoa INT NOT NULL,
  finDataCompet INT NOT NULL,
  finTipoFolha VARCHAR(4) NOT NULL,
  finTipoFolhaSecund VARCHAR(4) NOT NULL,
  finDtInicVigencia DATE NOT NULL,
  finDtFimVigencia DATE NULL,
  finCaracFolha SMALLINT NOT NULL,
  finCodigoRubrica SMALLINT NOT NULL,
  finValorReferencia DECIMAL(15,4) NULL,
  finValorMonetario DECIMAL(15,2) NULL,
  PRIMARY KEY (finCodPessoa, finDataCompet, finTipoFolha, finTipoFolhaSecund, finDtInicVigencia, finCaracFolha, finCodigoRubrica)
);

-- Health-plan details of a run: one row an operator (finCodFornecedor) and a dependant
-- (finNroDependente 0 is the holder).
CREATE TABLE FICHAFINANC_DETALHE_BENEF (
  finCodPessoa INT NOT NULL,
  finDataCompet INT NOT NULL,
  finTipoFolha VARCHAR(4) NOT NULL,
  finTipoFolhaSecund VARCHAR(4) NOT NULL,
  finDtInicVigencia DATE NOT NULL,
  finCaracFolha SMALLINT NOT NULL,
  finCodFornecedor SMALLINT NOT NULL,
  finNroDependente SMALLINT NOT NULL,
  finValorMonetario DECIMAL(15,2) NULL,
  finVlrCoParticipacao DECIMAL(15,2) NULL,
  PRIMARY KEY (finCodPessoa, finDataCompet, finTipoFolha, finTipoFolhaSecund, finDtInicVigencia, finCaracFolha, finCodFornecedor, finNroDependente)
);

-- The run's rubrics apportioned by branch and lotação (branch parameter 650 other than 1).
CREATE TABLE RATEIO_LOTAC (
  rtlCodEmpresa VARCHAR(15) NOT NULL,
  rtlCodPessoa INT NOT NULL,
  rtlNroFilial SMALLINT NOT NULL,
  rtlCodLotacao VARCHAR(17) NOT NULL,
  rtlDataCompet INT NOT NULL,
  rtlTipoFolha VARCHAR(4) NOT NULL,
  rtlTipoFolhaSecund VARCHAR(4) NOT NULL,
  rtlDtInicVigencia DATE NOT NULL,
  rtlDtFimVigencia DATE NULL,
  rtlCaracFolha SMALLINT NOT NULL,
  rtlCodigoRubrica SMALLINT NOT NULL,
  rtlValorReferencia DECIMAL(15,4) NULL,
  rtlValorMonetario DECIMAL(15,2) NULL,
  PRIMARY KEY (rtlCodPessoa, rtlNroFilial, rtlCodLotacao, rtlDataCompet, rtlTipoFolha, rtlTipoFolhaSecund, rtlDtInicVigencia, rtlCaracFolha, rtlCodigoRubrica)
);

-- The GPS of a branch and lotação (apportionment method 1, module option 6/8).
CREATE TABLE GPS_MAPA (
  CodEmpresa VARCHAR(15) NOT NULL,
  NroFilial SMALLINT NOT NULL,
  CodLotacao VARCHAR(17) NOT NULL,
  CodGps SMALLINT NULL,
  PRIMARY KEY (CodEmpresa, NroFilial, CodLotacao)
);

-- Rubric groups and subgroups (the other bonds' amounts, option 6/33).
CREATE TABLE GRUPAMENTO_RUBRICA (
  grrCodGrupo INT NOT NULL,
  grrCodSubGrupo INT NOT NULL,
  grrCodigoRubrica SMALLINT NOT NULL,
  grrFatorMultipl DECIMAL(9,4) NULL,
  grrFatorDivisao DECIMAL(9,4) NULL,
  PRIMARY KEY (grrCodGrupo, grrCodSubGrupo, grrCodigoRubrica)
);

-- The lotações of the payroll (filter tab of the event screens).
CREATE TABLE LOTACAO (
  lotCodEmpresa VARCHAR(15) NOT NULL,
  lotCodLotacao VARCHAR(17) NOT NULL,
  lotDenominacao VARCHAR(60) NULL,
  lotHabilitado SMALLINT NULL,
  PRIMARY KEY (lotCodEmpresa, lotCodLotacao)
);

-- Health-plan operators and the company that holds them for another (EMPRESA_DESCRITOR).
CREATE TABLE PRESTADOR_BENEFICIO (
  prsCodEmpresa VARCHAR(15) NOT NULL,
  prsCodPrestador SMALLINT NOT NULL,
  prsCGCCompleto VARCHAR(14) NULL,
  prsRegistroANS VARCHAR(6) NULL,
  PRIMARY KEY (prsCodEmpresa, prsCodPrestador)
);

CREATE TABLE EMPRESA_DESCRITOR (
  dcrCodEmpresa VARCHAR(15) NOT NULL PRIMARY KEY,
  dcrCodEmpPrest VARCHAR(15) NULL
);

-- The cargos of a company and their CBO (oModObj.CR_f76GetCodCBO: the CBO of infoComplCont).
CREATE TABLE CES_CARGO (
  CodEmpresa VARCHAR(15) NOT NULL,
  CodCargo VARCHAR(10) NOT NULL,
  Denominacao VARCHAR(60) NULL,
  Sigla VARCHAR(20) NULL,
  CodCBO VARCHAR(6) NULL,
  PRIMARY KEY (CodEmpresa, CodCargo)
);

-- The company's judicial and administrative processes (oModObj.CR_f77GetCodSuspProcesso: the
-- suspension code of a worker's process).
CREATE TABLE ESO_PROCESSO_ESOCIAL (
  eprCodEmpresa VARCHAR(15) NOT NULL,
  eprNrProcesso VARCHAR(21) NOT NULL,
  eprTpProcesso SMALLINT NULL,
  eprCodSusp VARCHAR(14) NULL,
  PRIMARY KEY (eprCodEmpresa, eprNrProcesso)
);

-- Intermittent calls of a worker (codConv of S-1200, days of CR_f77NroDiasTrabInterm).
CREATE TABLE RGL_HIST_CONV_INTERM (
  hciCodPessoa INT NOT NULL,
  hciCodConv VARCHAR(30) NOT NULL,
  hciDataInicial DATE NULL,
  hciDataFinal DATE NULL,
  PRIMARY KEY (hciCodPessoa, hciCodConv)
);

-- The staging tables of the periodic events: one generation (DataGeracao, HoraGeracao) of a
-- company and competence, a header row a worker and the child rows of its payments. The columns
-- are those the o77 classes write and the XML writers read; keys are plain indexes, as empty key
-- texts are written as NULL.
-- ESO_S1200_REMUN (o77EsoS1200Rem).
CREATE TABLE ESO_S1200_REMUN (
  DataGeracao DATE NULL,
  HoraGeracao VARCHAR(8) NULL,
  CodEmpresa VARCHAR(15) NULL,
  Competencia INT NULL,
  NroFilial SMALLINT NULL,
  cpfTrab VARCHAR(11) NULL,
  nisTrab VARCHAR(11) NULL,
  CodPessoa INT NULL,
  chvIdentificacao VARCHAR(15) NULL,
  matricula VARCHAR(30) NULL,
  ESTipoCategoria SMALLINT NULL,
  ESTipoVinculo SMALLINT NULL,
  IndExportacao VARCHAR(1) NULL,
  Exportado VARCHAR(1) NULL,
  Evento VARCHAR(6) NULL,
  idEvento VARCHAR(36) NULL,
  indRetificacao SMALLINT NULL,
  nrRecibo VARCHAR(40) NULL,
  indApuracao SMALLINT NULL,
  perApuracao VARCHAR(7) NULL,
  tpAmb SMALLINT NULL,
  procEmi SMALLINT NULL,
  verProc VARCHAR(20) NULL,
  tpInscricao SMALLINT NULL,
  nrInscricao VARCHAR(20) NULL,
  nomeTrab VARCHAR(70) NULL,
  infQtdDiasTrabInterm SMALLINT NULL,
  indMV SMALLINT NULL,
  infComplNmTrab VARCHAR(70) NULL,
  infComplDtNascto DATE NULL,
  infComplCodCBO VARCHAR(6) NULL,
  infComplNatAtividade SMALLINT NULL,
  infComplQtdDiasTrab SMALLINT NULL,
  tpInscAnt SMALLINT NULL,
  cnpjEmpregAnt VARCHAR(14) NULL,
  matricAnt VARCHAR(30) NULL,
  dtAdm DATE NULL,
  obsInfoCompl VARCHAR(255) NULL,
  nrReciboRetorno VARCHAR(40) NULL,
  UltEvtCompet SMALLINT NULL,
  KEY (DataGeracao, HoraGeracao, CodEmpresa, Competencia)
);

-- ESO_S1200_REMUN_PROC_JUDICIAL (o77EsoS1200RemPJ).
CREATE TABLE ESO_S1200_REMUN_PROC_JUDICIAL (
  DataGeracao DATE NULL,
  HoraGeracao VARCHAR(8) NULL,
  CodEmpresa VARCHAR(15) NULL,
  Competencia INT NULL,
  cpfTrab VARCHAR(11) NULL,
  ProcJudTpTrib SMALLINT NULL,
  ProcJudNrProcJud VARCHAR(21) NULL,
  ProcJudCodSusp VARCHAR(14) NULL,
  KEY (DataGeracao, HoraGeracao, CodEmpresa, Competencia)
);

-- ESO_S1200_REMUN_OUTR_REM_MV (o77EsoS1200RemMV).
CREATE TABLE ESO_S1200_REMUN_OUTR_REM_MV (
  DataGeracao DATE NULL,
  HoraGeracao VARCHAR(8) NULL,
  CodEmpresa VARCHAR(15) NULL,
  Competencia INT NULL,
  cpfTrab VARCHAR(11) NULL,
  OutrRemTpInsc SMALLINT NULL,
  OutrRemNrInsc VARCHAR(15) NULL,
  codCateg VARCHAR(3) NULL,
  OutrRemVlrRemunOE DECIMAL(15,4) NULL,
  KEY (DataGeracao, HoraGeracao, CodEmpresa, Competencia)
);

-- ESO_S1200_REMUN_REC (o77EsoS1200RemRec).
CREATE TABLE ESO_S1200_REMUN_REC (
  DataGeracao DATE NULL,
  HoraGeracao VARCHAR(8) NULL,
  CodEmpresa VARCHAR(15) NULL,
  Competencia INT NULL,
  cpfTrab VARCHAR(11) NULL,
  ideRecPgto VARCHAR(80) NULL,
  CodPessoa INT NULL,
  matricula VARCHAR(30) NULL,
  matrESocial VARCHAR(30) NULL,
  ESTipoCategoria SMALLINT NULL,
  ESTipoVinculo SMALLINT NULL,
  codCateg VARCHAR(3) NULL,
  dtPgto DATE NULL,
  vrRec DECIMAL(15,4) NULL,
  infComplCodCBO VARCHAR(6) NULL,
  infComplNatAtividade SMALLINT NULL,
  infComplQtdDiasTrab SMALLINT NULL,
  KEY (DataGeracao, HoraGeracao, CodEmpresa, Competencia)
);

-- ESO_S1200_REMUN_REC_PA (o77EsoS1200RemRecPAnt).
CREATE TABLE ESO_S1200_REMUN_REC_PA (
  DataGeracao DATE NULL,
  HoraGeracao VARCHAR(8) NULL,
  CodEmpresa VARCHAR(15) NULL,
  Competencia INT NULL,
  cpfTrab VARCHAR(11) NULL,
  ideRecPgto VARCHAR(80) NULL,
  ideChavePeriodo VARCHAR(120) NULL,
  CodPessoa INT NULL,
  matricula VARCHAR(30) NULL,
  MatrESocial VARCHAR(30) NULL,
  codCateg VARCHAR(3) NULL,
  dtAcConv DATE NULL,
  tpAcConv VARCHAR(1) NULL,
  compAcConv VARCHAR(7) NULL,
  DtEfAcConv DATE NULL,
  dsc VARCHAR(255) NULL,
  remunSuc VARCHAR(1) NULL,
  KEY (DataGeracao, HoraGeracao, CodEmpresa, Competencia)
);

-- ESO_S1200_REMUN_REC_PLSAUOP (o77EsoS1200RemRecPlSauOp).
CREATE TABLE ESO_S1200_REMUN_REC_PLSAUOP (
  DataGeracao DATE NULL,
  HoraGeracao VARCHAR(8) NULL,
  CodEmpresa VARCHAR(15) NULL,
  Competencia INT NULL,
  cpfTrab VARCHAR(11) NULL,
  ideRecPgto VARCHAR(80) NULL,
  CodPessoa INT NULL,
  ideEstabLotTpInsc SMALLINT NULL,
  ideEstabLotNrInsc VARCHAR(60) NULL,
  ideEstabLotCodLotacao VARCHAR(60) NULL,
  cnpjOper VARCHAR(14) NULL,
  regANS VARCHAR(6) NULL,
  vrPgTit DECIMAL(15,4) NULL,
  KEY (DataGeracao, HoraGeracao, CodEmpresa, Competencia)
);

-- ESO_S1200_REMUN_REC_PLSAUOPDP (o77EsoS1200RemRecPlSauOpDep).
CREATE TABLE ESO_S1200_REMUN_REC_PLSAUOPDP (
  DataGeracao DATE NULL,
  HoraGeracao VARCHAR(8) NULL,
  CodEmpresa VARCHAR(15) NULL,
  Competencia INT NULL,
  cpfTrab VARCHAR(11) NULL,
  ideRecPgto VARCHAR(80) NULL,
  CodPessoa INT NULL,
  ideEstabLotTpInsc SMALLINT NULL,
  ideEstabLotNrInsc VARCHAR(60) NULL,
  ideEstabLotCodLotacao VARCHAR(60) NULL,
  cnpjOper VARCHAR(14) NULL,
  NroSeq SMALLINT NULL,
  tpDep VARCHAR(2) NULL,
  cpfDep VARCHAR(11) NULL,
  nmDep VARCHAR(70) NULL,
  dtNasctoDep DATE NULL,
  vlrPgDep DECIMAL(15,4) NULL,
  KEY (DataGeracao, HoraGeracao, CodEmpresa, Competencia)
);

-- ESO_S1202_RMRPPS (o77EsoS1202Rem).
CREATE TABLE ESO_S1202_RMRPPS (
  DataGeracao DATE NULL,
  HoraGeracao VARCHAR(8) NULL,
  CodEmpresa VARCHAR(15) NULL,
  Competencia INT NULL,
  NroFilial SMALLINT NULL,
  cpfTrab VARCHAR(11) NULL,
  nisTrab VARCHAR(11) NULL,
  CodPessoa INT NULL,
  chvIdentificacao VARCHAR(15) NULL,
  matricula VARCHAR(30) NULL,
  ESTipoCategoria SMALLINT NULL,
  ESTipoVinculo SMALLINT NULL,
  IndExportacao VARCHAR(1) NULL,
  Exportado VARCHAR(1) NULL,
  Evento VARCHAR(6) NULL,
  idEvento VARCHAR(36) NULL,
  indRetificacao SMALLINT NULL,
  nrRecibo VARCHAR(40) NULL,
  indApuracao SMALLINT NULL,
  perApuracao VARCHAR(7) NULL,
  tpAmb SMALLINT NULL,
  procEmi SMALLINT NULL,
  verProc VARCHAR(20) NULL,
  tpInscricao SMALLINT NULL,
  nrInscricao VARCHAR(20) NULL,
  nomeTrab VARCHAR(70) NULL,
  qtdDepFP SMALLINT NULL,
  nrReciboRetorno VARCHAR(40) NULL,
  KEY (DataGeracao, HoraGeracao, CodEmpresa, Competencia)
);

-- ESO_S1202_RMRPPS_PROC_JUDICIAL (o77EsoS1202RemPJ).
CREATE TABLE ESO_S1202_RMRPPS_PROC_JUDICIAL (
  DataGeracao DATE NULL,
  HoraGeracao VARCHAR(8) NULL,
  CodEmpresa VARCHAR(15) NULL,
  Competencia INT NULL,
  cpfTrab VARCHAR(11) NULL,
  ProcJudTpTrib SMALLINT NULL,
  ProcJudNrProcJud VARCHAR(21) NULL,
  ProcJudCodSusp VARCHAR(14) NULL,
  KEY (DataGeracao, HoraGeracao, CodEmpresa, Competencia)
);

-- ESO_S1202_RMRPPS_REC (o77EsoS1202RemRec).
CREATE TABLE ESO_S1202_RMRPPS_REC (
  DataGeracao DATE NULL,
  HoraGeracao VARCHAR(8) NULL,
  CodEmpresa VARCHAR(15) NULL,
  Competencia INT NULL,
  cpfTrab VARCHAR(11) NULL,
  ideRecPgto VARCHAR(80) NULL,
  CodPessoa INT NULL,
  matricula VARCHAR(30) NULL,
  matrESocial VARCHAR(30) NULL,
  ESTipoCategoria SMALLINT NULL,
  ESTipoVinculo SMALLINT NULL,
  codCateg VARCHAR(3) NULL,
  dtPgto DATE NULL,
  vrRec DECIMAL(15,4) NULL,
  KEY (DataGeracao, HoraGeracao, CodEmpresa, Competencia)
);

-- ESO_S1202_RMRPPS_REC_ITENS (o77EsoS1202RemRecIt).
CREATE TABLE ESO_S1202_RMRPPS_REC_ITENS (
  DataGeracao DATE NULL,
  HoraGeracao VARCHAR(8) NULL,
  CodEmpresa VARCHAR(15) NULL,
  Competencia INT NULL,
  cpfTrab VARCHAR(11) NULL,
  ideRecPgto VARCHAR(80) NULL,
  ideEstabLotTpInsc SMALLINT NULL,
  ideEstabLotNrInsc VARCHAR(60) NULL,
  ideChaveLocal VARCHAR(40) NULL,
  CodPessoa INT NULL,
  matricula VARCHAR(30) NULL,
  codRubr VARCHAR(30) NULL,
  ideTabRubr VARCHAR(8) NULL,
  qtdRubr DECIMAL(15,4) NULL,
  fatorRubr DECIMAL(15,4) NULL,
  vrUnit DECIMAL(15,4) NULL,
  vrRubr DECIMAL(15,4) NULL,
  KEY (DataGeracao, HoraGeracao, CodEmpresa, Competencia)
);

-- ESO_S1202_RMRPPS_REC_PA (o77EsoS1202RemRecPAnt).
CREATE TABLE ESO_S1202_RMRPPS_REC_PA (
  DataGeracao DATE NULL,
  HoraGeracao VARCHAR(8) NULL,
  CodEmpresa VARCHAR(15) NULL,
  Competencia INT NULL,
  cpfTrab VARCHAR(11) NULL,
  ideRecPgto VARCHAR(80) NULL,
  ideChavePeriodo VARCHAR(120) NULL,
  CodPessoa INT NULL,
  matricula VARCHAR(30) NULL,
  MatrESocial VARCHAR(30) NULL,
  ESTipoCategoria SMALLINT NULL,
  ESTipoVinculo SMALLINT NULL,
  codCateg VARCHAR(3) NULL,
  dtPgto DATE NULL,
  vrRec DECIMAL(15,4) NULL,
  dtLei DATE NULL,
  tpAcConv VARCHAR(1) NULL,
  compAcConv VARCHAR(7) NULL,
  dtEfLei DATE NULL,
  NrLei VARCHAR(255) NULL,
  KEY (DataGeracao, HoraGeracao, CodEmpresa, Competencia)
);

-- ESO_S1202_RMRPPS_REC_ITENS_PA (o77EsoS1202RemRecItPAnt).
CREATE TABLE ESO_S1202_RMRPPS_REC_ITENS_PA (
  DataGeracao DATE NULL,
  HoraGeracao VARCHAR(8) NULL,
  CodEmpresa VARCHAR(15) NULL,
  Competencia INT NULL,
  cpfTrab VARCHAR(11) NULL,
  ideChavePeriodo VARCHAR(120) NULL,
  perRef VARCHAR(7) NULL,
  ideEstabLotTpInsc SMALLINT NULL,
  ideEstabLotNrInsc VARCHAR(60) NULL,
  ideChaveLocal VARCHAR(40) NULL,
  CodPessoa INT NULL,
  matricula VARCHAR(30) NULL,
  codRubr VARCHAR(30) NULL,
  ideTabRubr VARCHAR(8) NULL,
  qtdRubr DECIMAL(15,4) NULL,
  fatorRubr DECIMAL(15,4) NULL,
  vrUnit DECIMAL(15,4) NULL,
  vrRubr DECIMAL(15,4) NULL,
  KEY (DataGeracao, HoraGeracao, CodEmpresa, Competencia)
);

-- ESO_S1207_BEN_PREV (o77EsoS1207BnPrv).
CREATE TABLE ESO_S1207_BEN_PREV (
  DataGeracao DATE NULL,
  HoraGeracao VARCHAR(8) NULL,
  CodEmpresa VARCHAR(15) NULL,
  Competencia INT NULL,
  NroFilial SMALLINT NULL,
  cpfTrab VARCHAR(11) NULL,
  nisTrab VARCHAR(11) NULL,
  CodPessoa INT NULL,
  chvIdentificacao VARCHAR(15) NULL,
  matricula VARCHAR(30) NULL,
  ESTipoCategoria SMALLINT NULL,
  ESTipoVinculo SMALLINT NULL,
  IndExportacao VARCHAR(1) NULL,
  Exportado VARCHAR(1) NULL,
  Evento VARCHAR(6) NULL,
  idEvento VARCHAR(36) NULL,
  indRetificacao SMALLINT NULL,
  nrRecibo VARCHAR(40) NULL,
  indApuracao SMALLINT NULL,
  perApuracao VARCHAR(7) NULL,
  tpAmb SMALLINT NULL,
  procEmi SMALLINT NULL,
  verProc VARCHAR(20) NULL,
  tpInscricao SMALLINT NULL,
  nrInscricao VARCHAR(20) NULL,
  nomeTrab VARCHAR(70) NULL,
  nrReciboRetorno VARCHAR(40) NULL,
  KEY (DataGeracao, HoraGeracao, CodEmpresa, Competencia)
);

-- ESO_S1207_BEN_PREV_PROC_JUDICIAL (o77EsoS1207BnPrvPJ).
CREATE TABLE ESO_S1207_BEN_PREV_PROC_JUDICIAL (
  DataGeracao DATE NULL,
  HoraGeracao VARCHAR(8) NULL,
  CodEmpresa VARCHAR(15) NULL,
  Competencia INT NULL,
  cpfTrab VARCHAR(11) NULL,
  ProcJudTpTrib SMALLINT NULL,
  ProcJudNrProcJud VARCHAR(21) NULL,
  ProcJudCodSusp VARCHAR(14) NULL,
  KEY (DataGeracao, HoraGeracao, CodEmpresa, Competencia)
);

-- ESO_S1207_BEN_PREV_REC (o77EsoS1207BnPrvRec).
CREATE TABLE ESO_S1207_BEN_PREV_REC (
  DataGeracao DATE NULL,
  HoraGeracao VARCHAR(8) NULL,
  CodEmpresa VARCHAR(15) NULL,
  Competencia INT NULL,
  cpfTrab VARCHAR(11) NULL,
  ideRecPgto VARCHAR(80) NULL,
  CodPessoa INT NULL,
  matricula VARCHAR(30) NULL,
  MatrESocial VARCHAR(30) NULL,
  ESTipoCategoria SMALLINT NULL,
  ESTipoVinculo SMALLINT NULL,
  tpBenef VARCHAR(2) NULL,
  nrBenef VARCHAR(20) NULL,
  dtPgto DATE NULL,
  vrRec DECIMAL(15,4) NULL,
  KEY (DataGeracao, HoraGeracao, CodEmpresa, Competencia)
);

-- ESO_S1207_BEN_PREV_REC_ITENS (o77EsoS1207BnPrvRecI).
CREATE TABLE ESO_S1207_BEN_PREV_REC_ITENS (
  DataGeracao DATE NULL,
  HoraGeracao VARCHAR(8) NULL,
  CodEmpresa VARCHAR(15) NULL,
  Competencia INT NULL,
  cpfTrab VARCHAR(11) NULL,
  ideRecPgto VARCHAR(80) NULL,
  ideEstabLotTpInsc SMALLINT NULL,
  ideEstabLotNrInsc VARCHAR(60) NULL,
  ideChaveLocal VARCHAR(40) NULL,
  CodPessoa INT NULL,
  matricula VARCHAR(30) NULL,
  codRubr VARCHAR(30) NULL,
  ideTabRubr VARCHAR(8) NULL,
  qtdRubr DECIMAL(15,4) NULL,
  fatorRubr DECIMAL(15,4) NULL,
  vrUnit DECIMAL(15,4) NULL,
  vrRubr DECIMAL(15,4) NULL,
  KEY (DataGeracao, HoraGeracao, CodEmpresa, Competencia)
);

-- ESO_S1207_BEN_PREV_REC_ITENS_PA (o77EsoS1207BnPrvRecItPAnt).
CREATE TABLE ESO_S1207_BEN_PREV_REC_ITENS_PA (
  DataGeracao DATE NULL,
  HoraGeracao VARCHAR(8) NULL,
  CodEmpresa VARCHAR(15) NULL,
  Competencia INT NULL,
  cpfTrab VARCHAR(11) NULL,
  ideChavePeriodo VARCHAR(120) NULL,
  perRef VARCHAR(7) NULL,
  ideEstabLotTpInsc SMALLINT NULL,
  ideEstabLotNrInsc VARCHAR(60) NULL,
  ideChaveLocal VARCHAR(40) NULL,
  CodPessoa INT NULL,
  matricula VARCHAR(30) NULL,
  codRubr VARCHAR(30) NULL,
  ideTabRubr VARCHAR(8) NULL,
  qtdRubr DECIMAL(15,4) NULL,
  fatorRubr DECIMAL(15,4) NULL,
  vrUnit DECIMAL(15,4) NULL,
  vrRubr DECIMAL(15,4) NULL,
  KEY (DataGeracao, HoraGeracao, CodEmpresa, Competencia)
);

-- ESO_S1210_PAGTO_REND_TRAB (o77EsoS1210RendTrab).
CREATE TABLE ESO_S1210_PAGTO_REND_TRAB (
  DataGeracao DATE NULL,
  HoraGeracao VARCHAR(8) NULL,
  CodEmpresa VARCHAR(15) NULL,
  Competencia INT NULL,
  NroFilial SMALLINT NULL,
  cpfTrab VARCHAR(11) NULL,
  nisTrab VARCHAR(11) NULL,
  CodPessoa INT NULL,
  chvIdentificacao VARCHAR(15) NULL,
  matricula VARCHAR(30) NULL,
  ESTipoCategoria SMALLINT NULL,
  ESTipoVinculo SMALLINT NULL,
  IndExportacao VARCHAR(1) NULL,
  Exportado VARCHAR(1) NULL,
  Evento VARCHAR(6) NULL,
  idEvento VARCHAR(36) NULL,
  indRetificacao SMALLINT NULL,
  nrRecibo VARCHAR(40) NULL,
  indApuracao SMALLINT NULL,
  perApuracao VARCHAR(7) NULL,
  tpAmb SMALLINT NULL,
  procEmi SMALLINT NULL,
  verProc VARCHAR(20) NULL,
  tpInscricao SMALLINT NULL,
  nrInscricao VARCHAR(20) NULL,
  nomeTrab VARCHAR(70) NULL,
  VrDedDep DECIMAL(15,4) NULL,
  NrEvento SMALLINT NULL,
  MatrHumanus VARCHAR(30) NULL,
  nrReciboRetorno VARCHAR(40) NULL,
  KEY (DataGeracao, HoraGeracao, CodEmpresa, Competencia)
);

-- ESO_S1210_PAGTO_REND_TRAB_PAGI (o77EsoS1210RendTrabPagI).
CREATE TABLE ESO_S1210_PAGTO_REND_TRAB_PAGI (
  DataGeracao DATE NULL,
  HoraGeracao VARCHAR(8) NULL,
  CodEmpresa VARCHAR(15) NULL,
  Competencia INT NULL,
  cpfTrab VARCHAR(11) NULL,
  chvIdentificacao VARCHAR(15) NULL,
  chvSegmento VARCHAR(120) NULL,
  codRubr VARCHAR(30) NULL,
  ideTabRubr VARCHAR(8) NULL,
  qtdRubr DECIMAL(15,4) NULL,
  fatorRubr DECIMAL(15,4) NULL,
  vrUnit DECIMAL(15,4) NULL,
  vrRubr DECIMAL(15,4) NULL,
  KEY (DataGeracao, HoraGeracao, CodEmpresa, Competencia)
);

-- ESO_S1210_PAGTO_REND_TRAB_PAGP (o77EsoS1210RendTrabPagP).
CREATE TABLE ESO_S1210_PAGTO_REND_TRAB_PAGP (
  DataGeracao DATE NULL,
  HoraGeracao VARCHAR(8) NULL,
  CodEmpresa VARCHAR(15) NULL,
  Competencia INT NULL,
  cpfTrab VARCHAR(11) NULL,
  chvIdentificacao VARCHAR(15) NULL,
  chvSegmento VARCHAR(120) NULL,
  codRubr VARCHAR(30) NULL,
  cpfBenef VARCHAR(11) NULL,
  dtNasctoBenef DATE NULL,
  nmBenefic VARCHAR(70) NULL,
  vlrPensao DECIMAL(15,4) NULL,
  KEY (DataGeracao, HoraGeracao, CodEmpresa, Competencia)
);

-- ESO_S1210_PAGTO_REND_TRAB_PAGR (o77EsoS1210RendTrabPagR).
CREATE TABLE ESO_S1210_PAGTO_REND_TRAB_PAGR (
  DataGeracao DATE NULL,
  HoraGeracao VARCHAR(8) NULL,
  CodEmpresa VARCHAR(15) NULL,
  Competencia INT NULL,
  cpfTrab VARCHAR(11) NULL,
  chvIdentificacao VARCHAR(15) NULL,
  chvSegmento VARCHAR(120) NULL,
  codCategAnt VARCHAR(3) NULL,
  perRef VARCHAR(7) NULL,
  tpBcIRRF SMALLINT NULL,
  vrBcIRRF DECIMAL(15,4) NULL,
  KEY (DataGeracao, HoraGeracao, CodEmpresa, Competencia)
);

-- ESO_S1295_SOL_TOT_PAG (o77EsoS1295SlTtPg).
CREATE TABLE ESO_S1295_SOL_TOT_PAG (
  DataGeracao DATE NULL,
  HoraGeracao VARCHAR(8) NULL,
  CodEmpresa VARCHAR(15) NULL,
  Competencia INT NULL,
  NroFilial SMALLINT NULL,
  IndExportacao VARCHAR(1) NULL,
  Exportado VARCHAR(1) NULL,
  Evento VARCHAR(6) NULL,
  idEvento VARCHAR(36) NULL,
  indApuracao SMALLINT NULL,
  perApuracao VARCHAR(7) NULL,
  tpAmb SMALLINT NULL,
  procEmi SMALLINT NULL,
  verProc VARCHAR(20) NULL,
  tpInscricao SMALLINT NULL,
  nrInscricao VARCHAR(20) NULL,
  nmResp VARCHAR(70) NULL,
  cpfResp VARCHAR(11) NULL,
  telefone VARCHAR(13) NULL,
  email VARCHAR(60) NULL,
  nrReciboRetorno VARCHAR(40) NULL,
  KEY (DataGeracao, HoraGeracao, CodEmpresa, Competencia)
);

-- ESO_S1299_FECHAMENTO_EVENTO (o77EsoS1299FechEvent).
CREATE TABLE ESO_S1299_FECHAMENTO_EVENTO (
  DataGeracao DATE NULL,
  HoraGeracao VARCHAR(8) NULL,
  CodEmpresa VARCHAR(15) NULL,
  Competencia INT NULL,
  NroFilial SMALLINT NULL,
  IndExportacao VARCHAR(1) NULL,
  Exportado VARCHAR(1) NULL,
  Evento VARCHAR(6) NULL,
  versao VARCHAR(20) NULL,
  idEvento VARCHAR(36) NULL,
  indRetificacao SMALLINT NULL,
  nrRecibo VARCHAR(40) NULL,
  indApuracao SMALLINT NULL,
  perApuracao VARCHAR(7) NULL,
  tpAmb SMALLINT NULL,
  procEmi SMALLINT NULL,
  verProc VARCHAR(20) NULL,
  tpInscricao SMALLINT NULL,
  nrInscricao VARCHAR(20) NULL,
  nmResp VARCHAR(70) NULL,
  cpfResp VARCHAR(11) NULL,
  telefone VARCHAR(13) NULL,
  email VARCHAR(60) NULL,
  evtRemun VARCHAR(1) NULL,
  evtPgtos VARCHAR(1) NULL,
  evtAqProd VARCHAR(1) NULL,
  evtComProd VARCHAR(1) NULL,
  evtContratAvNP VARCHAR(1) NULL,
  evtInfoComplPer VARCHAR(1) NULL,
  compSemMovto VARCHAR(7) NULL,
  movFinancSocios VARCHAR(1) NULL,
  nrReciboRetorno VARCHAR(40) NULL,
  KEY (DataGeracao, HoraGeracao, CodEmpresa, Competencia)
);

-- ESO_S1200_REMUN_REC_ITENS (o77EsoS1200RemRecIt).
CREATE TABLE ESO_S1200_REMUN_REC_ITENS (
  DataGeracao DATE NULL,
  HoraGeracao VARCHAR(8) NULL,
  CodEmpresa VARCHAR(15) NULL,
  Competencia INT NULL,
  cpfTrab VARCHAR(11) NULL,
  ideRecPgto VARCHAR(80) NULL,
  ideEstabLotTpInsc SMALLINT NULL,
  ideEstabLotNrInsc VARCHAR(60) NULL,
  ideEstabLotCodLotacao VARCHAR(60) NULL,
  ideChaveLocal VARCHAR(40) NULL,
  CodPessoa INT NULL,
  matricula VARCHAR(30) NULL,
  codRubr VARCHAR(30) NULL,
  ideTabRubr VARCHAR(8) NULL,
  qtdRubr DECIMAL(15,4) NULL,
  fatorRubr DECIMAL(15,4) NULL,
  vrUnit DECIMAL(15,4) NULL,
  indSimples SMALLINT NULL,
  grauExp SMALLINT NULL,
  codConv0 VARCHAR(30) NULL,
  codConv1 VARCHAR(30) NULL,
  codConv2 VARCHAR(30) NULL,
  codConv3 VARCHAR(30) NULL,
  codConv4 VARCHAR(30) NULL,
  codConv5 VARCHAR(30) NULL,
  codConv6 VARCHAR(30) NULL,
  codConv7 VARCHAR(30) NULL,
  codConv8 VARCHAR(30) NULL,
  codConv9 VARCHAR(30) NULL,
  vrRubr DECIMAL(15,4) NULL,
  qtdDiasAv SMALLINT NULL,
  KEY (DataGeracao, HoraGeracao, CodEmpresa, Competencia)
);

-- ESO_S1200_REMUN_REC_ITENS_PA (o77EsoS1200RemRecItPAnt).
CREATE TABLE ESO_S1200_REMUN_REC_ITENS_PA (
  DataGeracao DATE NULL,
  HoraGeracao VARCHAR(8) NULL,
  CodEmpresa VARCHAR(15) NULL,
  Competencia INT NULL,
  cpfTrab VARCHAR(11) NULL,
  ideChavePeriodo VARCHAR(120) NULL,
  perRef VARCHAR(7) NULL,
  ideEstabLotTpInsc SMALLINT NULL,
  ideEstabLotNrInsc VARCHAR(60) NULL,
  ideEstabLotCodLotacao VARCHAR(60) NULL,
  ideChaveLocal VARCHAR(40) NULL,
  CodPessoa INT NULL,
  matricula VARCHAR(30) NULL,
  codRubr VARCHAR(30) NULL,
  ideTabRubr VARCHAR(8) NULL,
  qtdRubr DECIMAL(15,4) NULL,
  fatorRubr DECIMAL(15,4) NULL,
  vrUnit DECIMAL(15,4) NULL,
  indSimples SMALLINT NULL,
  grauExp SMALLINT NULL,
  codConv0 VARCHAR(30) NULL,
  codConv1 VARCHAR(30) NULL,
  codConv2 VARCHAR(30) NULL,
  codConv3 VARCHAR(30) NULL,
  codConv4 VARCHAR(30) NULL,
  codConv5 VARCHAR(30) NULL,
  codConv6 VARCHAR(30) NULL,
  codConv7 VARCHAR(30) NULL,
  codConv8 VARCHAR(30) NULL,
  codConv9 VARCHAR(30) NULL,
  vrRubr DECIMAL(15,4) NULL,
  KEY (DataGeracao, HoraGeracao, CodEmpresa, Competencia)
);

-- ESO_S1207_BEN_PREV_REC_PA (o77EsoS1207BnPrvRecPAnt).
CREATE TABLE ESO_S1207_BEN_PREV_REC_PA (
  DataGeracao DATE NULL,
  HoraGeracao VARCHAR(8) NULL,
  CodEmpresa VARCHAR(15) NULL,
  Competencia INT NULL,
  cpfTrab VARCHAR(11) NULL,
  dtAcConv DATE NULL,
  tpAcConv VARCHAR(1) NULL,
  compAcConv VARCHAR(7) NULL,
  DtEfAcConv DATE NULL,
  dsc VARCHAR(255) NULL,
  ideRecPgto VARCHAR(80) NULL,
  vrRec DECIMAL(15,4) NULL,
  ideChavePeriodo VARCHAR(120) NULL,
  CodPessoa INT NULL,
  matricula VARCHAR(30) NULL,
  ESTipoCategoria SMALLINT NULL,
  ESTipoVinculo SMALLINT NULL,
  tpBenef VARCHAR(2) NULL,
  nrBenef VARCHAR(20) NULL,
  dtPgto DATE NULL,
  KEY (DataGeracao, HoraGeracao, CodEmpresa, Competencia)
);

-- ESO_S1210_PAGTO_REND_TRAB_PAG (o77EsoS1210RendTrabPag).
CREATE TABLE ESO_S1210_PAGTO_REND_TRAB_PAG (
  DataGeracao DATE NULL,
  HoraGeracao VARCHAR(8) NULL,
  CodEmpresa VARCHAR(15) NULL,
  Competencia INT NULL,
  cpfTrab VARCHAR(11) NULL,
  CodPessoa INT NULL,
  chvIdentificacao VARCHAR(15) NULL,
  matricula VARCHAR(30) NULL,
  ESTipoCategoria SMALLINT NULL,
  ESTipoVinculo SMALLINT NULL,
  dtPgto DATE NULL,
  indResBr VARCHAR(1) NULL,
  tpPgto SMALLINT NULL,
  chvSegmento VARCHAR(120) NULL,
  perRefFol VARCHAR(60) NULL,
  vlrPgtoFol DECIMAL(15,4) NULL,
  ideRecPgtoFol VARCHAR(60) NULL,
  nrReqArqRes VARCHAR(60) NULL,
  indTpPgto SMALLINT NULL,
  indPgtoTt SMALLINT NULL,
  CodCategFer VARCHAR(60) NULL,
  dtIniGozFer DATE NULL,
  qtdiasFer SMALLINT NULL,
  codPaisExt VARCHAR(60) NULL,
  indNIFExt SMALLINT NULL,
  nifBenefExt VARCHAR(60) NULL,
  dscLogradExt VARCHAR(60) NULL,
  nrLogradExt VARCHAR(60) NULL,
  complemExt VARCHAR(60) NULL,
  bairroExt VARCHAR(60) NULL,
  nmCidExt VARCHAR(60) NULL,
  codPostalExt VARCHAR(60) NULL,
  KEY (DataGeracao, HoraGeracao, CodEmpresa, Competencia)
);

-- ESO_S1250_MENSAL_AQS_PRODUCAO (o77ESOS1250AqsProd).
CREATE TABLE ESO_S1250_MENSAL_AQS_PRODUCAO (
  DataGeracao DATE NULL,
  HoraGeracao VARCHAR(8) NULL,
  CodEmpresa VARCHAR(15) NULL,
  Competencia INT NULL,
  NroFilial SMALLINT NULL,
  IndExportacao VARCHAR(1) NULL,
  Exportado VARCHAR(1) NULL,
  Evento VARCHAR(6) NULL,
  idEvento VARCHAR(36) NULL,
  indRetificacao SMALLINT NULL,
  nrRecibo VARCHAR(40) NULL,
  indApuracao SMALLINT NULL,
  perApuracao VARCHAR(7) NULL,
  tpAmb SMALLINT NULL,
  procEmi SMALLINT NULL,
  verProc VARCHAR(20) NULL,
  tpInscricao SMALLINT NULL,
  nrInscricao VARCHAR(20) NULL,
  InscricaoEmp VARCHAR(60) NULL,
  tpInscricaoAdq SMALLINT NULL,
  nrInscricaoAdq VARCHAR(60) NULL,
  InscricaoAdq VARCHAR(60) NULL,
  tpInscProdutor SMALLINT NULL,
  nrInscProdutor VARCHAR(60) NULL,
  InscricaoProdutor VARCHAR(60) NULL,
  nomeProdutor VARCHAR(60) NULL,
  indAquisicao SMALLINT NULL,
  vlrTotalAquisicaoAdq DECIMAL(15,4) NULL,
  vlrBrutoProd DECIMAL(15,4) NULL,
  vlrContribDescPRProd DECIMAL(15,4) NULL,
  vlrGilratDescPRProd DECIMAL(15,4) NULL,
  vlrSenarDescPRProd DECIMAL(15,4) NULL,
  serieNF VARCHAR(60) NULL,
  numDoctoNF VARCHAR(60) NULL,
  dtEmissaoNF DATE NULL,
  vlrBruto DECIMAL(15,4) NULL,
  vlrContribDescPR DECIMAL(15,4) NULL,
  vlrGilratDescPR DECIMAL(15,4) NULL,
  vlrSenarDescPR DECIMAL(15,4) NULL,
  nrProcJud VARCHAR(60) NULL,
  codSuspProcJud VARCHAR(60) NULL,
  vrCPnRet DECIMAL(15,4) NULL,
  vrRatNRet DECIMAL(15,4) NULL,
  vrSenarNRet DECIMAL(15,4) NULL,
  indOpcCP SMALLINT NULL,
  JnrProcJud VARCHAR(60) NULL,
  JcodSusp VARCHAR(60) NULL,
  JvrCPNRet DECIMAL(15,4) NULL,
  JvrRatNRet DECIMAL(15,4) NULL,
  JvrSenarNRet DECIMAL(15,4) NULL,
  nrReciboRetorno VARCHAR(40) NULL,
  KEY (DataGeracao, HoraGeracao, CodEmpresa, Competencia)
);

-- Acquisitions of rural production per GPS group and competence, the source of S-1250 (o77EsoGpsAqsProducao).
CREATE TABLE ESO_GPS_AQS_PRODUCAO (
  espCodEmpresa VARCHAR(60) NULL,
  espCodGPS SMALLINT NULL,
  espCompet INT NULL,
  espTpInscricao SMALLINT NULL,
  espNrInscricao VARCHAR(60) NULL,
  espNmContratante VARCHAR(60) NULL,
  espSerie VARCHAR(60) NULL,
  espNumDocto VARCHAR(60) NULL,
  espDtEmissaoNF DATE NULL,
  espIndAquisicao SMALLINT NULL,
  espVlrBruto DECIMAL(15,4) NULL,
  espVlrContribDescPR DECIMAL(15,4) NULL,
  espVlrGilratDescPR DECIMAL(15,4) NULL,
  espVlrSenarDescPR DECIMAL(15,4) NULL,
  espNrProcJud VARCHAR(60) NULL,
  espvrCPNRet DECIMAL(15,4) NULL,
  espvrRatNRet DECIMAL(15,4) NULL,
  espvrSenarNRet DECIMAL(15,4) NULL,
  espIndOpcCP SMALLINT NULL,
  espJNrProcJud VARCHAR(60) NULL,
  espJvrCPNRet DECIMAL(15,4) NULL,
  espJvrRatNRet DECIMAL(15,4) NULL,
  espJvrSenarNRet DECIMAL(15,4) NULL,
  KEY (espCodEmpresa, espCodGPS, espCompet)
);

-- Social security benefits of a person (o77CadBenefPrevid); S-1207 reads the benefit number.
CREATE TABLE CAD_BENEF_PREVIDENCIA (
  cbpCodPessoa INT NULL,
  cbpNroSeqlBenef SMALLINT NULL,
  cbpMatrESocial VARCHAR(60) NULL,
  cbpCnpjOrigem VARCHAR(60) NULL,
  cbpNroBenef VARCHAR(60) NULL,
  cbpTipoBenef VARCHAR(60) NULL,
  cbpDataInicio DATE NULL,
  cbpVlrBenef DECIMAL(15,4) NULL,
  cbpTpPlanRP SMALLINT NULL,
  cbpDescrSitOrigem VARCHAR(60) NULL,
  cbpIndDecJud SMALLINT NULL,
  cbpIndHomologTC SMALLINT NULL,
  cbpDtHomologTC DATE NULL,
  cbpNrAtoLegal VARCHAR(60) NULL,
  cbpTpPenMorte SMALLINT NULL,
  cbpPenMorteCpfInst VARCHAR(60) NULL,
  cbpPenMorteDtObito DATE NULL,
  cbpPenMorteAposentado SMALLINT NULL,
  cbpIndSuspensao SMALLINT NULL,
  cbpMtvSuspensao SMALLINT NULL,
  cbpDescrSuspensao VARCHAR(60) NULL,
  cbpDataAlteracao DATE NULL,
  cbpDataFim DATE NULL,
  cbpMotivoFim VARCHAR(60) NULL,
  KEY (cbpCodPessoa, cbpNroSeqlBenef)
);

-- Health plans of a payment of S-1202, read by its export.
CREATE TABLE ESO_S1202_RMRPPS_REC_PLSAUOP (
  DataGeracao DATE NULL,
  HoraGeracao VARCHAR(8) NULL,
  CodEmpresa VARCHAR(15) NULL,
  Competencia INT NULL,
  CpfTrab VARCHAR(11) NULL,
  ideRecPgto VARCHAR(80) NULL,
  CodPessoa INT NULL,
  cnpjOper VARCHAR(14) NULL,
  regANS VARCHAR(6) NULL,
  vrPgTit DECIMAL(15,4) NULL,
  KEY (DataGeracao, HoraGeracao, CodEmpresa, Competencia)
);

-- Dependants of the health plans of S-1202, read by its export.
CREATE TABLE ESO_S1202_RMRPPS_REC_PLSAUOPDP (
  DataGeracao DATE NULL,
  HoraGeracao VARCHAR(8) NULL,
  CodEmpresa VARCHAR(15) NULL,
  Competencia INT NULL,
  CpfTrab VARCHAR(11) NULL,
  ideRecPgto VARCHAR(80) NULL,
  CodPessoa INT NULL,
  ideEstabLotTpInsc SMALLINT NULL,
  ideEstabLotNrInsc VARCHAR(60) NULL,
  cnpjOper VARCHAR(14) NULL,
  tpDep VARCHAR(2) NULL,
  cpfDep VARCHAR(11) NULL,
  nmDep VARCHAR(70) NULL,
  dtNasctoDep DATE NULL,
  vlrPgDep DECIMAL(15,4) NULL,
  KEY (DataGeracao, HoraGeracao, CodEmpresa, Competencia)
);


-- S-1260 (o77ESOS1260ComProd; its screen is not in this program). S-1299 asks whether the
-- competence has a sent S-1260.
CREATE TABLE ESO_S1260_MENSAL_COM_PRODUCAO (
  DataGeracao DATE NULL,
  HoraGeracao VARCHAR(8) NULL,
  CodEmpresa VARCHAR(15) NULL,
  Competencia INT NULL,
  NroFilial SMALLINT NULL,
  IndExportacao VARCHAR(1) NULL,
  Exportado VARCHAR(1) NULL,
  Evento VARCHAR(6) NULL,
  idEvento VARCHAR(36) NULL,
  indRetificacao SMALLINT NULL,
  nrRecibo VARCHAR(40) NULL,
  indApuracao SMALLINT NULL,
  perApuracao VARCHAR(7) NULL,
  tpAmb SMALLINT NULL,
  procEmi SMALLINT NULL,
  verProc VARCHAR(20) NULL,
  tpInscricao SMALLINT NULL,
  nrInscricao VARCHAR(20) NULL,
  InscricaoEmp VARCHAR(21) NULL,
  tpInscricaoProd SMALLINT NULL,
  nrInscricaoProd VARCHAR(20) NULL,
  InscricaoProd VARCHAR(21) NULL,
  tpInscAdquirente SMALLINT NULL,
  nrInscAdquirente VARCHAR(20) NULL,
  InscricaoAdquirente VARCHAR(21) NULL,
  nomeAdquirente VARCHAR(70) NULL,
  indComercializacao SMALLINT NULL,
  vlrTotalComercializacaoProd DECIMAL(15,4) NULL,
  vlrComercializacao DECIMAL(15,4) NULL,
  serieNF VARCHAR(5) NULL,
  numDoctoNF VARCHAR(20) NULL,
  dtEmissaoNF DATE NULL,
  vlrBruto DECIMAL(15,4) NULL,
  vlrContribDescPR DECIMAL(15,4) NULL,
  vlrGilratDescPR DECIMAL(15,4) NULL,
  vlrSenarDescPR DECIMAL(15,4) NULL,
  TpProc SMALLINT NULL,
  vrCPSusp DECIMAL(15,4) NULL,
  vrRatSusp DECIMAL(15,4) NULL,
  vrSenarSusp DECIMAL(15,4) NULL,
  nrProcJud VARCHAR(21) NULL,
  codSuspProcJud VARCHAR(14) NULL,
  nrReciboRetorno VARCHAR(40) NULL,
  KEY (DataGeracao, HoraGeracao, CodEmpresa, Competencia)
);

-- S-1270, S-1280 and S-1298 (screens not in this program): S-1299 asks whether the competence
-- has a sent S-1270 or S-1280; the communication panel lists their events.
CREATE TABLE ESO_S1270_CAD_TRAB_AVUL_NP (
  DataGeracao DATE NULL,
  HoraGeracao VARCHAR(8) NULL,
  CodEmpresa VARCHAR(15) NULL,
  Competencia INT NULL,
  NroFilial SMALLINT NULL,
  IndExportacao VARCHAR(1) NULL,
  Exportado VARCHAR(1) NULL,
  Evento VARCHAR(6) NULL,
  idEvento VARCHAR(36) NULL,
  indRetificacao SMALLINT NULL,
  nrRecibo VARCHAR(40) NULL,
  indApuracao SMALLINT NULL,
  perApuracao VARCHAR(7) NULL,
  tpAmb SMALLINT NULL,
  procEmi SMALLINT NULL,
  verProc VARCHAR(20) NULL,
  tpInscricao SMALLINT NULL,
  nrInscricao VARCHAR(20) NULL,
  cpfTrab VARCHAR(11) NULL,
  matricula VARCHAR(30) NULL,
  nrReciboRetorno VARCHAR(40) NULL,
  KEY (DataGeracao, HoraGeracao, CodEmpresa, Competencia)
);

CREATE TABLE ESO_S1280_INFO_COMPL_PERIODIC (
  DataGeracao DATE NULL,
  HoraGeracao VARCHAR(8) NULL,
  CodEmpresa VARCHAR(15) NULL,
  Competencia INT NULL,
  NroFilial SMALLINT NULL,
  IndExportacao VARCHAR(1) NULL,
  Exportado VARCHAR(1) NULL,
  Evento VARCHAR(6) NULL,
  idEvento VARCHAR(36) NULL,
  indRetificacao SMALLINT NULL,
  nrRecibo VARCHAR(40) NULL,
  indApuracao SMALLINT NULL,
  perApuracao VARCHAR(7) NULL,
  tpAmb SMALLINT NULL,
  procEmi SMALLINT NULL,
  verProc VARCHAR(20) NULL,
  tpInscricao SMALLINT NULL,
  nrInscricao VARCHAR(20) NULL,
  cpfTrab VARCHAR(11) NULL,
  matricula VARCHAR(30) NULL,
  nrReciboRetorno VARCHAR(40) NULL,
  KEY (DataGeracao, HoraGeracao, CodEmpresa, Competencia)
);

CREATE TABLE ESO_S1298_REABERTURA_EVENTO (
  DataGeracao DATE NULL,
  HoraGeracao VARCHAR(8) NULL,
  CodEmpresa VARCHAR(15) NULL,
  Competencia INT NULL,
  NroFilial SMALLINT NULL,
  IndExportacao VARCHAR(1) NULL,
  Exportado VARCHAR(1) NULL,
  Evento VARCHAR(6) NULL,
  idEvento VARCHAR(36) NULL,
  indRetificacao SMALLINT NULL,
  nrRecibo VARCHAR(40) NULL,
  indApuracao SMALLINT NULL,
  perApuracao VARCHAR(7) NULL,
  tpAmb SMALLINT NULL,
  procEmi SMALLINT NULL,
  verProc VARCHAR(20) NULL,
  tpInscricao SMALLINT NULL,
  nrInscricao VARCHAR(20) NULL,
  cpfTrab VARCHAR(11) NULL,
  matricula VARCHAR(30) NULL,
  nrReciboRetorno VARCHAR(40) NULL,
  KEY (DataGeracao, HoraGeracao, CodEmpresa, Competencia)
);


-- The payroll's runs of a competence (read only here; o77ParametroCalculo and the event screens read it).
CREATE TABLE PARAMCALC (
  pclCodEmpresa VARCHAR(15) NOT NULL,
  pclDataCompetencia INT NOT NULL,
  pclCodFolha SMALLINT NOT NULL,
  pclDtInicVigencia DATE NOT NULL,
  pclCaracFolha SMALLINT NOT NULL,
  pclDtFimVigencia DATE NULL,
  pclValidFolha SMALLINT NOT NULL DEFAULT 0,
  pclReserva VARCHAR(20) NULL,
  pclESTpAcordo VARCHAR(1) NULL,
  pclESCodFolhaCons SMALLINT NULL,
  pclESDataCompetenciaCons INT NULL,
  pclESInicVigenciaCons DATE NULL,
  pclESCaracFolhaCons SMALLINT NULL,
  pclESCodFolhaCons1 SMALLINT NULL,
  pclESDataCompetenciaCons1 INT NULL,
  pclESInicVigenciaCons1 DATE NULL,
  pclESCaracFolhaCons1 SMALLINT NULL,
  pclESCodFolhaCons2 SMALLINT NULL,
  pclESDataCompetenciaCons2 INT NULL,
  pclESInicVigenciaCons2 DATE NULL,
  pclESCaracFolhaCons2 SMALLINT NULL,
  PRIMARY KEY (pclCodEmpresa, pclDataCompetencia, pclCodFolha, pclDtInicVigencia, pclCaracFolha)
);


-- == eSocial benefits (S-2400 .. S-2420) ==


-- == Communication panel, batches, protocols, returns ==


-- == CAGED, GFIP/SEFIP, GRRF ==
-- Payroll parameters of the company and of each branch that the CAGED and SEFIP files read
-- (sequence numbers as the screens read them: company 3-6, 10-13 SEFIP, 15-18 CAGED, 30 unified
-- company; branch 1-3, 6-8 SEFIP, 10-13 CAGED, 39 unified branch).
CREATE TABLE PARAMETRO_EMPRESA (
  parEmpCodEmpresa VARCHAR(15) NOT NULL,
  parEmpNroSequencial SMALLINT NOT NULL,
  parEmpConteudoParam VARCHAR(60) NULL,
  PRIMARY KEY (parEmpCodEmpresa, parEmpNroSequencial)
);

CREATE TABLE PARAMETRO_FILIAL (
  parFilCodEmpresa VARCHAR(15) NOT NULL,
  parFilNroFilial SMALLINT NOT NULL,
  parFilNroSequencial SMALLINT NOT NULL,
  parFilConteudoParam VARCHAR(60) NULL,
  PRIMARY KEY (parFilCodEmpresa, parFilNroFilial, parFilNroSequencial)
);

-- Code tables: SEFIP collection codes (pick list and list of the SEFIP screens) and the CAGED's
-- RAIS codes of education, employment bond and kind of disability (fGetCodRAIS).
CREATE TABLE TABCDREC (
  cadCodDetAssunto VARCHAR(10) NOT NULL PRIMARY KEY,
  cadDenominacao VARCHAR(120) NULL
);

CREATE TABLE GRAUINST (
  cadCodDetAssunto VARCHAR(10) NOT NULL PRIMARY KEY,
  cadDenominacao VARCHAR(120) NULL,
  cadCodRAIS VARCHAR(5) NULL
);

CREATE TABLE VINCRAIS (
  cadCodDetAssunto VARCHAR(10) NOT NULL PRIMARY KEY,
  cadDenominacao VARCHAR(120) NULL,
  cadCodRAIS VARCHAR(5) NULL
);

CREATE TABLE TPDEFIC (
  cadCodDetAssunto VARCHAR(10) NOT NULL PRIMARY KEY,
  cadDenominacao VARCHAR(120) NULL,
  cadCodRAIS VARCHAR(5) NULL
);

-- Worker history that the files report: movements (admissions, transfers, terminations), the
-- termination selection, position changes and the toxicological exams of the CAGED.
CREATE TABLE HIST_MOVIMENTACAO (
  hmvCodPessoa INT NOT NULL,
  hmvDataMovimentacao DATE NOT NULL,
  hmvTipoMovimentacao VARCHAR(2) NOT NULL,
  hmvCodEmpresa VARCHAR(15) NULL,
  hmvNroFilial SMALLINT NULL,
  hmvNroMatrExterno INT NULL,
  hmvCodMovimCAGED VARCHAR(2) NULL,
  hmvCodMovimREMAG VARCHAR(2) NULL,
  hmvCodMovimESocial VARCHAR(2) NULL,
  hmvESMatrESocial INT NULL,
  hmvESMatrESocialTx VARCHAR(30) NULL,
  hmvReserva VARCHAR(20) NULL,
  PRIMARY KEY (hmvCodPessoa, hmvDataMovimentacao, hmvTipoMovimentacao)
);

CREATE TABLE SELECAO_RESCISAO (
  rscCodPessoa INT NOT NULL PRIMARY KEY,
  rscDataRescisao DATE NULL,
  rscDataPagamento DATE NULL,
  rscIdRecMesAnt SMALLINT NULL,
  rscComplementar SMALLINT NULL,
  rscAvisoIndenizado SMALLINT NULL,
  rscInicAvisoPrevio DATE NULL,
  rscNroDiasAviso SMALLINT NULL,
  rscConsInsConsig VARCHAR(14) NULL,
  rscConsInsConsig1 VARCHAR(14) NULL,
  rscConsInsConsig2 VARCHAR(14) NULL,
  rscConsInsConsig3 VARCHAR(14) NULL,
  rscConsInsConsig4 VARCHAR(14) NULL,
  rscConsInsConsig5 VARCHAR(14) NULL,
  rscConsNrContr VARCHAR(20) NULL,
  rscConsNrContr1 VARCHAR(20) NULL,
  rscConsNrContr2 VARCHAR(20) NULL,
  rscConsNrContr3 VARCHAR(20) NULL,
  rscConsNrContr4 VARCHAR(20) NULL,
  rscConsNrContr5 VARCHAR(20) NULL,
  rscESCausaRscESocial VARCHAR(2) NULL,
  rscESDiretorNaoEmpregado SMALLINT NULL,
  rscESDtFimQuarentena DATE NULL,
  rscESIndCumprAvPrevio SMALLINT NULL,
  rscESNrAtestadoObito VARCHAR(30) NULL,
  rscESNrInscricaoSucessao VARCHAR(14) NULL,
  rscESNrProcTrabalhista VARCHAR(20) NULL,
  rscESTpAvisoPrevioObs VARCHAR(255) NULL
);

CREATE TABLE RGL_HISTORICO_SALARIAL (
  CodEmpresa VARCHAR(15) NOT NULL,
  CodPessoa INT NOT NULL,
  DataAlteracao DATE NOT NULL,
  CodCargo VARCHAR(10) NULL,
  PRIMARY KEY (CodEmpresa, CodPessoa, DataAlteracao)
);

CREATE TABLE RGL_HIST_EXM_CAGED (
  rheCodPessoa INT NOT NULL,
  rheDataOcorrencia DATE NOT NULL,
  rheOcorrencia VARCHAR(2) NOT NULL,
  rheNroExame VARCHAR(17) NULL,
  rheDataExame DATE NULL,
  rheCNPJLab VARCHAR(14) NULL,
  rheUFCRM VARCHAR(2) NULL,
  rheCRM VARCHAR(10) NULL,
  rheCodSeqlExame VARCHAR(10) NULL,
  rheNmMedico VARCHAR(70) NULL,
  rheIndRecusa VARCHAR(1) NULL,
  PRIMARY KEY (rheCodPessoa, rheDataOcorrencia, rheOcorrencia)
);

-- CAGED generation: the workers gathered, the lines of the file (CAGED_APOIO, the record's
-- columns 1-16 and from 22 on), the mirror the report rrescg prints and the occurrences of
-- the report rrocag.
CREATE TABLE CAGED_TRAB (
  cgtCodEmpresa VARCHAR(15) NOT NULL,
  cgtNroFilial SMALLINT NOT NULL,
  cgtCodPessoa INT NOT NULL,
  cgtNomeColab VARCHAR(70) NULL,
  PRIMARY KEY (cgtCodEmpresa, cgtNroFilial, cgtCodPessoa)
);

CREATE TABLE CAGED_APOIO (
  capCodEmpresa VARCHAR(15) NOT NULL,
  capNroFilial SMALLINT NOT NULL,
  capTipoReg VARCHAR(1) NOT NULL,
  capNumSeq INT NOT NULL,
  capParte1 VARCHAR(16) NULL,
  capParte2 VARCHAR(200) NULL,
  PRIMARY KEY (capCodEmpresa, capNumSeq, capTipoReg)
);

CREATE TABLE CAGED_OCORR (
  cgdCodEmpresa VARCHAR(15) NOT NULL,
  cgdNroSeql INT NOT NULL,
  cgdFaseProc SMALLINT NULL,
  cgdNroFilial SMALLINT NULL,
  cgdCodTipoPessoa VARCHAR(10) NULL,
  cgdCodPessoa INT NULL,
  cgdNroMatrExterno INT NULL,
  cgdOcorrencia VARCHAR(100) NULL,
  cgdNroFilialAtu SMALLINT NULL,
  PRIMARY KEY (cgdCodEmpresa, cgdNroSeql)
);

CREATE TABLE CAGED_ESPELHO (
  cgeCodEmpresa VARCHAR(15) NOT NULL,
  cgeNroFilial SMALLINT NOT NULL,
  cgeDataCompet VARCHAR(6) NOT NULL,
  cgeTipoRegistro SMALLINT NOT NULL,
  cgeNumSeq INT NOT NULL,
  cgeReg30 VARCHAR(2) NULL,
  cgeCodPessoa INT NULL,
  cgeNroMatrExterno INT NULL,
  cgeTipoPessoa VARCHAR(10) NULL,
  cgePisPasep VARCHAR(11) NULL,
  cgeSexo VARCHAR(1) NULL,
  cgeDataNasc DATE NULL,
  cgeInstrucao VARCHAR(2) NULL,
  cgeCBO VARCHAR(6) NULL,
  cgeRemuneracao DECIMAL(15,2) NULL,
  cgeHorTrab SMALLINT NULL,
  cgeDataAdm DATE NULL,
  cgeTpMovto VARCHAR(2) NULL,
  cgeDiaDemis SMALLINT NULL,
  cgeNomeColab VARCHAR(70) NULL,
  cgeNrCart VARCHAR(8) NULL,
  cgeSrCart VARCHAR(5) NULL,
  cgeUFCart VARCHAR(2) NULL,
  cgeReg40 VARCHAR(2) NULL,
  cge1Dia INT NULL,
  cge1Empr INT NULL,
  cgeReEmpr INT NULL,
  cgeTraEn INT NULL,
  cgeReInt INT NULL,
  cgeTotAdm INT NULL,
  cgeSemJu INT NULL,
  cgeJusca INT NULL,
  cgeEspon INT NULL,
  cgeApose INT NULL,
  cgeMorte INT NULL,
  cgeTraSa INT NULL,
  cgeTerCo INT NULL,
  cgeTotDem INT NULL,
  cgeUDia INT NULL,
  cgeReg50 VARCHAR(2) NULL,
  cgeTotEstab INT NULL,
  cgeTotTipo30 INT NULL,
  cgeTotTipo40 INT NULL,
  cgeReg30A VARCHAR(2) NULL,
  cgeRacaCor VARCHAR(1) NULL,
  cgeDeficFisico VARCHAR(1) NULL,
  cgeReg40A VARCHAR(2) NULL,
  cgePrzDet INT NULL,
  cgeTermPrz INT NULL,
  PRIMARY KEY (cgeCodEmpresa, cgeNroFilial, cgeDataCompet, cgeTipoRegistro, cgeNumSeq)
);

-- SEFIP generation: each worker's data as last reported (REMAG_LOG, one row a month), the
-- workers gathered (REMAG_TRAB, and with apportionment REMAG_TRAB_RATEIO and the lotação's taker
-- in REMAG_TRAB_LOTAC), the occurrences, and the file's lines (SEFIP: columns 1-250 and 251-360,
-- read back in the order of the key columns).
CREATE TABLE REMAG_LOG (
  rmlCodPessoa INT NOT NULL,
  rmlDataCompet INT NOT NULL,
  rmlCTPSNumero VARCHAR(11) NULL,
  rmlCTPSSerie VARCHAR(5) NULL,
  rmlNomeColab VARCHAR(70) NULL,
  rmlPIS VARCHAR(11) NULL,
  rmlNroRegistro VARCHAR(11) NULL,
  rmlDtNascim DATE NULL,
  rmlDtAdmissao DATE NULL,
  rmlDtOpcao DATE NULL,
  rmlDtAfast DATE NULL,
  rmlCodAfast VARCHAR(2) NULL,
  rmlUnidTrab VARCHAR(17) NULL,
  rmlGerar VARCHAR(1) NULL,
  rmlCPF VARCHAR(11) NULL,
  rmlEndLograd VARCHAR(50) NULL,
  rmlEndBairro VARCHAR(60) NULL,
  rmlEndCidade VARCHAR(50) NULL,
  rmlEndEstado VARCHAR(2) NULL,
  rmlEndCEP VARCHAR(8) NULL,
  rmlReserva VARCHAR(20) NULL,
  rmlCodCBO VARCHAR(6) NULL,
  PRIMARY KEY (rmlCodPessoa, rmlDataCompet)
);

CREATE TABLE REMAG_TRAB (
  rmtCodEmpresa VARCHAR(15) NOT NULL,
  rmtNroFilial SMALLINT NOT NULL,
  rmtCodPessoa INT NOT NULL,
  rmtCodGrps SMALLINT NULL,
  rmtTpInscrTom SMALLINT NULL,
  rmtInscrTom VARCHAR(14) NULL,
  rmtInscrEmpr VARCHAR(14) NULL,
  PRIMARY KEY (rmtCodEmpresa, rmtNroFilial, rmtCodPessoa)
);

CREATE TABLE REMAG_TRAB_RATEIO (
  rmtCodEmpresa VARCHAR(15) NOT NULL,
  rmtNroFilial SMALLINT NOT NULL,
  rmtCodPessoa INT NOT NULL,
  rmtCodGrps SMALLINT NOT NULL,
  rmtTpInscrTom SMALLINT NULL,
  rmtInscrTom VARCHAR(14) NULL,
  rmtInscrEmpr VARCHAR(14) NULL,
  PRIMARY KEY (rmtCodEmpresa, rmtNroFilial, rmtCodPessoa, rmtCodGrps)
);

CREATE TABLE REMAG_TRAB_LOTAC (
  rtlCodEmpresa VARCHAR(15) NOT NULL,
  rtlNroFilial SMALLINT NOT NULL,
  rtlCodPessoa INT NOT NULL,
  rtlCodLotacao VARCHAR(17) NOT NULL,
  rtlInscrTom VARCHAR(14) NULL,
  PRIMARY KEY (rtlCodEmpresa, rtlNroFilial, rtlCodPessoa, rtlCodLotacao)
);

CREATE TABLE REMAG_OCORR (
  rocCodEmpresa VARCHAR(15) NOT NULL,
  rocFaseProc SMALLINT NOT NULL,
  rocNroFilial SMALLINT NOT NULL,
  rocCodTipoPessoa VARCHAR(10) NOT NULL,
  rocNroMatrExterno INT NOT NULL,
  rocNroSeql SMALLINT NOT NULL,
  rocCodPessoa INT NULL,
  rocOcorrencia VARCHAR(100) NULL,
  rocNroFilialAtu SMALLINT NULL,
  PRIMARY KEY (rocCodEmpresa, rocFaseProc, rocNroFilial, rocCodTipoPessoa, rocNroMatrExterno, rocNroSeql)
);

CREATE TABLE SEFIP (
  sfpCodEmpresa VARCHAR(15) NOT NULL,
  sfpTpEmp SMALLINT NOT NULL,
  sfpInscr VARCHAR(14) NOT NULL,
  sfpTpTom SMALLINT NOT NULL,
  sfpInscrTom VARCHAR(14) NOT NULL,
  sfpAgrupReg SMALLINT NOT NULL,
  sfpPisPasep VARCHAR(11) NOT NULL,
  sfpAdmissao VARCHAR(10) NOT NULL,
  sfpCategTrab VARCHAR(2) NOT NULL,
  sfpTpReg VARCHAR(2) NOT NULL,
  sfpNrReg INT NOT NULL,
  sfpParte1 VARCHAR(250) NULL,
  sfpParte2 VARCHAR(110) NULL,
  KEY (sfpCodEmpresa)
);


-- == Other screens ==

-- Code tables the pick lists (CRPLst80.PL) open by name: code and denomination, the layout of TABCDREC.
CREATE TABLE CATEGTRA (
  cadCodDetAssunto VARCHAR(10) NOT NULL PRIMARY KEY,
  cadDenominacao VARCHAR(120) NULL
);

CREATE TABLE TABOCOR (
  cadCodDetAssunto VARCHAR(10) NOT NULL PRIMARY KEY,
  cadDenominacao VARCHAR(120) NULL
);

