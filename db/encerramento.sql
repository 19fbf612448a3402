-- Ending and reviewing rides: finishing (setFinallyDispatchTask), cancelling (setCancelCorridaTask,
-- setCancelCorridaInternal) and the coop pool reports (selectInfoSyrolorTask). Rides are in Corrida (corrida.sql),
-- cancellation reasons in MotivoCancelamento (pagamentos.sql). Parameter names equal the callers' (without @);
-- columns are always table-qualified, since an unqualified name equal to a parameter means the parameter.
-- LanguageCodeID, as the callers read it: 1 Portuguese (default), 2 Spanish, 3 English.

DELIMITER $$

-- Finishes a ride (FlgStatus 'Z') with the prices given, and its round-trip ride CorridaIDTarget when given.
-- Ret: 1 finished, 0 no such ride or the ride was cancelled.
DROP PROCEDURE IF EXISTS usp_IxdeNex_SetDispatchFinally_Update$$
CREATE PROCEDURE usp_IxdeNex_SetDispatchFinally_Update(OUT Ret INT, OUT LanguageCodeID INT, IN CorridaID INT,
  IN Price DOUBLE, IN PriceFull DOUBLE, IN Discount DOUBLE, IN LanguageTag VARCHAR(10), IN CorridaIDTarget VARCHAR(20))
BEGIN
  SET LanguageCodeID = CASE WHEN LOWER(IFNULL(LanguageTag, '')) LIKE 'es%' THEN 2
                            WHEN LOWER(IFNULL(LanguageTag, '')) LIKE 'en%' THEN 3 ELSE 1 END;
  SET Ret = 0;
  IF EXISTS (SELECT 1 FROM Corrida c WHERE c.CorridaID = CorridaID AND c.FlgStatus NOT IN ('C', 'Q')) THEN
    UPDATE Corrida c SET c.FlgStatus = 'Z', c.Valor = Price, c.ValorCheio = PriceFull, c.Desconto = Discount
      WHERE c.FlgStatus NOT IN ('C', 'Q')
        AND (c.CorridaID = CorridaID OR (CorridaIDTarget IS NOT NULL AND c.CorridaID = CorridaIDTarget));
    SET Ret = 1;
  END IF;
END$$

-- Cancels a ride (FlgStatus 'C') and the ride it was passed on to (CorridaIDTarget, when given).
-- Ret: 1 cancelled, 0 no such ride or it had already ended (Z) or been cancelled (C, Q).
-- Descricao: the reason MotivoCancelamentoId in the caller's language (NULL without one); CodGarnevio: the ride's coop.
DROP PROCEDURE IF EXISTS usp_IxdeNex_SetCorrida_Cancel$$
CREATE PROCEDURE usp_IxdeNex_SetCorrida_Cancel(OUT Ret INT, OUT LanguageCodeID INT, OUT Descricao VARCHAR(256),
  OUT CodGarnevio VARCHAR(3), IN CorridaID INT, IN LanguageTag VARCHAR(10), IN MotivoCancelamentoId INT,
  IN CorridaIDTarget VARCHAR(20))
BEGIN
  SET LanguageCodeID = CASE WHEN LOWER(IFNULL(LanguageTag, '')) LIKE 'es%' THEN 2
                            WHEN LOWER(IFNULL(LanguageTag, '')) LIKE 'en%' THEN 3 ELSE 1 END;
  SET Ret = 0;
  SET Descricao = NULL;
  SET CodGarnevio = NULL;
  IF EXISTS (SELECT 1 FROM Corrida c WHERE c.CorridaID = CorridaID AND c.FlgStatus NOT IN ('Z', 'C', 'Q')) THEN
    SELECT LEFT(c.CodigoSS, 3) INTO CodGarnevio FROM Corrida c WHERE c.CorridaID = CorridaID;
    SELECT CASE LanguageCodeID WHEN 3 THEN COALESCE(NULLIF(m.Descricao_EN, ''), m.Descricao)
                               WHEN 2 THEN COALESCE(NULLIF(m.Descricao_ES, ''), m.Descricao)
                               ELSE m.Descricao END
      INTO Descricao FROM MotivoCancelamento m WHERE m.MotivoCancelamentoID = MotivoCancelamentoId LIMIT 1;
    UPDATE Corrida c SET c.FlgStatus = 'C'
      WHERE c.FlgStatus NOT IN ('Z', 'C', 'Q')
        AND (c.CorridaID = CorridaID OR (CorridaIDTarget IS NOT NULL AND c.CorridaID = CorridaIDTarget));
    SET Ret = 1;
  END IF;
