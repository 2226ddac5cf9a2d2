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


-- == eSocial worker events (S-2190 .. S-2399) ==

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


-- == eSocial SST events (S-2210 .. S-2245) ==

-- S-2210 work-accident communications (o77EsoAcidTrab) with their causing agents and body parts.
CREATE TABLE ESO_ACID_TRABALHO (
  DataGeracao DATE NULL,
  HoraGeracao VARCHAR(15) NULL,
  CodEmpresa VARCHAR(15) NULL,
  NroFilial SMALLINT NULL,
  cpfTrab VARCHAR(11) NULL,
  nisTrab VARCHAR(11) NULL,
  CodPessoa INT NULL,
  chvIdentificacao VARCHAR(60) NULL,
  DtOcorrencia DATE NULL,
  matricula VARCHAR(30) NULL,
  ESTipoCategoria SMALLINT NULL,
  ESTipoVinculo SMALLINT NULL,
  DtInicioIntervGeracao DATE NULL,
  DtFinalIntervGeracao DATE NULL,
  DtGeracao DATE NULL,
  IndExportacao VARCHAR(1) NULL,
  Exportado VARCHAR(1) NULL,
  Evento VARCHAR(10) NULL,
  idEvento VARCHAR(44) NULL,
  indRetificacao SMALLINT NULL,
  nrRecibo VARCHAR(44) NULL,
  tpAmb SMALLINT NULL,
  procEmi SMALLINT NULL,
  verProc VARCHAR(20) NULL,
  tpInscricao SMALLINT NULL,
  nrInscricao VARCHAR(40) NULL,
  nomeTrab VARCHAR(70) NULL,
  codCateg VARCHAR(30) NULL,
  dtNascto DATE NULL,
  codCargo VARCHAR(30) NULL,
  dtAcidente DATE NULL,
  horaAcidente VARCHAR(60) NULL,
  horasTrabAntesAcidente SMALLINT NULL,
  tpAcidente VARCHAR(60) NULL,
  tpCat SMALLINT NULL,
  indCatObito VARCHAR(1) NULL,
  dtObito DATE NULL,
  indComunicPolicia VARCHAR(1) NULL,
  codSitGeradora VARCHAR(30) NULL,
  iniciatCAT SMALLINT NULL,
  observacaoCAT VARCHAR(255) NULL,
  observacaoCAT1 VARCHAR(255) NULL,
  observacaoCAT2 VARCHAR(255) NULL,
  observacaoCAT3 VARCHAR(255) NULL,
  tpLocal SMALLINT NULL,
  descLocal VARCHAR(255) NULL,
  descLogradouro VARCHAR(255) NULL,
  nrLogradouroLocal VARCHAR(40) NULL,
  complementoLocal VARCHAR(60) NULL,
  bairroLocal VARCHAR(60) NULL,
  cepLocal VARCHAR(8) NULL,
  codMunicipio VARCHAR(30) NULL,
  uf VARCHAR(2) NULL,
  tpInscLocal SMALLINT NULL,
  nrInscLocal VARCHAR(40) NULL,
  codAmbLocal VARCHAR(30) NULL,
  paisLocalAcid VARCHAR(60) NULL,
  codPostalLocalAcid VARCHAR(30) NULL,
  codCNES VARCHAR(30) NULL,
  dtAtendimento DATE NULL,
  hrAtendimento VARCHAR(60) NULL,
  indInternacao VARCHAR(1) NULL,
  durTratamento SMALLINT NULL,
  indAfastamento VARCHAR(1) NULL,
  dscLesao VARCHAR(255) NULL,
  descLesao1 VARCHAR(255) NULL,
  descLesao2 VARCHAR(255) NULL,
  descLesao3 VARCHAR(255) NULL,
  descLesao4 VARCHAR(255) NULL,
  diagProvavel1 VARCHAR(255) NULL,
  diagProvavel2 VARCHAR(255) NULL,
  diagProvavel3 VARCHAR(255) NULL,
  diagProvavel4 VARCHAR(255) NULL,
  codCID VARCHAR(30) NULL,
  observacao1 VARCHAR(255) NULL,
  observacao2 VARCHAR(255) NULL,
  observacao3 VARCHAR(255) NULL,
  observacao4 VARCHAR(255) NULL,
  nomeMedico VARCHAR(70) NULL,
  ideOC SMALLINT NULL,
  nrCRM VARCHAR(40) NULL,
  ufCRM VARCHAR(2) NULL,
  dtCatOrigem DATE NULL,
  nrCatOrigem VARCHAR(40) NULL,
  tpLograd VARCHAR(60) NULL,
  nrReciboRetorno VARCHAR(44) NULL,
  ChaveAlteracao VARCHAR(100) NULL,
  KEY (DataGeracao, HoraGeracao, CodEmpresa, NroFilial, chvIdentificacao, DtOcorrencia)
);
CREATE TABLE ESO_ACID_TRAB_AG_CAUSADOR (
  DataGeracao DATE NULL,
  HoraGeracao VARCHAR(15) NULL,
  CodEmpresa VARCHAR(15) NULL,
  NroFilial SMALLINT NULL,
  cpfTrab VARCHAR(11) NULL,
  nisTrab VARCHAR(11) NULL,
  CodPessoa INT NULL,
  chvIdentificacao VARCHAR(60) NULL,
  DtOcorrencia DATE NULL,
  matricula VARCHAR(30) NULL,
  codAgenteCausador VARCHAR(30) NULL,
  nomeAgenteCausador VARCHAR(100) NULL,
  KEY (DataGeracao, HoraGeracao, CodEmpresa, NroFilial, chvIdentificacao, DtOcorrencia, codAgenteCausador)
);
CREATE TABLE ESO_ACID_TRAB_PART_ATINGIDA (
  DataGeracao DATE NULL,
  HoraGeracao VARCHAR(15) NULL,
  CodEmpresa VARCHAR(15) NULL,
  NroFilial SMALLINT NULL,
  cpfTrab VARCHAR(11) NULL,
  nisTrab VARCHAR(11) NULL,
  CodPessoa INT NULL,
  chvIdentificacao VARCHAR(60) NULL,
  DtOcorrencia DATE NULL,
  matricula VARCHAR(30) NULL,
  codParteAtingida VARCHAR(30) NULL,
  nomeParteAtingida VARCHAR(100) NULL,
  lateralidade SMALLINT NULL,
  KEY (DataGeracao, HoraGeracao, CodEmpresa, NroFilial, chvIdentificacao, DtOcorrencia, codParteAtingida)
);

