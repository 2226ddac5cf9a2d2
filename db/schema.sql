-- DraneRio schema for MariaDB: only the tables and columns that the program's code uses, plainest types.
-- Loaded by db/create.sh. Sections follow the parts of the program that use the tables.

-- == Session, users, companies, options, parameters, audit (core and start-up) ==


-- == Personnel register (CRCadPes80, o76*) ==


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


-- == eSocial worker events (S-2190 .. S-2399) ==


-- == eSocial periodic events (S-1200 .. S-1299) ==


-- == eSocial benefits (S-2400 .. S-2420) ==


-- == Communication panel, batches, protocols, returns ==


-- == CAGED, GFIP/SEFIP, GRRF ==


-- == Other screens ==

