-- Reference rows the screens need: school years (pre-school, years 1 to 12; 14 to 16 are years 10 to 12),
-- the schools of the grouping and the state "Novo".
INSERT INTO NomeAnoEscolar (Pk_NomeAnoEscolar, Designacao, NomeAbreviadoParaTurma, Fk_NivelEnsino) VALUES
  (1, 'Pré-Escolar', 'PE', 1), (5, '1.º Ano', '1', 6), (6, '2.º Ano', '2', 6), (7, '3.º Ano', '3', 6), (8, '4.º Ano', '4', 6),
  (9, '5.º Ano', '5', 7), (10, '6.º Ano', '6', 7), (11, '7.º Ano', '7', 8), (12, '8.º Ano', '8', 8), (13, '9.º Ano', '9', 8),
  (14, '10.º Ano', '10', 9), (15, '11.º Ano', '11', 9), (16, '12.º Ano', '12', 9);
SELECT setval('nomeanoescolar_pk_nomeanoescolar_seq', 16);
INSERT INTO EscolasAgrupamento (Fk_Escola, NomeEscola, Activa) VALUES (1, 'Escola Básica n.º 1', true), (1, 'Escola Secundária', true);
INSERT INTO EstadoManual (Descricao, Activo) VALUES ('Novo', true);