-- S-2230 temporary leaves (o77EsoAfTemporario23): start, change of reason and return.
CREATE TABLE ESO_AFAST_TEMPORARIO (
  DataGeracao DATE NULL,
  HoraGeracao VARCHAR(15) NULL,
  CodEmpresa VARCHAR(15) NULL,
  NroFilial SMALLINT NULL,
  cpfTrab VARCHAR(11) NULL,
  nisTrab VARCHAR(11) NULL,
  CodPessoa INT NULL,
  chvIdentificacao VARCHAR(60) NULL,
  matricula VARCHAR(30) NULL,
  DtOcorrencia DATE NULL,
  CodMotivo VARCHAR(30) NULL,
  TpOcrAfast SMALLINT NULL,
  ESTipoCategoria SMALLINT NULL,
  ESTipoVinculo SMALLINT NULL,
  DtInicioIntervGeracao DATE NULL,
  DtFinalIntervGeracao DATE NULL,
  DtGeracao DATE NULL,
  IndExportacao VARCHAR(1) NULL,
  Exportado VARCHAR(1) NULL,
  Evento VARCHAR(10) NULL,
  idEvento VARCHAR(44) NULL,
  indRetificacao SMALLINT NULL,
  nrRecibo VARCHAR(44) NULL,
  tpAmb SMALLINT NULL,
  procEmi SMALLINT NULL,
  verProc VARCHAR(20) NULL,
  tpInscricao SMALLINT NULL,
  nrInscricao VARCHAR(40) NULL,
  nomeTrab VARCHAR(70) NULL,
  codCateg VARCHAR(30) NULL,
  dtAfastamento DATE NULL,
  codMotAfastamento VARCHAR(30) NULL,
  infoMesmoMtv VARCHAR(60) NULL,
  tpAcidenteTransito SMALLINT NULL,
  observacaoAf1 VARCHAR(255) NULL,
  observacaoAf2 VARCHAR(255) NULL,
  observacaoAf3 VARCHAR(255) NULL,
  observacaoAf4 VARCHAR(255) NULL,
  codCID VARCHAR(30) NULL,
  qtdDiasAfastamento SMALLINT NULL,
  nomeMedico VARCHAR(70) NULL,
  ideOC SMALLINT NULL,
  nrCRM VARCHAR(40) NULL,
  ufCRM VARCHAR(2) NULL,
  cnpjCessionario VARCHAR(14) NULL,
  infoOnus SMALLINT NULL,
  cnpjSindicato VARCHAR(14) NULL,
  infoOnusRemuneracao SMALLINT NULL,
  RetifOrigRetif SMALLINT NULL,
  RetifTpProc SMALLINT NULL,
  RetifNrProc VARCHAR(60) NULL,
  dtRetorno DATE NULL,
  codMotAfastamentoRet VARCHAR(30) NULL,
  nrReciboRetorno VARCHAR(44) NULL,
  ChaveAlteracao VARCHAR(100) NULL,
  KEY (DataGeracao, HoraGeracao, CodEmpresa, NroFilial, chvIdentificacao, DtOcorrencia, CodMotivo, TpOcrAfast)
);

-- S-2220 health monitoring (o77EsoMonitSauTrab) with the exams of each ASO, and S-2221 toxicology exams.
CREATE TABLE ESO_MONIT_SAU_TRAB (
  DataGeracao DATE NULL,
  HoraGeracao VARCHAR(15) NULL,
  CodEmpresa VARCHAR(15) NULL,
  NroFilial SMALLINT NULL,
  cpfTrab VARCHAR(11) NULL,
  nisTrab VARCHAR(11) NULL,
  CodPessoa INT NULL,
  chvIdentificacao VARCHAR(60) NULL,
  matricula VARCHAR(30) NULL,
  ESTipoCategoria SMALLINT NULL,
  ESTipoVinculo SMALLINT NULL,
  DtInicioIntervGeracao DATE NULL,
  DtFinalIntervGeracao DATE NULL,
  DtGeracao DATE NULL,
  IndExportacao VARCHAR(1) NULL,
  Exportado VARCHAR(1) NULL,
  Evento VARCHAR(10) NULL,
  idEvento VARCHAR(44) NULL,
  indRetificacao SMALLINT NULL,
  nrRecibo VARCHAR(44) NULL,
  tpAmb SMALLINT NULL,
  procEmi SMALLINT NULL,
  verProc VARCHAR(20) NULL,
  tpInscricao SMALLINT NULL,
  nrInscricao VARCHAR(40) NULL,
  nomeTrab VARCHAR(70) NULL,
  dtASO DATE NULL,
  tpASO SMALLINT NULL,
  resultadoASO SMALLINT NULL,
  nisResponsavelMonit VARCHAR(11) NULL,
  nrCRMRespMonit VARCHAR(40) NULL,
  ufCRMRespMonit VARCHAR(2) NULL,
  nomeMedico VARCHAR(70) NULL,
  nrCRM VARCHAR(40) NULL,
  ufCRM VARCHAR(2) NULL,
  nrReciboRetorno VARCHAR(44) NULL,
  codCateg VARCHAR(30) NULL,
  cpfResponsavelMonit VARCHAR(11) NULL,
  nomeResponsavelMonit VARCHAR(70) NULL,
  cpfMedicoASO VARCHAR(11) NULL,
  nisMedicoASO VARCHAR(11) NULL,
  ChaveAlteracao VARCHAR(100) NULL,
  KEY (DataGeracao, HoraGeracao, CodEmpresa, NroFilial, chvIdentificacao, dtASO, tpASO)
);
CREATE TABLE ESO_MONIT_SAU_TRAB_EXAMES (
  DataGeracao DATE NULL,
  HoraGeracao VARCHAR(15) NULL,
  CodEmpresa VARCHAR(15) NULL,
  NroFilial SMALLINT NULL,
  cpfTrab VARCHAR(11) NULL,
  nisTrab VARCHAR(11) NULL,
  CodPessoa INT NULL,
  chvIdentificacao VARCHAR(60) NULL,
  matricula VARCHAR(30) NULL,
  dtASO DATE NULL,
  tpASO SMALLINT NULL,
  codExame VARCHAR(30) NULL,
  dtExame DATE NULL,
  descExame VARCHAR(255) NULL,
  procRealizado VARCHAR(60) NULL,
  obsProc VARCHAR(255) NULL,
  obsProc1 VARCHAR(255) NULL,
  obsProc2 VARCHAR(255) NULL,
  obsProc3 VARCHAR(255) NULL,
  ordemExame SMALLINT NULL,
  indResultado SMALLINT NULL,
  ChaveAlteracao VARCHAR(100) NULL,
  KEY (DataGeracao, HoraGeracao, CodEmpresa, NroFilial, chvIdentificacao, dtASO, tpASO, codExame)
);
CREATE TABLE ESO_EXAME_TOX_TRAB (
  DataGeracao DATE NULL,
  HoraGeracao VARCHAR(15) NULL,
  CodEmpresa VARCHAR(15) NULL,
  NroFilial SMALLINT NULL,
  cpfTrab VARCHAR(11) NULL,
  nisTrab VARCHAR(11) NULL,
  CodPessoa INT NULL,
  chvIdentificacao VARCHAR(60) NULL,
  matricula VARCHAR(30) NULL,
  ESTipoCategoria SMALLINT NULL,
  ESTipoVinculo SMALLINT NULL,
  DtInicioIntervGeracao DATE NULL,
  DtFinalIntervGeracao DATE NULL,
  DtGeracao DATE NULL,
  IndExportacao VARCHAR(1) NULL,
  Exportado VARCHAR(1) NULL,
  Evento VARCHAR(10) NULL,
  idEvento VARCHAR(44) NULL,
  indRetificacao SMALLINT NULL,
  nrRecibo VARCHAR(44) NULL,
  tpAmb SMALLINT NULL,
  procEmi SMALLINT NULL,
  verProc VARCHAR(20) NULL,
  tpInscricao SMALLINT NULL,
  nrInscricao VARCHAR(40) NULL,
  nomeTrab VARCHAR(70) NULL,
  dtASO DATE NULL,
  tpASO SMALLINT NULL,
  nrReciboRetorno VARCHAR(44) NULL,
  codCateg VARCHAR(30) NULL,
  dtExameTox DATE NULL,
  cnpjLabTox VARCHAR(14) NULL,
  codSeqlExameTox VARCHAR(30) NULL,
  nomeMedTox VARCHAR(70) NULL,
  nrCRMTox VARCHAR(40) NULL,
  ufCRMTox VARCHAR(2) NULL,
  indRecusa VARCHAR(1) NULL,
  ChaveAlteracao VARCHAR(100) NULL,
  KEY (DataGeracao, HoraGeracao, CodEmpresa, NroFilial, chvIdentificacao, dtASO, tpASO)
);

