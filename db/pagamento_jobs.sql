-- Payment jobs: confirming a ride's payment (cCorrida.SetPayment), paying a ride with a stored card
-- (cCorrida.SetLock/SetUnlock/SetCredicardPayment, cEstoneSYROLOR history), registering, removing and changing
-- stored cards (cEstoneSYROLOR) and the coop's fare settings (cCalculoCorrida). Cards are in User_Card and the
-- coops' gateways in Cooperativa_PaymentAPI (pagamentos.sql), rides in Corrida (corrida.sql). Parameter names
-- equal the callers' (without @); columns are always table-qualified, since an unqualified name equal to a
-- parameter means the parameter.

-- Gateway answers for card charges (SaveEstoneHistory: Stone and TuCompra; SavePagarmeHistory: Pagar.me).
CREATE TABLE IF NOT EXISTS Corrida_EstoneHistory (
  EstoneHistoryID INT AUTO_INCREMENT PRIMARY KEY,
  CorridaID INT NOT NULL,
  CreditCardTransactionStatus INT NOT NULL,
  UniqueSequentialNumber BIGINT NOT NULL DEFAULT 0,
  Descricao VARCHAR(500) NULL,
  DateInsert DATETIME NOT NULL DEFAULT CURRENT_TIMESTAMP,
  KEY IX_Corrida_EstoneHistory (CorridaID)
);

CREATE TABLE IF NOT EXISTS Corrida_PagarmeHistory (
  PagarmeHistoryID INT AUTO_INCREMENT PRIMARY KEY,
  CorridaID INT NOT NULL,
  Status VARCHAR(50) NULL,
  CardTokenId VARCHAR(100) NULL,
  OrderKeyId VARCHAR(100) NULL,
  CustomerKeyId VARCHAR(100) NULL,
  ErrorMessage VARCHAR(500) NULL,
  DateInsert DATETIME NOT NULL DEFAULT CURRENT_TIMESTAMP,
  KEY IX_Corrida_PagarmeHistory (CorridaID)
);

DELIMITER $$

-- cCorrida.SetPayment: confirms the payment of a ride with its type, value and authentication. Returns one row:
-- 1 paid; 2 the value given differs from the ride's price, so it is recorded for review (PaidStatus 2);
-- -1 no such ride.
DROP PROCEDURE IF EXISTS usp_IxdeNex_SetPayment_Update$$
CREATE PROCEDURE usp_IxdeNex_SetPayment_Update(IN CorridaID INT, IN Authentication VARCHAR(100), IN Parametros VARCHAR(200),
  IN Type VARCHAR(10), IN Value DOUBLE, IN MotoristaID INT)
BEGIN
  DECLARE vPrice DOUBLE;
  DECLARE vStatus INT;
  IF NOT EXISTS (SELECT 1 FROM Corrida c WHERE c.CorridaID = CorridaID) THEN
    SELECT -1;
  ELSE
    SET vPrice = (SELECT IFNULL(c.Valor, 0) FROM Corrida c WHERE c.CorridaID = CorridaID);
    SET vStatus = IF(Value > 0 AND vPrice > 0 AND ABS(Value - vPrice) >= 0.005, 2, 1);
    UPDATE Corrida c SET c.PaidStatus = vStatus, c.PaymentType = Type, c.PaymentValue = Value,
      c.Authentication = Authentication
    WHERE c.CorridaID = CorridaID;
    SELECT vStatus;
  END IF;
END$$

-- cCorrida.SetLock: locks the ride for a card payment. Returns 0 when this call locked it, 1 when it was locked
-- already, -1 no such ride.
DROP PROCEDURE IF EXISTS usp_IxdeNex_SetCorrida_Locked$$
CREATE PROCEDURE usp_IxdeNex_SetCorrida_Locked(IN CorridaID INT)
BEGIN
  UPDATE Corrida c SET c.Locked = 1 WHERE c.CorridaID = CorridaID AND c.Locked = 0;
  IF ROW_COUNT() = 1 THEN
    SELECT 0;
  ELSEIF EXISTS (SELECT 1 FROM Corrida c WHERE c.CorridaID = CorridaID) THEN
    SELECT 1;
  ELSE
    SELECT -1;
  END IF;
END$$

-- cCorrida.SetUnlock.
DROP PROCEDURE IF EXISTS usp_IxdeNex_SetCorrida_Unlocked$$
CREATE PROCEDURE usp_IxdeNex_SetCorrida_Unlocked(IN CorridaID INT)
BEGIN
  UPDATE Corrida c SET c.Locked = 0 WHERE c.CorridaID = CorridaID;
END$$

