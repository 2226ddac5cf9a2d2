-- DraneRio schema for MariaDB: only the tables and columns that the program's code uses, plainest types.
-- Loaded by db/create.sh. Sections follow the parts of the program that use the tables.

-- == Session, users, companies, options, parameters, audit (core and start-up) ==

-- start-up: users, stations, branches, module version, customisations (EMPRESA and USUARIO_EMPRESA above)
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

CREATE TABLE FILIAL (
  filCodEmpresa VARCHAR(15) NOT NULL,
  filNroFilial SMALLINT NOT NULL,
  filNomeFilial VARCHAR(60) NULL,
  filHabilitado VARCHAR(1) NULL,
  filCGCCompleto VARCHAR(14) NULL,
  filCEINumero VARCHAR(14) NULL,
  filCPFNumero VARCHAR(11) NULL,
  filCodTipoLogradouro INT NULL,
  filEndRua VARCHAR(80) NULL,
  filEndNumero VARCHAR(10) NULL,
  filEndComplem VARCHAR(30) NULL,
  filEndBairro VARCHAR(60) NULL,
  filEndCidade VARCHAR(60) NULL,
  filEndEstado VARCHAR(2) NULL,
  filEndCEP VARCHAR(8) NULL,
  filTelefone VARCHAR(15) NULL,
  filRamal VARCHAR(10) NULL,
  PRIMARY KEY (filCodEmpresa, filNroFilial)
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

CREATE TABLE MATRICULA_EXTERNA (
  mteCodEmpresa VARCHAR(15) NOT NULL,
  mteNroFilial SMALLINT NULL,
  mteCodPessoa INT NOT NULL,
  mteNroMatrExterno INT NULL,
  mteNomeExtenso VARCHAR(70) NULL,
  mteCandidato SMALLINT NULL,
  mteUltSituacao VARCHAR(2) NULL,
  PRIMARY KEY (mteCodEmpresa, mteCodPessoa)
);

CREATE TABLE PESSOA_FIS_FUNC (
  pffCodPessoa INT NOT NULL PRIMARY KEY,
  pffNroRegistro INT NULL,
  pffCodCargo INT NULL,
  pffCodHorario INT NULL,
  pffValorSalario DECIMAL(15,2) NULL,
  pffDtRescisao DATE NULL,
  pffRacaCor VARCHAR(2) NULL,
  pffRAISTpVinculo VARCHAR(2) NULL,
  pffCAGEDCausaResc SMALLINT NULL,
  pffCAGEDDtRegistro DATE NULL,
  pffCAGEDSegDesemprego SMALLINT NULL,
  pffCAGEDTpAdmissao SMALLINT NULL,
  pffFGTSCausaResc VARCHAR(3) NULL,
  pffFGTSContaVinc VARCHAR(20) NULL,
  pffFGTSDtOpcao DATE NULL,
  pffESMatrESocial VARCHAR(30) NULL,
  pffESTpRegimeJor SMALLINT NULL,
  pffEScpfAntMdCpf VARCHAR(11) NULL,
  pffESdtAltCPFMdCpf DATE NULL,
  pffESmatricAntMdCpf VARCHAR(30) NULL,
  pffESobservacaoMdCpf VARCHAR(255) NULL
);



-- == Personnel register (CRCadPes80, o76*) ==


-- == eSocial tables (S-1000 .. S-1070) ==


-- == eSocial worker events (S-2190 .. S-2399) ==


-- == eSocial periodic events (S-1200 .. S-1299) ==


-- == eSocial benefits (S-2400 .. S-2420) ==


-- == Communication panel, batches, protocols, returns ==


-- == CAGED, GFIP/SEFIP, GRRF ==


-- == Other screens ==

