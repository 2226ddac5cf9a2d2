-- DraneRio schema for MariaDB: only the tables and columns that the program's code uses, plainest types.
-- Loaded by db/create.sh. Sections follow the parts of the program that use the tables.

-- == Session, users, companies, options, parameters, audit (core and start-up) ==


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

