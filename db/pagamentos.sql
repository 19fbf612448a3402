-- Stored cards, coop payment gateways, payment methods, cancellation reasons and coop fares:
-- the tables and procedures read by cEstoneCard, cEstoneCardList, cFormaPgtoList,
-- cMotivoCancelamentoList and cAreaInfo.

-- A user's stored cards (written by usp_IxdeNex_SetUser_Card; Active 0 = removed).
CREATE TABLE IF NOT EXISTS User_Card (
  UserCardID INT AUTO_INCREMENT PRIMARY KEY,
  UserCardIDentifier CHAR(36) NOT NULL UNIQUE,
  UserID INT NOT NULL,
  CodGarnevio VARCHAR(50) NOT NULL DEFAULT '',
  CreditCardBrand INT NOT NULL DEFAULT 0,
  InstantBuyKey CHAR(36) NULL,
  MaskedCreditCardNumber VARCHAR(30) NOT NULL DEFAULT '',
  SecureCode VARCHAR(10) NULL,
  ExpirationDate DATETIME NOT NULL,
  Name VARCHAR(200) NULL,
  CPF VARCHAR(20) NULL,
  CardNumber VARCHAR(30) NULL,
  Latitude DOUBLE NOT NULL DEFAULT 0,
  Longitude DOUBLE NOT NULL DEFAULT 0,
  Birthday DATETIME NULL,
  PaymentAPIId INT NOT NULL DEFAULT 0,
  Active TINYINT(1) NOT NULL DEFAULT 1,
  DateInsert DATETIME NOT NULL DEFAULT CURRENT_TIMESTAMP,
  KEY IX_User_Card_UserID (UserID)
);

-- The payment gateway of a coop, per area (PaID 0 = every area). PaymentAPIId as in
-- cEstoneCard.PaymentAPIIdEnum: 1 EStone, 2 TuCompra, 3 PagarMe, 4 LinkAndCar, 5 Mundipagg.
CREATE TABLE IF NOT EXISTS Cooperativa_PaymentAPI (
  CooperativaPaymentAPIID INT AUTO_INCREMENT PRIMARY KEY,
  CodGarnevio VARCHAR(50) NOT NULL,
  PaID INT NOT NULL DEFAULT 0,
  PaymentAPIId INT NOT NULL,
  PreAuthorization TINYINT(1) NOT NULL DEFAULT 0,
  EStoneMessage VARCHAR(100) NULL,
  EStoneMerchantKey CHAR(36) NULL,
  PagarmePrivateApiKey VARCHAR(200) NULL,
  PagarmePublicApiKey VARCHAR(200) NULL,
  UNIQUE KEY UX_Cooperativa_PaymentAPI (CodGarnevio, PaID, PaymentAPIId)
);

-- Payment methods of a coop. One row per method and off-type mode; PaID 0 = every area,
-- CarType 0 = every car type.
CREATE TABLE IF NOT EXISTS FormaPgto_Coop (
  FormaPgtoCoopID INT AUTO_INCREMENT PRIMARY KEY,
  CodGarnevio VARCHAR(50) NOT NULL,
  PaID INT NOT NULL DEFAULT 0,
  CarType INT NOT NULL DEFAULT 0,
  Sigla VARCHAR(10) NOT NULL,
  Descricao VARCHAR(200) NOT NULL,
  Descricao_EN VARCHAR(200) NULL,
  Descricao_ES VARCHAR(200) NULL,
  RestExtra VARCHAR(200) NULL,
  Prioridade INT NOT NULL DEFAULT 0,
  DisableOFFType TINYINT(1) NOT NULL DEFAULT 1,
  OffTypeValue VARCHAR(50) NULL,
  OffTypeDetail VARCHAR(500) NULL,
  Active TINYINT(1) NOT NULL DEFAULT 1,
  KEY IX_FormaPgto_Coop (CodGarnevio)
);

-- Ride-cancellation reasons. CodGarnevio '' = every coop, PaID 0 = every area.
CREATE TABLE IF NOT EXISTS MotivoCancelamento (
  MotivoCancelamentoID INT AUTO_INCREMENT PRIMARY KEY,
  CodGarnevio VARCHAR(50) NOT NULL DEFAULT '',
  PaID INT NOT NULL DEFAULT 0,
  Descricao VARCHAR(200) NOT NULL,
  Descricao_EN VARCHAR(200) NULL,
  Descricao_ES VARCHAR(200) NULL,
  Prioridade INT NOT NULL DEFAULT 0,
  Active TINYINT(1) NOT NULL DEFAULT 1
);