-- S-2240 environmental conditions (o77EsoCnAmTr): environments and activities, risk factors, their protective equipment, responsibles.
CREATE TABLE ESO_COND_AMB_TRAB (
  DataGeracao DATE NULL,
  HoraGeracao VARCHAR(15) NULL,
  CodEmpresa VARCHAR(15) NULL,
  NroFilial SMALLINT NULL,
  cpfTrab VARCHAR(11) NULL,
  nisTrab VARCHAR(11) NULL,
  CodPessoa INT NULL,
  chvIdentificacao VARCHAR(60) NULL,
  matricula VARCHAR(30) NULL,
  CodCateg VARCHAR(30) NULL,
  ESTipoCategoria SMALLINT NULL,
  ESTipoVinculo SMALLINT NULL,
  DtInicioIntervGeracao DATE NULL,
  DtFinalIntervGeracao DATE NULL,
  DtGeracao DATE NULL,
  IndExportacao VARCHAR(1) NULL,
  Exportado VARCHAR(1) NULL,
  Evento VARCHAR(10) NULL,
  idEvento VARCHAR(44) NULL,
  indRetificacao SMALLINT NULL,
  nrRecibo VARCHAR(44) NULL,
  tpAmb SMALLINT NULL,
  procEmi SMALLINT NULL,
  verProc VARCHAR(20) NULL,
  tpInscricao SMALLINT NULL,
  nrInscricao VARCHAR(40) NULL,
  nomeTrab VARCHAR(70) NULL,
  CodAmbiente VARCHAR(30) NULL,
  dtIniCondicao DATE NULL,
  nrReciboRetorno VARCHAR(44) NULL,
  ChaveAlteracao VARCHAR(100) NULL,
  KEY (DataGeracao, HoraGeracao, CodEmpresa, NroFilial, chvIdentificacao)
);
CREATE TABLE ESO_COND_AMB_TRAB_ATIV (
  DataGeracao DATE NULL,
  HoraGeracao VARCHAR(15) NULL,
  CodEmpresa VARCHAR(15) NULL,
  NroFilial SMALLINT NULL,
  cpfTrab VARCHAR(11) NULL,
  nisTrab VARCHAR(11) NULL,
  CodPessoa INT NULL,
  chvIdentificacao VARCHAR(60) NULL,
  matricula VARCHAR(30) NULL,
  CodAmbiente VARCHAR(30) NULL,
  nroSeql SMALLINT NULL,
  dscAtivDes VARCHAR(255) NULL,
  dscAtivDes1 VARCHAR(255) NULL,
  dscAtivDes2 VARCHAR(255) NULL,
  dscAtivDes3 VARCHAR(255) NULL,
  KEY (DataGeracao, HoraGeracao, CodEmpresa, NroFilial, chvIdentificacao, CodAmbiente, nroSeql)
);
CREATE TABLE ESO_COND_AMB_TRAB_COD_ATIV (
  DataGeracao DATE NULL,
  HoraGeracao VARCHAR(15) NULL,
  CodEmpresa VARCHAR(15) NULL,
  NroFilial SMALLINT NULL,
  cpfTrab VARCHAR(11) NULL,
  nisTrab VARCHAR(11) NULL,
  CodPessoa INT NULL,
  chvIdentificacao VARCHAR(60) NULL,
  matricula VARCHAR(30) NULL,
  CodAmbiente VARCHAR(30) NULL,
  codAtiv VARCHAR(30) NULL,
  KEY (DataGeracao, HoraGeracao, CodEmpresa, NroFilial, chvIdentificacao, CodAmbiente, codAtiv)
);
CREATE TABLE ESO_COND_AMB_TRAB_RISCO (
  DataGeracao DATE NULL,
  HoraGeracao VARCHAR(15) NULL,
  CodEmpresa VARCHAR(15) NULL,
  NroFilial SMALLINT NULL,
  cpfTrab VARCHAR(11) NULL,
  nisTrab VARCHAR(11) NULL,
  CodPessoa INT NULL,
  chvIdentificacao VARCHAR(60) NULL,
  matricula VARCHAR(30) NULL,
  CodAmbiente VARCHAR(30) NULL,
  CodGrupoRisco SMALLINT NULL,
  CodRisco SMALLINT NULL,
  codAgente VARCHAR(30) NULL,
  intensidConcentracao VARCHAR(20) NULL,
  limTolerancia DOUBLE NULL,
  tecMedicao VARCHAR(60) NULL,
  utilizacaoEPI SMALLINT NULL,
  utilizacaoEPC SMALLINT NULL,
  eficaciaEpc VARCHAR(60) NULL,
  ChaveAlteracao VARCHAR(100) NULL,
  tpAval SMALLINT NULL,
  unMed SMALLINT NULL,
  insalubridade VARCHAR(60) NULL,
  periculosidade VARCHAR(60) NULL,
  aposentEsp VARCHAR(60) NULL,
  dscFatRisc1 VARCHAR(255) NULL,
  dscFatRisc2 VARCHAR(255) NULL,
  dscFatRisc3 VARCHAR(255) NULL,
  dscFatRisc4 VARCHAR(255) NULL,
  KEY (DataGeracao, HoraGeracao, CodEmpresa, NroFilial, chvIdentificacao, CodAmbiente, codAgente)
);
CREATE TABLE ESO_COND_AMB_TRAB_EPI (
  DataGeracao DATE NULL,
  HoraGeracao VARCHAR(15) NULL,
  CodEmpresa VARCHAR(15) NULL,
  NroFilial SMALLINT NULL,
  cpfTrab VARCHAR(11) NULL,
  nisTrab VARCHAR(11) NULL,
  CodPessoa INT NULL,
  chvIdentificacao VARCHAR(60) NULL,
  matricula VARCHAR(30) NULL,
  CodAmbiente VARCHAR(30) NULL,
  CodGrupoRisco SMALLINT NULL,
  CodRisco SMALLINT NULL,
  codAgente VARCHAR(30) NULL,
  codEquipamento VARCHAR(30) NULL,
  tpEpiEpc SMALLINT NULL,
  dscEpi1 VARCHAR(8) NULL,
  dscEpi2 VARCHAR(8) NULL,
  dscEpi3 VARCHAR(8) NULL,
  dscEpi4 VARCHAR(8) NULL,
  caEPI VARCHAR(60) NULL,
  eficaciaEPI VARCHAR(60) NULL,
  medProtecao VARCHAR(60) NULL,
  condFuncionamento VARCHAR(60) NULL,
  prazoValidade VARCHAR(60) NULL,
  periodicTroca VARCHAR(60) NULL,
  higienizacao VARCHAR(60) NULL,
  usoIninterrupto VARCHAR(60) NULL,
  ChaveAlteracao VARCHAR(100) NULL,
  KEY (DataGeracao, HoraGeracao, CodEmpresa, NroFilial, chvIdentificacao, CodAmbiente, codAgente, codEquipamento)
);
CREATE TABLE ESO_COND_AMB_TRAB_RESP (
  DataGeracao DATE NULL,
  HoraGeracao VARCHAR(15) NULL,
  CodEmpresa VARCHAR(15) NULL,
  NroFilial SMALLINT NULL,
  cpfTrab VARCHAR(11) NULL,
  nisTrab VARCHAR(11) NULL,
  CodPessoa INT NULL,
  chvIdentificacao VARCHAR(60) NULL,
  matricula VARCHAR(30) NULL,
  CodAmbiente VARCHAR(30) NULL,
  nroSeql SMALLINT NULL,
  cpfResp VARCHAR(11) NULL,
  nisRespRegAmb VARCHAR(11) NULL,
  nmResp VARCHAR(70) NULL,
  ideOC SMALLINT NULL,
  dscOC VARCHAR(255) NULL,
  nrOcRegAmb VARCHAR(40) NULL,
  ufOcRegAmb VARCHAR(2) NULL,
  metErg1 VARCHAR(255) NULL,
  metErg2 VARCHAR(255) NULL,
  metErg3 VARCHAR(255) NULL,
  metErg4 VARCHAR(255) NULL,
  observacao1 VARCHAR(255) NULL,
  observacao2 VARCHAR(255) NULL,
  observacao3 VARCHAR(255) NULL,
  observacao4 VARCHAR(255) NULL,
  ChaveAlteracao VARCHAR(100) NULL,
  KEY (DataGeracao, HoraGeracao, CodEmpresa, NroFilial, chvIdentificacao, CodAmbiente, nroSeql)
);

