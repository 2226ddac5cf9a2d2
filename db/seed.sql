-- DraneRio start-up rows for a new install: one company, one user, the options and parameters the start reads.

-- == Session, users, companies, options, parameters (core and start-up) ==

-- start-up: one company with its head office, one master user (ADMIN, password "dranerio"), the module's version
INSERT INTO EMPRESA (empCodEmpresa, empNomeEmpresa) VALUES ('0001', 'EMPRESA MODELO LTDA');
INSERT INTO FILIAL (filCodEmpresa, filNroFilial, filNomeFilial, filHabilitado, filCGCCompleto, filEndCidade, filEndEstado)
  VALUES ('0001', 1, 'MATRIZ', 'S', '11222333000181', 'RIO DE JANEIRO', 'RJ');
INSERT INTO USUARIO (usrCodUsuario, usrNome, usrSenha, usrNivel, usrNomeNivel, usrPrivilegioNivel)
  VALUES ('ADMIN', 'Administrador', SHA2('dranerio', 256), 0, 'Master', '');
INSERT INTO VERSAO_MODULO (vrsNroModulo, vrsVersao) VALUES (6, '8.0');


-- == Other ==