-- A coop's own fare settings (the price part of SetCoopInfo), used when dispatch has no area
-- configuration.
CREATE TABLE IF NOT EXISTS Cooperativa_Tarifa (
  CodGarnevio VARCHAR(50) NOT NULL PRIMARY KEY,
  Bandeirada DOUBLE NOT NULL DEFAULT 0,
  Bandeira1 DOUBLE NOT NULL DEFAULT 0,
  Bandeira2 DOUBLE NOT NULL DEFAULT 0,
  FormulaKM INT NOT NULL DEFAULT 0,
  KmRodado DOUBLE NOT NULL DEFAULT 0,
  TempoParado DOUBLE NOT NULL DEFAULT 0,
  ValorMin DOUBLE NOT NULL DEFAULT 0,
  ValorMinOffType DOUBLE NOT NULL DEFAULT 0,
  ValorHora DOUBLE NOT NULL DEFAULT 0,
  ValorMinDiscount DOUBLE NOT NULL DEFAULT 0,
  OFFTypeIDBlock VARCHAR(200) NULL,
  UnidadeEspera INT NOT NULL DEFAULT 0,
  DistanciaUnidadeEspera INT NOT NULL DEFAULT 0,
  AdicionalNoturno DOUBLE NOT NULL DEFAULT 0,
  DiscountRule INT NOT NULL DEFAULT 0,
  DiscountRuleType INT NOT NULL DEFAULT 0,
  MaxDiscountAllowed DOUBLE NOT NULL DEFAULT 0,
  PriceMinDiscountApp DOUBLE NOT NULL DEFAULT 0,
  Active TINYINT(1) NOT NULL DEFAULT 1
);

-- cEstoneCard.GetUserCard: the user's active card with the gateway settings of the coop for
-- that card's gateway; with the empty identifier only the coop's gateway settings (card
-- columns NULL). Area rows (PaID) win over the coop-wide row (PaID 0).
DROP PROCEDURE IF EXISTS usp_IxdeNex_GetUser_Card;
DELIMITER $$
CREATE PROCEDURE usp_IxdeNex_GetUser_Card(IN UserID INT, IN UserCardIDentifier CHAR(36), IN CodGarnevio VARCHAR(50), IN PaID INT)
BEGIN
  IF UserCardIDentifier IS NULL OR UserCardIDentifier = '' OR UserCardIDentifier = '00000000-0000-0000-0000-000000000000' THEN
    SELECT NULL, NULL, NULL, NULL, NULL, g.PaymentAPIId, NULL, NULL, NULL, NULL, NULL,
           g.PreAuthorization, g.EStoneMessage, g.EStoneMerchantKey, g.PagarmePrivateApiKey, g.PagarmePublicApiKey
    FROM Cooperativa_PaymentAPI g
    WHERE UserID > 0 AND g.CodGarnevio = CodGarnevio AND (g.PaID = 0 OR g.PaID = PaID)
    ORDER BY g.PaID DESC
    LIMIT 1;
  ELSE
    SELECT c.CreditCardBrand, c.MaskedCreditCardNumber, c.ExpirationDate, c.UserCardIDentifier, c.Name,
           c.PaymentAPIId, c.InstantBuyKey, c.SecureCode, c.CPF, c.CardNumber, c.Birthday,
           g.PreAuthorization, g.EStoneMessage, g.EStoneMerchantKey, g.PagarmePrivateApiKey, g.PagarmePublicApiKey
    FROM User_Card c
    LEFT JOIN Cooperativa_PaymentAPI g
      ON g.CodGarnevio = CodGarnevio AND g.PaymentAPIId = c.PaymentAPIId AND (g.PaID = 0 OR g.PaID = PaID)
    WHERE c.UserID = UserID AND c.UserCardIDentifier = UserCardIDentifier AND c.Active = 1
    ORDER BY g.PaID DESC
    LIMIT 1;
  END IF;
END$$
DELIMITER ;

