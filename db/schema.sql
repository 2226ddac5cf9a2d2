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


-- == eSocial periodic events (S-1200 .. S-1299) ==


-- == eSocial benefits (S-2400 .. S-2420) ==


-- == Communication panel, batches, protocols, returns ==


-- == CAGED, GFIP/SEFIP, GRRF ==


-- == Other screens ==

