-- DraneRio start-up rows for a new install: one company, one user, the options and parameters the start reads.

-- == Session, users, companies, options, parameters (core and start-up) ==

-- core: the edit masks (masked box) and display formats of the inscriptions and values the screens ask for
INSERT INTO MASCARA_EDICAO (masNroMascara, masEscopo, masMascara, masFormato) VALUES
  (4, 'global', '##.###.###/####-##', '@@.@@@.@@@/@@@@-@@'),
  (5, 'global', '###.###.###/###-##', '@@@.@@@.@@@/@@@-@@'),
  (6, 'global', '###.###.###-##', '@@@.@@@.@@@-@@'),
  (20, 'global', '#,###,##0.00', '#,##0.00');

-- start-up: one company with its head office, one master user (ADMIN, password "dranerio"), the module's
-- version, the eSocial parameters and module options the start reads
INSERT INTO EMPRESA (empCodEmpresa, empRazaoSocial, empTipoEmpresa) VALUES ('0001', 'EMPRESA MODELO LTDA', '1');
INSERT INTO FILIAL (filCodEmpresa, filNroFilial, filNomeFilial, filHabilitado, filCGCCompleto, filEndCidade, filEndEstado)
  VALUES ('0001', 1, 'MATRIZ', 0, '11222333000181', 'RIO DE JANEIRO', 'RJ');
INSERT INTO USUARIO (usrCodUsuario, usrNome, usrSenha, usrNivel, usrNomeNivel, usrPrivilegioNivel)
  VALUES ('ADMIN', 'Administrador', SHA2('dranerio', 256), 0, 'Master', '');
INSERT INTO VERSAO_MODULO (vrsNroModulo, vrsVersao) VALUES (6, '8.0');
INSERT INTO ESO_PARAMETRO_GLOBAL (GloNroSequencial, GloNomeParam, GloConteudoParam) VALUES
  (1, 'Versão do cálculo dos acumulados (AcumuladosPA)', '4'),
  (3, 'Tipo de matrícula do eSocial (1 = gerada pelo módulo)', '2');
INSERT INTO ESO_PARAMETRO_EMPRESA (EmpCodEmpresa, EmpNroSequencial, EmpNomeParam, EmpConteudoParam) VALUES
  ('0001', 1, 'Filial do eSocial', '1'),
  ('0001', 4, 'Caminho de geração dos XML', '\var\lib\dranerio\eSocial\XML\'),
  ('0001', 5, 'Caminho de geração dos lotes', '\var\lib\dranerio\eSocial\Lote\'),
  ('0001', 6, 'Envio automático dos lotes (S/N)', 'N'),
  ('0001', 8, 'Caminho de importação dos XML', '\var\lib\dranerio\eSocial\Importa\'),
  ('0001', 9, 'Caminho dos XML importados', '\var\lib\dranerio\eSocial\Importado\'),
  ('0001', 10, 'Gera XML do evento automaticamente (S/N)', 'N'),
  ('0001', 11, 'Geração de XML em lote (S/N)', 'N');
INSERT INTO ESO_PARAMETRO_FILIAL (FilCodEmpresa, FilNroFilial, FilNroSequencial, FilNomeParam, FilConteudoParam) VALUES
  ('0001', 1, 630, 'Tipo de ambiente (1 = produção, 2 = produção restrita)', '2'),
  ('0001', 1, 900, 'Caminho da aplicação no servidor do certificado digital', 'http://localhost:8077/');
INSERT INTO OPCAO_MODULO (opmNroModulo, opmNroOpcao, opmDescricao, opmConteudo) VALUES
  (6, 3, 'Processa a GFIP com a folha encerrada (0/1)', '0'),
  (6, 7, 'Retenção da GPS pela competência (0/1)', '0'),
  (6, 26, 'Tipo de matrícula do eSocial', '1'),
  (9, 26, 'Oculta o gravador de tela (0/1)', '0');


-- == Other ==

