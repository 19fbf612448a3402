-- Procedures of the business classes clsCoopParameters, CorridaInfo and of Service.SetAvaliacaoTask.
-- They read the rides table Corrida (created with the ride schema, not here), using the columns
-- CorridaID, CorridaIDTarget, CorridaIDentifier, Celular, Telefone1, Telefone2, CodigoSS (as in usuarios.sql).
-- Parameter names equal the callers' (without @); columns are always table-qualified, since an
-- unqualified name equal to a parameter would mean the parameter.

-- The CooperativaID of a coop code (no row for an unknown code).
DROP PROCEDURE IF EXISTS usp_IxdeNex_GetCooperativaID;
DELIMITER $$
CREATE PROCEDURE usp_IxdeNex_GetCooperativaID(IN CodGarnevio VARCHAR(50))
BEGIN
  SELECT c.CooperativaID FROM Cooperativa c WHERE c.CodigoSS = CodGarnevio;
END$$
DELIMITER ;

-- A ride (source) and the ride it was passed on to (target; the source itself when it was not
-- passed on), given either ID: IDs, identifiers, cellphone, phone 1, phone 2 of each.
DROP PROCEDURE IF EXISTS usp_IxdeNex_GetCorridaInfo;
DELIMITER $$
CREATE PROCEDURE usp_IxdeNex_GetCorridaInfo(IN CorridaID INT)
BEGIN
  SELECT s.CorridaID, COALESCE(t.CorridaID, s.CorridaID),
         s.CorridaIDentifier, COALESCE(t.CorridaIDentifier, s.CorridaIDentifier),
         s.Celular, COALESCE(t.Celular, s.Celular),
         s.Telefone1, COALESCE(t.Telefone1, s.Telefone1),
         s.Telefone2, COALESCE(t.Telefone2, s.Telefone2)
  FROM Corrida s
  LEFT JOIN Corrida t ON t.CorridaID = s.CorridaIDTarget
  WHERE s.CorridaID = CorridaID OR s.CorridaIDTarget = CorridaID
  ORDER BY (s.CorridaID <> CorridaID) DESC
  LIMIT 1;
END$$
DELIMITER ;

-- Ratings of rides: one per ride and rater (Avaliador 1 = passenger); a new rating replaces it.
CREATE TABLE IF NOT EXISTS Corrida_Avaliacao (
  CorridaID INT NOT NULL,
  Avaliador INT NOT NULL,
  Pontuacao INT NOT NULL,
  Observacao VARCHAR(1000) NULL,
  DataHora DATETIME NOT NULL DEFAULT CURRENT_TIMESTAMP,
  PRIMARY KEY (CorridaID, Avaliador)
);

-- Saves a rating. Ret: 1 saved, -1 no such ride. CodGarnevio: the ride's coop code.
DROP PROCEDURE IF EXISTS usp_IxdeNex_SetAvaliacao_Insert;
DELIMITER $$
CREATE PROCEDURE usp_IxdeNex_SetAvaliacao_Insert(OUT Ret INT, OUT CodGarnevio VARCHAR(3), IN CorridaId INT,
  IN Pontuacao INT, IN Observacao VARCHAR(1000), IN Avaliador INT)
BEGIN
  SET Ret = -1;
  SET CodGarnevio = '';
  IF EXISTS (SELECT 1 FROM Corrida r WHERE r.CorridaID = CorridaId) THEN
    SELECT COALESCE(LEFT(r.CodigoSS, 3), '') INTO CodGarnevio FROM Corrida r WHERE r.CorridaID = CorridaId LIMIT 1;
    INSERT INTO Corrida_Avaliacao (CorridaID, Avaliador, Pontuacao, Observacao)
      VALUES (CorridaId, Avaliador, Pontuacao, Observacao)
      ON DUPLICATE KEY UPDATE Pontuacao = Pontuacao, Observacao = Observacao, DataHora = CURRENT_TIMESTAMP;
    SET Ret = 1;
  END IF;
END$$
DELIMITER ;