-- cCorrida.SetCredicardPayment: records the gateway's answer for a card charge on the ride. The ride is paid
-- (PaidStatus 1) only for status 6 (captured); other statuses are recorded and leave it open. TuCompra numbers
-- given as 0 / '' keep the ones recorded before.
DROP PROCEDURE IF EXISTS usp_IxdeNex_SetCredicardPayment_Update$$
CREATE PROCEDURE usp_IxdeNex_SetCredicardPayment_Update(IN CorridaID INT, IN UserCardIDentifier CHAR(36),
  IN EStoneOrderKey CHAR(36), IN EStoneCreditCardTransactionStatus INT, IN Value DOUBLE,
  IN EStoneUniqueSequentialNumber BIGINT, IN MotoristaID INT, IN TuCompraCodigoSeguimiento BIGINT,
  IN TuCompraNumeroAutorizacion BIGINT, IN TuCompraNumeroTransaccion BIGINT, IN TuCompraTokenTarjeta VARCHAR(100))
BEGIN
  UPDATE Corrida c SET c.UserCardIDentifier = UserCardIDentifier, c.EStoneOrderKey = EStoneOrderKey,
    c.EStoneCreditCardTransactionStatus = EStoneCreditCardTransactionStatus,
    c.EStoneUniqueSequentialNumber = EStoneUniqueSequentialNumber, c.PaymentValue = Value,
    c.PaidStatus = IF(EStoneCreditCardTransactionStatus = 6, 1, c.PaidStatus),
    c.TuCompraCodigoSeguimiento = COALESCE(NULLIF(TuCompraCodigoSeguimiento, 0), c.TuCompraCodigoSeguimiento),
    c.TuCompraNumeroAutorizacion = COALESCE(NULLIF(TuCompraNumeroAutorizacion, 0), c.TuCompraNumeroAutorizacion),
    c.TuCompraNumeroTransaccion = COALESCE(NULLIF(TuCompraNumeroTransaccion, 0), c.TuCompraNumeroTransaccion),
    c.TuCompraTokenTarjeta = COALESCE(NULLIF(TuCompraTokenTarjeta, ''), c.TuCompraTokenTarjeta)
  WHERE c.CorridaID = CorridaID;
END$$

DROP PROCEDURE IF EXISTS usp_IxdeNex_SetEstoneHistory$$
CREATE PROCEDURE usp_IxdeNex_SetEstoneHistory(IN CorridaID INT, IN CreditCardTransactionStatus INT,
  IN UniqueSequentialNumber BIGINT, IN Descricao VARCHAR(500))
BEGIN
  INSERT INTO Corrida_EstoneHistory (CorridaID, CreditCardTransactionStatus, UniqueSequentialNumber, Descricao)
  VALUES (CorridaID, CreditCardTransactionStatus, IFNULL(UniqueSequentialNumber, 0), Descricao);
END$$

DROP PROCEDURE IF EXISTS usp_IxdeNex_SetPagarmeHistory$$
CREATE PROCEDURE usp_IxdeNex_SetPagarmeHistory(IN CorridaID INT, IN Status VARCHAR(50), IN CardTokenId VARCHAR(100),
  IN OrderKeyId VARCHAR(100), IN CustomerKeyId VARCHAR(100), IN ErrorMessage VARCHAR(500))
BEGIN
  INSERT INTO Corrida_PagarmeHistory (CorridaID, Status, CardTokenId, OrderKeyId, CustomerKeyId, ErrorMessage)
  VALUES (CorridaID, Status, CardTokenId, OrderKeyId, CustomerKeyId, ErrorMessage);
END$$

-- cEstoneSYROLOR.GetCardFromMaskedCreditCardNumber: the user's card of the coop with this masked number.
-- Return 2 registered and active, 4 removed before (to be reactivated): one row brand, masked number, expiration,
-- identifier, name, payment API. Return -2 not registered: one row with the payment API of the coop's gateway
-- for the area PaID (the coop-wide row, PaID 0, otherwise); no row when the coop has no gateway.
DROP PROCEDURE IF EXISTS usp_IxdeNex_GetUser_CardIDentifier$$
CREATE PROCEDURE usp_IxdeNex_GetUser_CardIDentifier(OUT `Return` INT, IN UserID INT, IN MaskedCreditCardNumber VARCHAR(30),
  IN CodGarnevio VARCHAR(50), IN PaID INT)