END$$

-- Coop pool reports: rides a coop passed on to another coop (the source ride's CorridaIDTarget is the other
-- coop's ride), asked between DataIni and DataFim. Columns: ticket (source ride), source OS (Numcham), source coop,
-- target OS, car that took it (target Titulo), target coop, request time, target status. Coop '' = every coop,
-- Vtr '' = every car.
DROP PROCEDURE IF EXISTS usp_SyroLor_CorridasAll$$
CREATE PROCEDURE usp_SyroLor_CorridasAll(IN DataIni VARCHAR(20), IN DataFim VARCHAR(20), IN Coop VARCHAR(50), IN Vtr VARCHAR(20))
BEGIN
  CALL usp_SyroLor_Corridas_Pool(DataIni, DataFim, Coop, Vtr, 3);
END$$

-- Received: passed on to Coop by other coops.
DROP PROCEDURE IF EXISTS usp_SyroLor_CorridasRecebidas$$
CREATE PROCEDURE usp_SyroLor_CorridasRecebidas(IN DataIni VARCHAR(20), IN DataFim VARCHAR(20), IN Coop VARCHAR(50), IN Vtr VARCHAR(20))
BEGIN
  CALL usp_SyroLor_Corridas_Pool(DataIni, DataFim, Coop, Vtr, 0);
END$$

-- Covered: Coop's rides that a car of the other coop took.
DROP PROCEDURE IF EXISTS usp_SyroLor_CorridasCobertas$$
CREATE PROCEDURE usp_SyroLor_CorridasCobertas(IN DataIni VARCHAR(20), IN DataFim VARCHAR(20), IN Coop VARCHAR(50), IN Vtr VARCHAR(20))
BEGIN
  CALL usp_SyroLor_Corridas_Pool(DataIni, DataFim, Coop, Vtr, 1);
END$$

-- Not covered: Coop's rides that no car of the other coop took.
DROP PROCEDURE IF EXISTS usp_SyroLor_CorridasNaoCobertas$$
CREATE PROCEDURE usp_SyroLor_CorridasNaoCobertas(IN DataIni VARCHAR(20), IN DataFim VARCHAR(20), IN Coop VARCHAR(50), IN Vtr VARCHAR(20))
BEGIN
  CALL usp_SyroLor_Corridas_Pool(DataIni, DataFim, Coop, Vtr, 2);
END$$

-- The four reports above; Tipo as selectInfoSyrolorTask's sTipo (0 received, 1 covered, 2 not covered, 3 all).
DROP PROCEDURE IF EXISTS usp_SyroLor_Corridas_Pool$$
CREATE PROCEDURE usp_SyroLor_Corridas_Pool(IN DataIni VARCHAR(20), IN DataFim VARCHAR(20), IN Coop VARCHAR(50), IN Vtr VARCHAR(20), IN Tipo INT)
BEGIN
  SELECT s.CorridaID, s.Numcham, s.CodigoSS, t.Numcham, t.Titulo, t.CodigoSS,
         DATE_FORMAT(s.DataSolic, '%Y-%m-%d %H:%i:%s'), t.FlgStatus
  FROM Corrida s
  JOIN Corrida t ON t.CorridaID = s.CorridaIDTarget AND t.CorridaID <> s.CorridaID
  WHERE IFNULL(t.CodigoSS, '') <> IFNULL(s.CodigoSS, '')
    AND s.DataSolic BETWEEN CAST(DataIni AS DATETIME) AND CAST(DataFim AS DATETIME)
    AND (IFNULL(Vtr, '') = '' OR t.Titulo = Vtr)
    AND CASE Tipo
          WHEN 0 THEN IFNULL(Coop, '') = '' OR t.CodigoSS = Coop
          WHEN 1 THEN (IFNULL(Coop, '') = '' OR s.CodigoSS = Coop) AND IFNULL(t.Titulo, '') <> ''
          WHEN 2 THEN (IFNULL(Coop, '') = '' OR s.CodigoSS = Coop) AND IFNULL(t.Titulo, '') = ''
          ELSE IFNULL(Coop, '') = '' OR s.CodigoSS = Coop OR t.CodigoSS = Coop
        END
  ORDER BY s.DataSolic, s.CorridaID;
END$$

DELIMITER ;