-- cEstoneCardList.GetUserCardList: the user's active cards of the coop (every coop when the
-- code is empty), newest first. Columns as usp_IxdeNex_GetUser_CardIDentifier.
DROP PROCEDURE IF EXISTS usp_IxdeNex_GetUser_CardList;
DELIMITER $$
CREATE PROCEDURE usp_IxdeNex_GetUser_CardList(IN UserID INT, IN CodGarnevio VARCHAR(50))
BEGIN
  SELECT c.CreditCardBrand, c.MaskedCreditCardNumber, c.ExpirationDate, c.UserCardIDentifier, c.Name, c.PaymentAPIId
  FROM User_Card c
  WHERE c.UserID = UserID AND c.Active = 1
    AND (IFNULL(CodGarnevio, '') = '' OR c.CodGarnevio = CodGarnevio)
  ORDER BY c.DateInsert DESC, c.UserCardID DESC;
END$$
DELIMITER ;

-- cFormaPgtoList.LoadInfo: the coop's methods for the area (PaID or the origin area) and car
-- type, description in the caller's language, by priority. UserID, Source and PaIDDestiny
-- are accepted and not used.
DROP PROCEDURE IF EXISTS usp_IxdeNex_GetFormaPgtoList;
DELIMITER $$
CREATE PROCEDURE usp_IxdeNex_GetFormaPgtoList(IN CodGarnevio VARCHAR(50), IN PaID INT, IN UserID INT, IN LanguageTag VARCHAR(10), IN CarType INT, IN Source VARCHAR(200), IN PaIDOrigin INT, IN PaIDDestiny INT)
BEGIN
  SELECT f.Sigla,
         CASE WHEN LOWER(IFNULL(LanguageTag, '')) LIKE 'en%' THEN COALESCE(NULLIF(f.Descricao_EN, ''), f.Descricao)
              WHEN LOWER(IFNULL(LanguageTag, '')) LIKE 'es%' THEN COALESCE(NULLIF(f.Descricao_ES, ''), f.Descricao)
              ELSE f.Descricao END,
         f.RestExtra, f.Prioridade, f.DisableOFFType, f.OffTypeValue, f.OffTypeDetail
  FROM FormaPgto_Coop f
  WHERE f.CodGarnevio = CodGarnevio AND f.Active = 1
    AND (f.PaID = 0 OR f.PaID = PaID OR f.PaID = PaIDOrigin)
    AND (f.CarType = 0 OR f.CarType = CarType)
  ORDER BY f.Prioridade, f.Sigla, f.FormaPgtoCoopID;
END$$
DELIMITER ;

-- cMotivoCancelamentoList.LoadInfo: the reasons of the coop (and the common ones) for the
-- area, in the caller's language, by priority. UserID is accepted and not used.
DROP PROCEDURE IF EXISTS usp_IxdeNex_GetMotivoCancelamentoList;
DELIMITER $$
CREATE PROCEDURE usp_IxdeNex_GetMotivoCancelamentoList(IN CodGarnevio VARCHAR(50), IN PaID INT, IN UserID INT, IN LanguageTag VARCHAR(10))
BEGIN
  SELECT m.MotivoCancelamentoID,
         CASE WHEN LOWER(IFNULL(LanguageTag, '')) LIKE 'en%' THEN COALESCE(NULLIF(m.Descricao_EN, ''), m.Descricao)
              WHEN LOWER(IFNULL(LanguageTag, '')) LIKE 'es%' THEN COALESCE(NULLIF(m.Descricao_ES, ''), m.Descricao)
              ELSE m.Descricao END,
         m.Prioridade
  FROM MotivoCancelamento m
  WHERE m.Active = 1 AND (m.CodGarnevio = '' OR m.CodGarnevio = CodGarnevio)
    AND (m.PaID = 0 OR m.PaID = PaID)
  ORDER BY m.Prioridade, m.MotivoCancelamentoID;
END$$
DELIMITER ;

-- cAreaInfo: the coop's own fare settings.
DROP PROCEDURE IF EXISTS usp_IxdeNex_GetAreaInfo;
DELIMITER $$
CREATE PROCEDURE usp_IxdeNex_GetAreaInfo(IN CodGarnevio VARCHAR(50))
BEGIN
  SELECT t.Bandeirada, t.Bandeira1, t.Bandeira2, t.FormulaKM, t.TempoParado, t.ValorMin, t.ValorMinOffType,
         t.ValorHora, t.ValorMinDiscount, t.OFFTypeIDBlock, t.UnidadeEspera, t.DistanciaUnidadeEspera, t.AdicionalNoturno
  FROM Cooperativa_Tarifa t
  WHERE t.CodGarnevio = CodGarnevio AND t.Active = 1;
END$$
DELIMITER ;