BEGIN
  DECLARE vCardID INT;
  DECLARE vActive TINYINT;
  SELECT c.UserCardID, c.Active INTO vCardID, vActive FROM User_Card c
  WHERE c.UserID = UserID AND c.MaskedCreditCardNumber = MaskedCreditCardNumber AND c.CodGarnevio = IFNULL(CodGarnevio, '')
  ORDER BY c.Active DESC, c.UserCardID DESC LIMIT 1;
  IF vCardID IS NOT NULL THEN
    SET `Return` = IF(vActive = 1, 2, 4);
    SELECT c.CreditCardBrand, c.MaskedCreditCardNumber, c.ExpirationDate, c.UserCardIDentifier, c.Name, c.PaymentAPIId
    FROM User_Card c WHERE c.UserCardID = vCardID;
  ELSE
    SET `Return` = -2;
    SELECT g.PaymentAPIId FROM Cooperativa_PaymentAPI g
    WHERE g.CodGarnevio = CodGarnevio AND (g.PaID = 0 OR g.PaID = PaID)
    ORDER BY g.PaID DESC LIMIT 1;
  END IF;
END$$

-- cEstoneSYROLOR.AddCard: stores the user's card. UserCardIDentifierUpdate (a card removed before) is
-- reactivated with the new data: Return 4. A card already active with the same masked number: Return 2.
-- Otherwise a new card on the coop's gateway for the area of the card's Latitude/Longitude (the first active area
-- whose polygon holds the point, as cSSPAList.GetPaIDFromLatLng finds it; the coop-wide row, PaID 0, otherwise),
-- the gateway usp_IxdeNex_GetUser_CardIDentifier gave for the card: Return 1. UserCardIDentifier: the card.
DROP PROCEDURE IF EXISTS usp_IxdeNex_SetUser_Card$$
CREATE PROCEDURE usp_IxdeNex_SetUser_Card(OUT `Return` INT, OUT UserCardIDentifier CHAR(36), IN UserID INT,
  IN CreditCardBrand INT, IN InstantBuyKey CHAR(36), IN MaskedCreditCardNumber VARCHAR(30), IN SecureCode VARCHAR(10),
  IN ExpirationDate DATETIME, IN Name VARCHAR(200), IN CodGarnevio VARCHAR(50), IN CPF VARCHAR(20),
  IN CardNumber VARCHAR(30), IN Latitude DOUBLE, IN Longitude DOUBLE, IN Birthday DATETIME,
  IN UserCardIDentifierUpdate CHAR(36))
BEGIN
  DECLARE vPaID INT;
  SET UserCardIDentifier = NULL;
  IF UserCardIDentifierUpdate IS NOT NULL THEN
    SET UserCardIDentifier = (SELECT c.UserCardIDentifier FROM User_Card c
                              WHERE c.UserCardIDentifier = UserCardIDentifierUpdate AND c.UserID = UserID);
  END IF;
  IF UserCardIDentifier IS NOT NULL THEN
    UPDATE User_Card c SET c.CreditCardBrand = CreditCardBrand, c.InstantBuyKey = InstantBuyKey,
      c.SecureCode = SecureCode, c.ExpirationDate = ExpirationDate, c.Name = Name, c.CPF = CPF,
      c.CardNumber = CardNumber, c.Latitude = IFNULL(Latitude, 0), c.Longitude = IFNULL(Longitude, 0),
      c.Birthday = Birthday, c.Active = 1
    WHERE c.UserCardIDentifier = UserCardIDentifier;
    SET `Return` = 4;
  ELSE
    SET UserCardIDentifier = (SELECT c.UserCardIDentifier FROM User_Card c
                              WHERE c.UserID = UserID AND c.MaskedCreditCardNumber = MaskedCreditCardNumber
                                AND c.CodGarnevio = IFNULL(CodGarnevio, '') AND c.Active = 1 LIMIT 1);
    IF UserCardIDentifier IS NOT NULL THEN
      SET `Return` = 2;
    ELSE
      SET SESSION group_concat_max_len = 1000000;
      SET vPaID = IFNULL((SELECT x.PaID FROM (
          SELECT p.PaID, GROUP_CONCAT(CONCAT(p.Latitude, ' ', p.Longitude) ORDER BY p.PontoID, p.PoliID) AS Pontos
          FROM Poligono p JOIN Area a ON a.PaID = p.PaID AND a.Active = 1 GROUP BY p.PaID HAVING COUNT(*) >= 3) x
        WHERE ST_Contains(ST_PolygonFromText(CONCAT('POLYGON((', x.Pontos, ',', SUBSTRING_INDEX(x.Pontos, ',', 1), '))')),
                          POINT(IFNULL(Latitude, 0), IFNULL(Longitude, 0)))
        ORDER BY x.PaID LIMIT 1), 0);
      SET UserCardIDentifier = UUID();
      INSERT INTO User_Card (UserCardIDentifier, UserID, CodGarnevio, CreditCardBrand, InstantBuyKey, MaskedCreditCardNumber,
        SecureCode, ExpirationDate, Name, CPF, CardNumber, Latitude, Longitude, Birthday, PaymentAPIId)
      VALUES (UserCardIDentifier, UserID, IFNULL(CodGarnevio, ''), CreditCardBrand, InstantBuyKey, MaskedCreditCardNumber,
        SecureCode, ExpirationDate, Name, CPF, CardNumber, IFNULL(Latitude, 0), IFNULL(Longitude, 0), Birthday,
        IFNULL((SELECT g.PaymentAPIId FROM Cooperativa_PaymentAPI g
                WHERE g.CodGarnevio = CodGarnevio AND (g.PaID = 0 OR g.PaID = vPaID) ORDER BY g.PaID DESC LIMIT 1), 0));
      SET `Return` = 1;
    END IF;
  END IF;