-- S-2245 trainings (o77ESOS2245TreiCap) and their professionals.
CREATE TABLE ESO_S2245_TREI_CAP (
  DataGeracao DATE NULL,
  HoraGeracao VARCHAR(15) NULL,
  CodEmpresa VARCHAR(15) NULL,
  NroFilial SMALLINT NULL,
  chvIdentificacao VARCHAR(60) NULL,
  codTreiCap VARCHAR(30) NULL,
  dtTreiCap DATE NULL,
  IndExportacao VARCHAR(1) NULL,
  Exportado VARCHAR(1) NULL,
  Evento VARCHAR(10) NULL,
  idEvento VARCHAR(44) NULL,
  indRetificacao SMALLINT NULL,
  nrRecibo VARCHAR(44) NULL,
  tpAmb SMALLINT NULL,
  procEmi SMALLINT NULL,
  verProc VARCHAR(20) NULL,
  tpInscricao SMALLINT NULL,
  nrInscricao VARCHAR(40) NULL,
  nomeTrab VARCHAR(70) NULL,
  cpfTrab VARCHAR(11) NULL,
  nisTrab VARCHAR(11) NULL,
  CodPessoa INT NULL,
  matricula VARCHAR(30) NULL,
  codCateg VARCHAR(30) NULL,
  durTreiCap DOUBLE NULL,
  modTreiCap SMALLINT NULL,
  tpTreiCap SMALLINT NULL,
  observacao VARCHAR(255) NULL,
  observacao1 VARCHAR(255) NULL,
  observacao2 VARCHAR(255) NULL,
  observacao3 VARCHAR(255) NULL,
  nrReciboRetorno VARCHAR(44) NULL,
  indTreinAnt VARCHAR(1) NULL,
  KEY (DataGeracao, HoraGeracao, CodEmpresa, NroFilial, chvIdentificacao, codTreiCap, dtTreiCap)
);
CREATE TABLE ESO_S2245_TREI_CAP_PROF (
  DataGeracao DATE NULL,
  HoraGeracao VARCHAR(15) NULL,
  CodEmpresa VARCHAR(15) NULL,
  NroFilial SMALLINT NULL,
  chvIdentificacao VARCHAR(60) NULL,
  codTreiCap VARCHAR(30) NULL,
  dtTreiCap DATE NULL,
  codInstrutor VARCHAR(30) NULL,
  cpfProf VARCHAR(11) NULL,
  nomeProf VARCHAR(70) NULL,
  tpProf SMALLINT NULL,
  matricula VARCHAR(30) NULL,
  formProf VARCHAR(60) NULL,
  nacProf SMALLINT NULL,
  codCBO VARCHAR(30) NULL,
  KEY (DataGeracao, HoraGeracao, CodEmpresa, NroFilial, chvIdentificacao, codTreiCap, dtTreiCap, codInstrutor)
);

-- SST events handed over by an outside occupational-health system, and the log of each hand-over (f77ESOIntegraSST).
CREATE TABLE ESO_INTEGRA_SST (
  DataGeracao DATE NULL,
  HoraGeracao VARCHAR(15) NULL,
  CodEmpresa VARCHAR(15) NULL,
  NroFilial SMALLINT NULL,
  idEvento VARCHAR(44) NULL,
  Evento VARCHAR(10) NULL,
  tpAmb SMALLINT NULL,
  procEmi SMALLINT NULL,
  verProc VARCHAR(20) NULL,
  cpfTrab VARCHAR(11) NULL,
  nisTrab VARCHAR(11) NULL,
  matricula VARCHAR(30) NULL,
  CodPessoa INT NULL,
  idEventoTerc VARCHAR(44) NULL,
  nroRecibo VARCHAR(44) NULL,
  KEY (DataGeracao, HoraGeracao, CodEmpresa, NroFilial, idEvento)
);
CREATE TABLE ESO_INTEGRA_SST_LOG (
  DataGeracao DATE NULL,
  HoraGeracao VARCHAR(15) NULL,
  CodEmpresa VARCHAR(15) NULL,
  NroFilial SMALLINT NULL,
  indexSeq INT NULL,
  textoLog VARCHAR(255) NULL,
  KEY (DataGeracao, HoraGeracao, CodEmpresa, NroFilial, indexSeq)
);

