-- Cooperatives (coops): the rows that ValidaCoopBloqueada, cCoop and the coop lookups read.
CREATE TABLE IF NOT EXISTS Cooperativa (
  CooperativaID INT AUTO_INCREMENT PRIMARY KEY,
  CodigoSS VARCHAR(50) NOT NULL UNIQUE,
  NomeFantasia VARCHAR(200) NOT NULL DEFAULT '',
  Telefone1 VARCHAR(50) NOT NULL DEFAULT '',
  Telefone2 VARCHAR(50) NOT NULL DEFAULT '',
  DisableMessage VARCHAR(500) NULL,
  DisableMessageD1 VARCHAR(500) NULL,
  DisableMessageD2 VARCHAR(500) NULL,
  Active TINYINT(1) NOT NULL DEFAULT 1,
  Cadastro_Empresa VARCHAR(200) NULL,
  -- Registration data (lugares.sql: Pessoa_Juridica), read by the full coop list.
  PessoaJuridicaID INT NULL
);

DROP PROCEDURE IF EXISTS usp_IxdeNex_ValidaCoopBloqueada;
DELIMITER $$
CREATE PROCEDURE usp_IxdeNex_ValidaCoopBloqueada(IN CodGarnevio VARCHAR(50))
BEGIN
  -- NULL messages come back as '' (the caller assigns them to strings, and '' gives its built-in texts).
  SELECT NomeFantasia, Telefone1, Telefone2, IFNULL(DisableMessage, ''), IFNULL(DisableMessageD1, ''), IFNULL(DisableMessageD2, ''), Active
  FROM Cooperativa WHERE CodigoSS = CodGarnevio;
END$$
DELIMITER ;
