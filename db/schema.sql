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