-- The occupational-health and training registers the SST generations read.
-- Leave types and situations (f77ESOSAfastLegais; the worker screens read TIPO_AFASTAMENTO too).
CREATE TABLE TIPO_AFASTAMENTO (
  tafTipoAfastamento VARCHAR(2) NOT NULL,
  tafDenominacao VARCHAR(60) NULL,
  tafESCodESocial VARCHAR(2) NULL,
  tafESContemplaCAT SMALLINT NULL,
  tafESIntegraESocial SMALLINT NULL,
  PRIMARY KEY (tafTipoAfastamento)
);
CREATE TABLE SITUACAO_PESSOA (
  sitCodPessoa INT NOT NULL,
  sitCodSituacao VARCHAR(2) NOT NULL,
  sitDataInicio DATE NOT NULL,
  sitDataFim DATE NULL,
  PRIMARY KEY (sitCodPessoa, sitCodSituacao, sitDataInicio)
);
-- Work accidents and occupational diseases of a leave (oHistAcDoeOc): body parts and causing agents
-- are lists of "code(.....side)-text&" and "code-text&" items.
CREATE TABLE HIST_ACIDTRAB_DOENCA_OCUP (
  hacCodPessoa INT NOT NULL,
  hacDataInicioAfast DATE NOT NULL,
  hacTipoAfastamento VARCHAR(2) NOT NULL,
  hacHoraAcidente VARCHAR(5) NULL,
  hacNroHorasTrab VARCHAR(5) NULL,
  hacEspecifTipoAcidente VARCHAR(6) NULL,
  hacTipoCAT SMALLINT NULL,
  hacDtObito DATE NULL,
  hacRegPolicial SMALLINT NULL,
  hacESCodSitGeradora VARCHAR(9) NULL,
  hacESIniciativaCAT SMALLINT NULL,
  hacESObservacao1 VARCHAR(250) NULL,
  hacESObservacao2 VARCHAR(250) NULL,
  hacESObservacao3 VARCHAR(250) NULL,
  hacESObservacao4 VARCHAR(250) NULL,
  hacCodLocalAcid VARCHAR(10) NULL,
  hacEspLocAcid VARCHAR(255) NULL,
  hacCodEspLocAcid VARCHAR(10) NULL,
  hacCodESAmbLocal VARCHAR(30) NULL,
  hacESTpLogradouro VARCHAR(10) NULL,
  hacESDescLogradouro VARCHAR(100) NULL,
  hacESNrLogradouro VARCHAR(10) NULL,
  hacESComplemento VARCHAR(30) NULL,
  hacESBairro VARCHAR(90) NULL,
  hacESCEP VARCHAR(8) NULL,
  hacCodMunicipio VARCHAR(7) NULL,
  hacEstadoAcid VARCHAR(2) NULL,
  hacCodPaisAcidente VARCHAR(3) NULL,
  hacCodPostalAcidente VARCHAR(12) NULL,
  hacTpESInscLocal SMALLINT NULL,
  hacNrESInscLocal VARCHAR(15) NULL,
  hacESNrCatOrigem VARCHAR(40) NULL,
  hacLocalAtingido VARCHAR(250) NULL,
  hacLocalAtingido1 VARCHAR(250) NULL,
  hacLocalAtingido2 VARCHAR(250) NULL,
  hacLocalAtingido3 VARCHAR(250) NULL,
  hacAcidDoenca SMALLINT NULL,
  hacAgCauAcid VARCHAR(250) NULL,
  hacAgCauAcid1 VARCHAR(250) NULL,
  hacAgCauAcid2 VARCHAR(250) NULL,
  hacAgCauAcid3 VARCHAR(250) NULL,
  hacAgCauDoe VARCHAR(250) NULL,
  hacAgCauDoe1 VARCHAR(250) NULL,
  hacAgCauDoe2 VARCHAR(250) NULL,
  hacAgCauDoe3 VARCHAR(250) NULL,
  PRIMARY KEY (hacCodPessoa, hacDataInicioAfast, hacTipoAfastamento)
);
-- The consultation that gave a leave (oSauConsulta); core's doctor and CID lookups read the rest.
ALTER TABLE SAU_CONSULTA
  ADD COLUMN sacCodMedico INT NULL,
  ADD COLUMN sacDataAfastamento DATE NULL,
  ADD COLUMN sacTipoAfastamento VARCHAR(2) NULL,
  ADD COLUMN sacMotivo VARCHAR(100) NULL,
  ADD COLUMN sacNroDiasAfastamento SMALLINT NULL,
  ADD COLUMN sacInternacao SMALLINT NULL,
  ADD COLUMN sacAfastamento SMALLINT NULL,
  ADD COLUMN sacDescComplLesao VARCHAR(200) NULL,
  ADD COLUMN sacDiagnostico VARCHAR(100) NULL,
  ADD COLUMN sacObservacao VARCHAR(255) NULL,
  ADD COLUMN sacESCodCNES VARCHAR(7) NULL;
