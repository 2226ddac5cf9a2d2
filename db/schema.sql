-- DraneRio schema for MariaDB: only the tables and columns that the program's code uses, plainest types.
-- Loaded by db/create.sh. Sections follow the parts of the program that use the tables.

-- == Session, users, companies, options, parameters, audit (core and start-up) ==


-- == Personnel register (CRCadPes80, o76*) ==


-- == eSocial tables (S-1000 .. S-1070) ==


-- == eSocial worker events (S-2190 .. S-2399) ==


-- == eSocial periodic events (S-1200 .. S-1299) ==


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