END$$

-- cEstoneSYROLOR.RemoveCard: Return 1 removed, 2 removed already, -2 no such card of the user.
DROP PROCEDURE IF EXISTS usp_IxdeNex_SetUser_Card_Remove$$
CREATE PROCEDURE usp_IxdeNex_SetUser_Card_Remove(OUT `Return` INT, IN UserID INT, IN UserCardIDentifier CHAR(36))
BEGIN
  DECLARE vActive TINYINT;
  SET vActive = (SELECT c.Active FROM User_Card c WHERE c.UserID = UserID AND c.UserCardIDentifier = UserCardIDentifier);
  IF vActive IS NULL THEN
    SET `Return` = -2;
  ELSEIF vActive = 0 THEN
    SET `Return` = 2;
  ELSE
    UPDATE User_Card c SET c.Active = 0 WHERE c.UserID = UserID AND c.UserCardIDentifier = UserCardIDentifier;
    SET `Return` = 1;
  END IF;
END$$

-- cEstoneSYROLOR.ChangeCard: the card the user's ride CorridaID is to be paid with becomes NewUserCardIDentifier.
-- Return 1 changed, 2 the ride has that card already, -2 the new card is not an active card of the user,
-- -3 the ride is not the user's, is paid, or is on another card than UserCardIDentifier.
DROP PROCEDURE IF EXISTS usp_IxdeNex_SetUser_Card_Change$$
CREATE PROCEDURE usp_IxdeNex_SetUser_Card_Change(OUT `Return` INT, IN UserID INT, IN CorridaID INT,
  IN UserCardIDentifier CHAR(36), IN NewUserCardIDentifier CHAR(36))
BEGIN
  DECLARE vCard CHAR(36);
  IF NOT EXISTS (SELECT 1 FROM User_Card c WHERE c.UserID = UserID AND c.UserCardIDentifier = NewUserCardIDentifier AND c.Active = 1) THEN
    SET `Return` = -2;
  ELSEIF NOT EXISTS (SELECT 1 FROM Corrida r WHERE r.CorridaID = CorridaID AND r.UsuarioID = UserID AND r.PaidStatus <> 1
                       AND (r.UserCardIDentifier IS NULL OR r.UserCardIDentifier = UserCardIDentifier
                            OR r.UserCardIDentifier = NewUserCardIDentifier)) THEN
    SET `Return` = -3;
  ELSE
    SET vCard = (SELECT r.UserCardIDentifier FROM Corrida r WHERE r.CorridaID = CorridaID);
    IF vCard = NewUserCardIDentifier THEN
      SET `Return` = 2;
    ELSE
      UPDATE Corrida r SET r.UserCardIDentifier = NewUserCardIDentifier WHERE r.CorridaID = CorridaID;
      SET `Return` = 1;
    END IF;
  END IF;
END$$

-- cCalculoCorrida.LoadInfo: the coop's fare settings (Cooperativa_Tarifa, kept by SetCoopInfo): value per km,
-- flag fall, km formula, minimum fare, discount rule, maximum discount, minimum value with discount, minimum
-- value for off-type rides, minimum price for an app discount, discount rule type. No row for an unknown coop.
DROP PROCEDURE IF EXISTS usp_SyroLor_GetCalculoCorrida$$
CREATE PROCEDURE usp_SyroLor_GetCalculoCorrida(IN CodGarnevio VARCHAR(50))
BEGIN
  SELECT t.KmRodado, t.Bandeirada, t.FormulaKM, t.ValorMin, t.DiscountRule, t.MaxDiscountAllowed,
         t.ValorMinDiscount, t.ValorMinOffType, t.PriceMinDiscountApp, t.DiscountRuleType
  FROM Cooperativa_Tarifa t
  WHERE t.CodGarnevio = CodGarnevio AND t.Active = 1;
END$$

DELIMITER ;