-- Medical exams, the exams people took, and the exams of each ASO (f77ESOMonitSauTrab, oSauASO,
-- oSauExmPessNew).
CREATE TABLE EXAME_MEDICO (
  exmCodEmpresa VARCHAR(15) NOT NULL,
  exmCodExameMedico INT NOT NULL,
  exmDenominacao VARCHAR(100) NULL,
  exmTipoExame SMALLINT NULL,
  PRIMARY KEY (exmCodEmpresa, exmCodExameMedico)
);
CREATE TABLE EXAME_MEDICO_PESSOA (
  expCodPessoa INT NOT NULL,
  expCodExameMedico INT NOT NULL,
  expDataExame DATE NOT NULL,
  expTipoExameOcup SMALLINT NULL,
  expParecer VARCHAR(10) NULL,
  expESProcRealizado VARCHAR(10) NULL,
  expObsProcMedTerap VARCHAR(1000) NULL,
  expExameRefSeq SMALLINT NULL,
  expResNorAlt SMALLINT NULL,
  expResEstAgr SMALLINT NULL,
  PRIMARY KEY (expCodPessoa, expCodExameMedico, expDataExame)
);
CREATE TABLE SAU_ASO (
  asoCodEmpresa VARCHAR(15) NOT NULL,
  asoCodPessoa INT NOT NULL,
  asoCodExameMedico INT NOT NULL,
  asoDataExame DATE NOT NULL,
  asoTipoReg SMALLINT NOT NULL,
  asoCodExameMedicoCompl INT NOT NULL,
  asoDataExameCompl DATE NULL,
  PRIMARY KEY (asoCodEmpresa, asoCodPessoa, asoCodExameMedico, asoDataExame, asoTipoReg, asoCodExameMedicoCompl)
);
-- The risk map of the health register (lotação, cargo, risk, registration date), its equipment, a
-- worker's own exposure and equipment, the risk names, the responsibles of the environmental
-- records and their notes, and the activities of cargos and workers (f77ESOCondAmbFatRisco).
CREATE TABLE SAU_LOT_CARGO_RISCO (
  lcrCodEmpresa VARCHAR(15) NOT NULL,
  lcrNroFilial SMALLINT NOT NULL,
  lcrCodLotacao VARCHAR(30) NOT NULL,
  lcrCodCargo VARCHAR(30) NOT NULL,
  lcrCodGrupoRisco SMALLINT NOT NULL,
  lcrCodRisco SMALLINT NOT NULL,
  lcrDataRegistro DATE NOT NULL,
  lcrDataEliminacao DATE NULL,
  lcrCodFtRiscoAmb VARCHAR(9) NULL,
  lcrTpAval SMALLINT NULL,
  lcrIntConc DOUBLE NULL,
  lcrLimiteTolerancia DOUBLE NULL,
  lcrUnMed SMALLINT NULL,
  lcrTecMedicao VARCHAR(40) NULL,
  lcrInsalubridade SMALLINT NULL,
  lcrPericulosidade SMALLINT NULL,
  lcrAposentEsp SMALLINT NULL,
  lcrUtilizaEPC SMALLINT NULL,
  lcrEficaciaEpc VARCHAR(1) NULL,
  lcrUtilizaEPI SMALLINT NULL,
  lcrDscFatRisc VARCHAR(999) NULL,
  PRIMARY KEY (lcrCodEmpresa, lcrNroFilial, lcrCodLotacao, lcrCodCargo, lcrCodGrupoRisco, lcrCodRisco, lcrDataRegistro)
);
CREATE TABLE SAU_LOT_CARGO_RISCO_EQP (
  lceCodEmpresa VARCHAR(15) NOT NULL,
  lceNroFilial SMALLINT NOT NULL,
  lceCodLotacao VARCHAR(30) NOT NULL,
  lceCodCargo VARCHAR(30) NOT NULL,
  lceCodGrupoRisco SMALLINT NOT NULL,
  lceCodRisco SMALLINT NOT NULL,
  lceDataRegistro DATE NOT NULL,
  lceCodEquipamento VARCHAR(10) NOT NULL,
  lceNroCA VARCHAR(20) NULL,
  lceDescrEquipamento VARCHAR(999) NULL,
  lceESEficaciaEpiEpc SMALLINT NULL,
  lceESReqEPIMedProtecao SMALLINT NULL,
  lceESReqEPICodFuncionamento SMALLINT NULL,
  lceESReqEPIPrazoValidade SMALLINT NULL,
  lceESReqEPIPeriodoTroca SMALLINT NULL,
  lceESReqEPIHigienizacao SMALLINT NULL,
  lceESReqEPIUsoIninterrupto SMALLINT NULL,
  PRIMARY KEY (lceCodEmpresa, lceNroFilial, lceCodLotacao, lceCodCargo, lceCodGrupoRisco, lceCodRisco, lceDataRegistro, lceCodEquipamento)
);
CREATE TABLE SAU_LOT_CARGO_RISCO_PESS (
  lrpCodEmpresa VARCHAR(15) NOT NULL,
  lrpNroFilial SMALLINT NOT NULL,
  lrpCodLotacao VARCHAR(30) NOT NULL,
  lrpCodCargo VARCHAR(30) NOT NULL,
  lrpCodGrupoRisco SMALLINT NOT NULL,
  lrpCodRisco SMALLINT NOT NULL,
  lrpDataRegistro DATE NOT NULL,
  lrpCodPessoa INT NOT NULL,
  lrpGerProtecaoEpiEpc SMALLINT NULL,
  lrpGerEpiNaoUsado SMALLINT NULL,
  lrpInsalubridade SMALLINT NULL,
  lrpPericulosidade SMALLINT NULL,
  lrpAposEspecial SMALLINT NULL,
  PRIMARY KEY (lrpCodEmpresa, lrpNroFilial, lrpCodLotacao, lrpCodCargo, lrpCodGrupoRisco, lrpCodRisco, lrpDataRegistro, lrpCodPessoa)
);
CREATE TABLE SAU_LOT_CARGO_RISCO_EQP_PESS (
  lqpCodEmpresa VARCHAR(15) NOT NULL,
  lqpNroFilial SMALLINT NOT NULL,
  lqpCodLotacao VARCHAR(30) NOT NULL,
  lqpCodCargo VARCHAR(30) NOT NULL,
  lqpCodGrupoRisco SMALLINT NOT NULL,
  lqpCodRisco SMALLINT NOT NULL,
  lqpDataRegistro DATE NOT NULL,
  lqpCodPessoa INT NOT NULL,
  lqpCodEquipamento VARCHAR(10) NOT NULL,
  lqpNroCaEpi VARCHAR(20) NULL,
  lqpDescrEquipamento1 VARCHAR(250) NULL,
  lqpDescrEquipamento2 VARCHAR(250) NULL,
  lqpDescrEquipamento3 VARCHAR(250) NULL,
  lqpDescrEquipamento4 VARCHAR(250) NULL,
  lqpESEficaciaEpiEpc SMALLINT NULL,
  lqpESReqEPIMedProtecao SMALLINT NULL,
  lqpESReqEPICodFuncionamento SMALLINT NULL,
  lqpESReqEPIPrazoValidade SMALLINT NULL,
  lqpESReqEPIPeriodoTroca SMALLINT NULL,
  lqpESReqEPIHigienizacao SMALLINT NULL,
  lqpESReqEPIUsoIninterrupto SMALLINT NULL,
  PRIMARY KEY (lqpCodEmpresa, lqpNroFilial, lqpCodLotacao, lqpCodCargo, lqpCodGrupoRisco, lqpCodRisco, lqpDataRegistro, lqpCodPessoa, lqpCodEquipamento)
);
CREATE TABLE SAU_CAD_RISCO (
  rscCodEmpresa VARCHAR(15) NOT NULL,
  rscCodGrupoRisco SMALLINT NOT NULL,
  rscCodRisco SMALLINT NOT NULL,
  rscDenominacao VARCHAR(100) NULL,
  PRIMARY KEY (rscCodEmpresa, rscCodGrupoRisco, rscCodRisco)
);
CREATE TABLE SAU_PPP_CAD_RESP (
  prcCodEmpresa VARCHAR(15) NOT NULL,
  prcNroFilial SMALLINT NOT NULL,
  prcTipoResponsavel SMALLINT NOT NULL,
  prcDataInicio DATE NOT NULL,
  prcCPF VARCHAR(11) NOT NULL,
  prcNIT VARCHAR(11) NULL,
  prcNomeResponsavel VARCHAR(70) NULL,
  prcTpProfis SMALLINT NULL,
  prcDscOC VARCHAR(20) NULL,
  prcCRMCREA VARCHAR(14) NULL,
  prcUfOC VARCHAR(2) NULL,
  prcHabilitado SMALLINT NULL,
  PRIMARY KEY (prcCodEmpresa, prcNroFilial, prcTipoResponsavel, prcDataInicio, prcCPF)
);
CREATE TABLE SAU_REG_AMB_OBS (
  raoCodEmpresa VARCHAR(15) NOT NULL,
  raoNroFilial SMALLINT NOT NULL,
  raoNroSeql SMALLINT NOT NULL,
  raoMetErg1 VARCHAR(250) NULL,
  raoMetErg2 VARCHAR(250) NULL,
  raoMetErg3 VARCHAR(250) NULL,
  raoMetErg4 VARCHAR(250) NULL,
  raoObs1 VARCHAR(250) NULL,
  raoObs2 VARCHAR(250) NULL,
  raoObs3 VARCHAR(250) NULL,
  raoObs4 VARCHAR(250) NULL,
  PRIMARY KEY (raoCodEmpresa, raoNroFilial, raoNroSeql)
);
CREATE TABLE CRG_ATIV_PE_IN_AP (
  capCodEmpresa VARCHAR(15) NOT NULL,
  capNroFilial SMALLINT NOT NULL,
  capCodLotacao VARCHAR(30) NOT NULL,
  capCodCargo VARCHAR(30) NOT NULL,
  capSequencia SMALLINT NOT NULL,
  capCodAtvPeInAp VARCHAR(6) NULL,
  PRIMARY KEY (capCodEmpresa, capNroFilial, capCodLotacao, capCodCargo, capSequencia)
);
CREATE TABLE RGL_ATIV_PE_IN_AP (
  rapCodPessoa INT NOT NULL,
  rapCodCargo VARCHAR(30) NOT NULL,
  rapSequencia SMALLINT NOT NULL,
  rapCodAtvPeInAp VARCHAR(6) NULL,
  PRIMARY KEY (rapCodPessoa, rapCodCargo, rapSequencia)
);
-- The lotações a worker worked in besides his current one (read when the table exists).
CREATE TABLE HIST_MULT_AMB_TRAB (
  CodPessoa INT NOT NULL,
  CodEmpresa VARCHAR(15) NOT NULL,
  NroFilial SMALLINT NOT NULL,
  CodLotacao VARCHAR(30) NOT NULL,
  HistDtInicio DATE NOT NULL,
  HistDtFim DATE NULL,
  PRIMARY KEY (CodPessoa, CodEmpresa, HistDtInicio)
);
-- The eSocial risk map of a period (o77EsoSauLotCrgRisco, o77EsoSauLotCrgRsEpi), which
-- F_LEGAIS.CR_sGeraMapaRiscos_eSocial_25Detalhado builds from SAU_LOT_CARGO_RISCO for S-1060 and S-2240.
CREATE TABLE ESO_SAU_LOT_CARGO_RISCO (
  emrCodEmpresa VARCHAR(15) NOT NULL,
  emrCodAmbiente VARCHAR(70) NOT NULL,
  emrNroFilial SMALLINT NULL,
  emrCodLotacao VARCHAR(30) NULL,
  emrCodLotacaoAmbiente VARCHAR(30) NULL,
  emrNomeAmbiente VARCHAR(100) NULL,
  emrLocalAmbiente SMALLINT NULL,
  emrTpInscr SMALLINT NULL,
  emrNrInscr VARCHAR(15) NULL,
  emrDescrAmbiente0 VARCHAR(250) NULL,
  emrDescrAmbiente1 VARCHAR(250) NULL,
  emrDescrAmbiente2 VARCHAR(250) NULL,
  emrDescrAmbiente3 VARCHAR(250) NULL,
  emrDescrAmbiente4 VARCHAR(250) NULL,
  emrDescrAmbiente5 VARCHAR(250) NULL,
  emrDescrAmbiente6 VARCHAR(250) NULL,
  emrDescrAmbiente7 VARCHAR(250) NULL,
  emrDescrAmbiente8 VARCHAR(250) NULL,
  emrDescrAmbiente9 VARCHAR(250) NULL,
  emrDescrAmbiente10 VARCHAR(250) NULL,
  emrDescrAmbiente11 VARCHAR(250) NULL,
  emrDescrAmbiente12 VARCHAR(250) NULL,
  emrDescrAmbiente13 VARCHAR(250) NULL,
  emrDescrAmbiente14 VARCHAR(250) NULL,
  emrDescrAmbiente15 VARCHAR(250) NULL,
  emrDescrAmbiente16 VARCHAR(250) NULL,
  emrDescrAmbiente17 VARCHAR(250) NULL,
  emrDescrAmbiente18 VARCHAR(250) NULL,
  emrDescrAmbiente19 VARCHAR(250) NULL,
  emrDescrAmbiente20 VARCHAR(250) NULL,
  emrDescrAmbiente21 VARCHAR(250) NULL,
  emrDescrAmbiente22 VARCHAR(250) NULL,
  emrDescrAmbiente23 VARCHAR(250) NULL,
  emrDataRegistro DATE NULL,
  emrCodFtRiscoAmb VARCHAR(9) NULL,
  emrTpAval SMALLINT NULL,
  emrIntConcVlrDbl DOUBLE NULL,
  emrGerLimiteTolerancia DOUBLE NULL,
  emrUnMed SMALLINT NULL,
  emrTecMedicao VARCHAR(40) NULL,
  emrInsalubridade SMALLINT NULL,
  emrPericulosidade SMALLINT NULL,
  emrAposentEsp SMALLINT NULL,
  emrUtilizaEPC SMALLINT NULL,
  emrEficaciaEpc VARCHAR(1) NULL,
  emrUtilizaEPI SMALLINT NULL,
  emrCodGrupoRisco SMALLINT NULL,
  emrCodRisco SMALLINT NULL,
  emrDataEliminacaoRisco DATE NULL,
  emrDscFatRisc1 VARCHAR(250) NULL,
  emrDscFatRisc2 VARCHAR(250) NULL,
  emrDscFatRisc3 VARCHAR(250) NULL,
  emrDscFatRisc4 VARCHAR(249) NULL,
  emrCodEmpresaOrig VARCHAR(15) NOT NULL,
  emrNroFilialOrig SMALLINT NOT NULL,
  emrCodLotacaoOrig VARCHAR(30) NOT NULL,
  emrCodCargoOrig VARCHAR(30) NOT NULL,
  emrCodGrupoRiscoOrig SMALLINT NOT NULL,
  emrCodRiscoOrig SMALLINT NOT NULL,
  emrDataRegistroOrig DATE NOT NULL,
  PRIMARY KEY (emrCodEmpresa, emrCodAmbiente, emrCodEmpresaOrig, emrNroFilialOrig, emrCodLotacaoOrig, emrCodCargoOrig, emrCodGrupoRiscoOrig, emrCodRiscoOrig, emrDataRegistroOrig)
);
CREATE TABLE ESO_SAU_LOT_CARGO_RS_EPI (
  ereCodEmpresa VARCHAR(15) NOT NULL,
  ereCodAmbiente VARCHAR(70) NOT NULL,
  ereCodGrupoRisco SMALLINT NOT NULL,
  ereCodRisco SMALLINT NOT NULL,
  ereCodEquipamento VARCHAR(10) NOT NULL,
  ereESTpEpiEpc SMALLINT NULL,
  ereNroCA VARCHAR(20) NULL,
  ereESDscEpi1 VARCHAR(250) NULL,
  ereESDscEpi2 VARCHAR(250) NULL,
  ereESDscEpi3 VARCHAR(250) NULL,
  ereESDscEpi4 VARCHAR(249) NULL,
  ereESEficaciaEpi VARCHAR(1) NULL,
  ereESReqEPIMedProtecao SMALLINT NULL,
  ereESReqEPICodFuncionamento SMALLINT NULL,
  ereESReqEPIPrazoValidade SMALLINT NULL,
  ereESReqEPIPeriodoTroca SMALLINT NULL,
  ereESReqEPIHigienizacao SMALLINT NULL,
  ereESReqEPIUsoIninterrupto SMALLINT NULL,
  PRIMARY KEY (ereCodEmpresa, ereCodAmbiente, ereCodGrupoRisco, ereCodRisco, ereCodEquipamento)
);
-- The training register: courses, course events and who took them, the courses and regulatory
-- trainings kept on the person, the instructors and their data (f77ESOS2245TreiCap).
CREATE TABLE TRN_CURSO (
  crsCodEmpresa VARCHAR(15) NOT NULL,
  crsCodCurso VARCHAR(10) NOT NULL,
  crscodTreiCap VARCHAR(4) NULL,
  crsCargaHoraria DOUBLE NULL,
  crsmodTreiCap SMALLINT NULL,
  crstpTreiCap SMALLINT NULL,
  crsObservacao1 VARCHAR(250) NULL,
  crsObservacao2 VARCHAR(250) NULL,
  crsObservacao3 VARCHAR(250) NULL,
  crsObservacao4 VARCHAR(250) NULL,
  PRIMARY KEY (crsCodEmpresa, crsCodCurso)
);
CREATE TABLE TRN_EVENTO (
  eveCodEmpresa VARCHAR(15) NOT NULL,
  eveCodEvento VARCHAR(10) NOT NULL,
  eveCodCurso VARCHAR(10) NOT NULL,
  eveDataInicio DATE NULL,
  PRIMARY KEY (eveCodEmpresa, eveCodEvento, eveCodCurso)
);
CREATE TABLE CRL_TREINAMENTO (
  CodEmpresa VARCHAR(15) NOT NULL,
  CodEvento VARCHAR(10) NOT NULL,
  CodCurso VARCHAR(10) NOT NULL,
  CodPessoa INT NOT NULL,
  PRIMARY KEY (CodEmpresa, CodEvento, CodCurso, CodPessoa)
);
CREATE TABLE CRL_CURSO (
  CodPessoa INT NOT NULL,
  codTreiCap VARCHAR(4) NOT NULL,
  DataInicio DATE NOT NULL,
  CargaHoraria DOUBLE NULL,
  modTreiCap SMALLINT NULL,
  tpTreiCap SMALLINT NULL,
  Observacao VARCHAR(250) NULL,
  Observacao1 VARCHAR(250) NULL,
  Observacao2 VARCHAR(250) NULL,
  Observacao3 VARCHAR(250) NULL,
  codInstrutor1 VARCHAR(10) NULL,
  codInstrutor2 VARCHAR(10) NULL,
  codInstrutor3 VARCHAR(10) NULL,
  codInstrutor4 VARCHAR(10) NULL,
  codInstrutor5 VARCHAR(10) NULL,
  PRIMARY KEY (CodPessoa, codTreiCap, DataInicio)
);
CREATE TABLE TREINAM_NR (
  tnrCodPessoa INT NOT NULL,
  tnrcodTreiCap VARCHAR(4) NOT NULL,
  tnrData DATE NOT NULL,
  tnrCargaHorariadec DOUBLE NULL,
  tnrmodTreiCap SMALLINT NULL,
  tnrtpTreiCap SMALLINT NULL,
  tnrObservacao VARCHAR(250) NULL,
  tnrObservacao1 VARCHAR(250) NULL,
  tnrObservacao2 VARCHAR(250) NULL,
  tnrObservacao3 VARCHAR(250) NULL,
  tnrcodInstrutor1 VARCHAR(10) NULL,
  tnrcodInstrutor2 VARCHAR(10) NULL,
  tnrcodInstrutor3 VARCHAR(10) NULL,
  tnrcodInstrutor4 VARCHAR(10) NULL,
  tnrcodInstrutor5 VARCHAR(10) NULL,
  PRIMARY KEY (tnrCodPessoa, tnrcodTreiCap, tnrData)
);
CREATE TABLE TRN_INSTRUTOR (
  insCodEmpresa VARCHAR(15) NOT NULL,
  insCodInstrutor VARCHAR(10) NOT NULL,
  insCodPessoa INT NULL,
  insOrigem SMALLINT NULL,
  insNome VARCHAR(70) NULL,
  insFormProf VARCHAR(255) NULL,
  insNacProf SMALLINT NULL,
  PRIMARY KEY (insCodEmpresa, insCodInstrutor)
);
CREATE TABLE TRN_INSTRUTOR_DADO (
  indCodEmpresa VARCHAR(15) NOT NULL,
  indCodInstrutor VARCHAR(10) NOT NULL,
  indNumeroCPF VARCHAR(11) NULL,
  indCodCBO VARCHAR(6) NULL,
  PRIMARY KEY (indCodEmpresa, indCodInstrutor)
);
CREATE TABLE TRN_EVENTO_INSTRUTOR (
  eviCodEmpresa VARCHAR(15) NOT NULL,
  eviCodCurso VARCHAR(10) NOT NULL,
  eviCodEvento VARCHAR(10) NOT NULL,
  eviCodDisciplina VARCHAR(8) NOT NULL,
  eviSequencia SMALLINT NOT NULL,
  eviCodInstrutor VARCHAR(10) NULL,
  PRIMARY KEY (eviCodEmpresa, eviCodCurso, eviCodEvento, eviCodDisciplina, eviSequencia)
);


-- == eSocial periodic events (S-1200 .. S-1299) ==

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


-- == Other screens ==

