-- DraneRio schema for MariaDB: only the tables and columns that the program's code uses, plainest types.
-- Loaded by db/create.sh. Sections follow the parts of the program that use the tables.

-- == Session, users, companies, options, parameters, audit (core and start-up) ==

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


-- == eSocial periodic events (S-1200 .. S-1299) ==


-- == eSocial benefits (S-2400 .. S-2420) ==


-- == Communication panel, batches, protocols, returns ==


-- == CAGED, GFIP/SEFIP, GRRF ==


-- == Other screens ==

