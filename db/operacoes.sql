-- Coop info and log lines sent by the coops' dispatch servers (operations jobs): cCoop.SetCoopInfo and
-- cCoop.SetLogInfo (IxdeNex.Business), called by SetCoopInfoTask / SetLogInfoTask (IxdeNex/Service.WebDispatch.vb).
-- Uses Cooperativa of cooperativa.sql, Cooperativa_Tarifa of pagamentos.sql and Cooperativa_App of
-- usuarios.sql. Parameters carry the callers' names without the @; a parameter the caller leaves out
-- is NULL. Columns are written with their table alias, because a bare name inside a procedure means
-- the parameter of that name.

-- The last contact of each coop's dispatch server: its version and what it sent last.
CREATE TABLE IF NOT EXISTS Cooperativa_ServerControl (
  CodGarnevio VARCHAR(50) NOT NULL PRIMARY KEY,
  SSSCVersion INT NOT NULL DEFAULT 0,
  SendType INT NOT NULL DEFAULT 0,
  MostraTelVTR INT NOT NULL DEFAULT 0,
  LinkSmsFollowDriver INT NOT NULL DEFAULT 0,
  DataAtualizacao DATETIME NOT NULL DEFAULT CURRENT_TIMESTAMP
);

-- Log lines sent by the dispatch servers (SetLogInfo).
CREATE TABLE IF NOT EXISTS Cooperativa_Log (
  LogID INT AUTO_INCREMENT PRIMARY KEY,
  CodGarnevio VARCHAR(50) NOT NULL,
  Info TEXT NULL,
  DataInclusao DATETIME NOT NULL DEFAULT CURRENT_TIMESTAMP,
  KEY IX_Cooperativa_Log_Cod (CodGarnevio)
);

DELIMITER $$

-- cCoop.SetCoopInfo: records the server's version; with SendType 1 (AllInfo) or 2 (OnlyPriceInfo)
-- also stores the coop's fares and discount rule (Cooperativa_Tarifa) and its app versions and
-- parameters (Cooperativa_App). Resp 'OK' when stored; another text when the coop is unknown.
DROP PROCEDURE IF EXISTS usp_GarnevioServerControl_SetCoopInfo$$
CREATE PROCEDURE usp_GarnevioServerControl_SetCoopInfo(OUT Resp VARCHAR(4000), IN CodGarnevio VARCHAR(50),
  IN SendType INT, IN SSSCVersion INT, IN Bandeirada DOUBLE, IN Bandeira1 DOUBLE, IN Bandeira2 DOUBLE,
  IN FormulaKm INT, IN KmRodado DOUBLE, IN ValorMin DOUBLE, IN ValorHora DOUBLE, IN UnidadeEspera DOUBLE,
  IN DistanciaUnidadeEspera DOUBLE, IN AdicionalNoturno DOUBLE, IN LandaVioParameterApp VARCHAR(500),
  IN LandaVioVersaoAndroid VARCHAR(20), IN LandaVioVersaoIOS VARCHAR(20), IN LandaVioObrigaAtualizacao INT,
  IN LandaVioMostraTelVTR INT, IN LinkSmsFollowDriver INT, IN DiscountRule INT, IN DiscountRuleType INT,
  IN MaxDiscountAllowed DOUBLE, IN ValorMinDiscount DOUBLE, IN ValorMinOffType DOUBLE, IN PriceMinDiscountApp DOUBLE)
