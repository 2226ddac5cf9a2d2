-- DraneRio schema for MariaDB: only the tables and columns that the program's code uses, plainest types.
-- Loaded by db/create.sh. Sections follow the parts of the program that use the tables.

-- == Session, users, companies, options, parameters, audit (core and start-up) ==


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


-- == eSocial worker events (S-2190 .. S-2399) ==


-- == eSocial periodic events (S-1200 .. S-1299) ==


-- == eSocial benefits (S-2400 .. S-2420) ==


-- == Communication panel, batches, protocols, returns ==


-- == CAGED, GFIP/SEFIP, GRRF ==


-- == Other screens ==

