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

-- Code tables the pick lists (CRPLst80.PL) open by name: code and denomination, the layout of TABCDREC.
CREATE TABLE CATEGTRA (
  cadCodDetAssunto VARCHAR(10) NOT NULL PRIMARY KEY,
  cadDenominacao VARCHAR(120) NULL
);

CREATE TABLE TABOCOR (
  cadCodDetAssunto VARCHAR(10) NOT NULL PRIMARY KEY,
  cadDenominacao VARCHAR(120) NULL
);

