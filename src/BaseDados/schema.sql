-- The tables the program reads and writes (one PostgreSQL database for all of the host's databases).
-- The given SQL compares boolean flags both with 'true'/'false' and with 1/0.
CREATE FUNCTION bool_igual_int(boolean, integer) RETURNS boolean AS 'SELECT $1 = ($2 <> 0)' LANGUAGE SQL IMMUTABLE;
CREATE OPERATOR = (LEFTARG = boolean, RIGHTARG = integer, FUNCTION = bool_igual_int);
CREATE FUNCTION bool_diferente_int(boolean, integer) RETURNS boolean AS 'SELECT $1 <> ($2 <> 0)' LANGUAGE SQL IMMUTABLE;
CREATE OPERATOR <> (LEFTARG = boolean, RIGHTARG = integer, FUNCTION = bool_diferente_int);

CREATE TABLE ManualEscolar (Pk_ManualEscolar serial PRIMARY KEY, Titulo varchar, Editora varchar, Isbn varchar, Autores varchar,
  Codigo varchar, PrecoReferencia float8, Disciplina varchar, Fk_AnoEscolarRefer integer, EstaDisponivel boolean);
CREATE TABLE ManualEscolarAnoLetivo (Pk_ManualEscolarAnoLetivo serial PRIMARY KEY, Fk_ManualEscolar integer, AnoLectivo integer,
  Fk_EscolaAgrupamento integer, Fk_AnoEscolar integer, Recorrente boolean, Profissional boolean, Preco float8, UnidadesIniciais float8, Ativo boolean);
CREATE TABLE NomeAnoEscolar (Pk_NomeAnoEscolar serial PRIMARY KEY, Designacao varchar, NomeAbreviadoParaTurma varchar, Fk_NivelEnsino integer);
CREATE TABLE EscolasAgrupamento (Pk_EscolaAgrupamento serial PRIMARY KEY, Fk_Escola integer, NomeEscola varchar, Activa boolean);
CREATE TABLE EscolasAgrupamentoNivelEnsino (Pk_EscolasAgrupamentoNivelEnsino serial PRIMARY KEY, Fk_EscolaAgrupamento integer, Fk_NivelEnsino integer);
CREATE TABLE IdentAluno (Pk_IdentAluno serial PRIMARY KEY, Nome varchar, NumeroProcesso integer);
CREATE TABLE ManualEscolarAluno (Pk_ManualEscolarAluno serial PRIMARY KEY, Fk_ManualEscolarAnoLetivo integer, Data timestamp, Turma varchar,
  Fk_Estado integer, Valor float8, Subsidio boolean, Devolucao timestamp, NRegisto integer, Fk_Candidatura integer, Bolsa boolean);
CREATE TABLE Candidatura (Pk_Candidatura serial PRIMARY KEY, AnoLectivo integer, Fk_Aluno integer, Fk_Ano integer, Fk_Escalao integer,
  Fk_Escola integer, Fk_Matricula integer, Fk_Turma integer, MatriculaInovarAlunos boolean, MatriculaInovarProfissional boolean,
  NomeTurma varchar, Repetente boolean, SemLivros boolean, EmprestimoLivros boolean);
CREATE TABLE RegistoManualEntradaSaida (Pk_RegistoManualEntradaSaida serial PRIMARY KEY, Fk_ManualEscolarAnoLetivo integer,
  DataMovimento timestamp, TipoMovimento varchar, Quantidade integer);
CREATE TABLE EstadoManual (Pk_EstadoManual serial PRIMARY KEY, Descricao varchar, Activo boolean);
CREATE TABLE DistribuicaoManuaisPorEscalo (Pk_DistribuicaoManuaisPorEscaloes serial PRIMARY KEY, AnoLectivo integer, Fk_Manual integer,
  EscalaoA boolean, EscalaoB boolean, EscalaoPOPHA boolean, EscalaoPOPHB boolean);
CREATE TABLE Log (Pk_Log serial PRIMARY KEY, DescricaoLog varchar, Fk_TabelaRegisto integer, ValorInicial varchar, Alteracoes varchar,
  AnoEconomcio integer, AnoLetivo varchar, NomeFicheiro varchar, Ficheiro bytea, CreatedBy varchar);
CREATE TABLE LogEnsinoBasico (Pk_Log serial PRIMARY KEY, Ip varchar, Tipo varchar, Descricao varchar, Ficheiro bytea, NomeFicheiro varchar, CreatedBy varchar);
CREATE TABLE Turma (Pk_Turma serial PRIMARY KEY, Fk_Escola integer);
CREATE TABLE TurmaProfissional (Pk_Turma serial PRIMARY KEY, Fk_EscolaAgrupamento integer);