BEGIN
  IF NOT EXISTS (SELECT 1 FROM Cooperativa co WHERE co.CodigoSS = CodGarnevio) THEN
    SET Resp = 'Cooperativa não encontrada';
  ELSE
    INSERT INTO Cooperativa_ServerControl (CodGarnevio, SSSCVersion, SendType, DataAtualizacao)
    VALUES (CodGarnevio, IFNULL(SSSCVersion, 0), IFNULL(SendType, 0), NOW())
    ON DUPLICATE KEY UPDATE SSSCVersion = VALUES(SSSCVersion), SendType = VALUES(SendType), DataAtualizacao = NOW();
    IF SendType IN (1, 2) THEN
      UPDATE Cooperativa_ServerControl sc SET sc.MostraTelVTR = IFNULL(LandaVioMostraTelVTR, 0),
             sc.LinkSmsFollowDriver = IFNULL(LinkSmsFollowDriver, 0)
      WHERE sc.CodGarnevio = CodGarnevio;
      INSERT INTO Cooperativa_Tarifa (CodGarnevio, Bandeirada, Bandeira1, Bandeira2, FormulaKM, KmRodado, ValorMin,
             ValorHora, UnidadeEspera, DistanciaUnidadeEspera, AdicionalNoturno, DiscountRule, DiscountRuleType,
             MaxDiscountAllowed, ValorMinDiscount, ValorMinOffType, PriceMinDiscountApp, Active)
      VALUES (CodGarnevio, IFNULL(Bandeirada, 0), IFNULL(Bandeira1, 0), IFNULL(Bandeira2, 0), IFNULL(FormulaKm, 0),
             IFNULL(KmRodado, 0), IFNULL(ValorMin, 0), IFNULL(ValorHora, 0), IFNULL(UnidadeEspera, 0),
             IFNULL(DistanciaUnidadeEspera, 0), IFNULL(AdicionalNoturno, 0), IFNULL(DiscountRule, 0),
             IFNULL(DiscountRuleType, 0), IFNULL(MaxDiscountAllowed, 0), IFNULL(ValorMinDiscount, 0),
             IFNULL(ValorMinOffType, 0), IFNULL(PriceMinDiscountApp, 0), 1)
      ON DUPLICATE KEY UPDATE Bandeirada = VALUES(Bandeirada), Bandeira1 = VALUES(Bandeira1), Bandeira2 = VALUES(Bandeira2),
             FormulaKM = VALUES(FormulaKM), KmRodado = VALUES(KmRodado), ValorMin = VALUES(ValorMin),
             ValorHora = VALUES(ValorHora), UnidadeEspera = VALUES(UnidadeEspera),
             DistanciaUnidadeEspera = VALUES(DistanciaUnidadeEspera), AdicionalNoturno = VALUES(AdicionalNoturno),
             DiscountRule = VALUES(DiscountRule), DiscountRuleType = VALUES(DiscountRuleType),
             MaxDiscountAllowed = VALUES(MaxDiscountAllowed), ValorMinDiscount = VALUES(ValorMinDiscount),
             ValorMinOffType = VALUES(ValorMinOffType), PriceMinDiscountApp = VALUES(PriceMinDiscountApp), Active = 1;
      INSERT INTO Cooperativa_App (CodigoSS, VersaoAndroid, VersaoIOS, ObrigaAtualizacao, Parametros)
      VALUES (CodGarnevio, IFNULL(LandaVioVersaoAndroid, ''), IFNULL(LandaVioVersaoIOS, ''),
              IFNULL(LandaVioObrigaAtualizacao, 0), IFNULL(LandaVioParameterApp, ''))
      ON DUPLICATE KEY UPDATE VersaoAndroid = VALUES(VersaoAndroid), VersaoIOS = VALUES(VersaoIOS),
             ObrigaAtualizacao = VALUES(ObrigaAtualizacao), Parametros = VALUES(Parametros);
    END IF;
    SET Resp = 'OK';
  END IF;
END$$

-- cCoop.SetLogInfo: stores one log line of the coop's dispatch server.
DROP PROCEDURE IF EXISTS usp_IxdeNex_SetLogInfo$$
CREATE PROCEDURE usp_IxdeNex_SetLogInfo(IN CodGarnevio VARCHAR(50), IN Info TEXT)
BEGIN
  INSERT INTO Cooperativa_Log (CodGarnevio, Info) VALUES (CodGarnevio, Info);
END$$

DELIMITER ;
