-- Ride requests: the ride the app asks for (getTaxiPostWithSSCode, Service.svc.TaxiDispatch.vb) and the request of a coop
-- group that its members share (getTaxiPostGrupo, Service.vbHIDE.vb). Rides are in Corrida (corrida.sql), sessions
-- in User_Session (usuarios.sql). Parameter names equal the callers' (without @); columns are always
-- table-qualified, since an unqualified name equal to a parameter means the parameter. Every parameter the callers
-- send is declared; those the table has no column for are accepted and not kept.

DELIMITER $$

-- A ride of the account logged in with session Token, for cooperative AppCompany, waiting for a car (FlgStatus 'A'),
-- with the origin (Origem, ServicoOrigem) of the app the account last logged in from (User.SistemaOP: 1 Android -> 2,
-- 2 iOS -> 3; 0 when unknown).
-- Ret 1 saved (RetID the new CorridaID, RetMsg the text shown until the cooperative answers), -1 no open session.
-- RestExtraValue: no extra restriction (''); OFFTypeValue: the OFFType given, which the caller then sends on.
-- DatePrevision/QTRSolic are 1900-01-01 when not given: the request time is then now, and a forecast only later
-- than the request time makes a scheduled ride.
DROP PROCEDURE IF EXISTS usp_IxdeNex_SetDispachRegistration_Insert_sPC$$
CREATE PROCEDURE usp_IxdeNex_SetDispachRegistration_Insert_sPC(OUT Ret INT, OUT RetID INT, OUT RetMsg VARCHAR(200),
  IN Token VARCHAR(100), IN Passenger VARCHAR(200), IN Address VARCHAR(300), IN Address_Number VARCHAR(20),
  IN Address_Complement VARCHAR(100), IN Address_Reference VARCHAR(300), IN Neighborhood VARCHAR(100),
  IN City VARCHAR(100), IN Phone_1 VARCHAR(50), IN Phone_2 VARCHAR(50), IN Cellphone VARCHAR(50),
  IN Destiny VARCHAR(300), IN Voucher VARCHAR(50), IN CodeClintVoucher VARCHAR(50), IN Payment VARCHAR(10),
  IN CC VARCHAR(100), IN Registration VARCHAR(100), IN DatePrevision DATETIME, IN QTRSolic DATETIME,
  IN Lat VARCHAR(30), IN Lng VARCHAR(30), IN CodCoop INT, IN CompanyID INT, IN Proprio INT,
  IN CodeBusinessETicket VARCHAR(50), IN PwsETicket VARCHAR(50), IN PromoCode VARCHAR(50),
  IN LatDestiny DOUBLE, IN LngDestiny DOUBLE, IN CarType INT, IN OFFType VARCHAR(256),
  IN RestrictionSGC VARCHAR(500), IN Restrictions VARCHAR(500), IN RequiredFields VARCHAR(500),
  IN AppCompany VARCHAR(50), IN State VARCHAR(50), IN EstimatedValueInCents INT,
  IN DataHoraPrevUTC DATETIME, IN DataHoraQTRSolicUTC DATETIME, IN Prog TINYINT,
  OUT RestExtraValue VARCHAR(100), OUT OFFTypeValue VARCHAR(256),
  IN UserCardIDentifier CHAR(36), IN EStoneOrderKey CHAR(36), IN EStoneCreditCardTransactionStatus INT,
  IN PagarmeOrderKeyId VARCHAR(100), IN PagarmeOrdeStatus VARCHAR(50), IN LanguageTag VARCHAR(10),
  IN PaID VARCHAR(20), IN FixedPrice TINYINT, IN CasoContrato VARCHAR(200), IN Motivo VARCHAR(200),
  IN CorridaDestino LONGTEXT, IN EstimateValueApp VARCHAR(50))
BEGIN
  DECLARE vUserID INT DEFAULT NULL;
  DECLARE vSolic DATETIME;
  SELECT s.UserID INTO vUserID FROM User_Session s WHERE s.Token = Token AND s.Active = 1 LIMIT 1;
  SET RetID = 0, RestExtraValue = '', OFFTypeValue = IFNULL(OFFType, '');
  IF vUserID IS NULL THEN
    SET Ret = -1, RetMsg = 'Sessão inválida';
  ELSE
    SET vSolic = IF(QTRSolic IS NULL OR YEAR(QTRSolic) <= 1900, NOW(), QTRSolic);
    INSERT INTO Corrida (CorridaIDentifier, UsuarioID, CodigoSS, Passageiro, Celular, Telefone1, Telefone2, Endereco,
                         Numero, Complemento, Bairro, Cidade, Estado, Referencia, Latitude, Longitude, Destino,
                         LatitudeDestino, LongitudeDestino, FormaPgto, FlgStatus, DataSolic, DataPrev,
                         UserCardIDentifier, EStoneOrderKey, EStoneCreditCardTransactionStatus, EmpresaID, Origem)
    VALUES (NEWID(), vUserID, AppCompany, Passenger, Cellphone, Phone_1, Phone_2, Address,
            Address_Number, Address_Complement, Neighborhood, City, State, Address_Reference, Lat, Lng, Destiny,
            CAST(IFNULL(LatDestiny, 0) AS CHAR), CAST(IFNULL(LngDestiny, 0) AS CHAR), Payment, 'A', vSolic,
            IF(DatePrevision > vSolic, DatePrevision, NULL),
            UserCardIDentifier, EStoneOrderKey, IFNULL(EStoneCreditCardTransactionStatus, 0), IFNULL(CompanyID, 0),
            (SELECT CASE u.SistemaOP WHEN 1 THEN 2 WHEN 2 THEN 3 ELSE 0 END FROM `User` u WHERE u.UserID = vUserID));
    SET RetID = LAST_INSERT_ID(), Ret = 1, RetMsg = 'Solicitação enviada com sucesso';
  END IF;
END$$

-- A request of coop group GrupoCod (the ride's CodigoSS; Origin 4), from the account logged in with session Token,
-- for the group's cooperatives to take. Ret: the new CorridaID (the request's code), or -1 with no open session;
-- RetMsg/RetMsgD1/RetMsgD2 are left empty on success, so the caller gives its own texts.
DROP PROCEDURE IF EXISTS usp_SyroLor_POOL_SetDispachRegistration_Insert_Spc$$
CREATE PROCEDURE usp_SyroLor_POOL_SetDispachRegistration_Insert_Spc(OUT Ret INT, OUT RetMsg VARCHAR(4000),
  OUT RetMsgD1 VARCHAR(4000), OUT RetMsgD2 VARCHAR(4000),
  IN Token VARCHAR(100), IN Passenger VARCHAR(200), IN Address VARCHAR(300), IN Address_Number VARCHAR(20),
  IN Address_Complement VARCHAR(100), IN Address_Reference VARCHAR(300), IN Neighborhood VARCHAR(100),
  IN City VARCHAR(100), IN Phone_1 VARCHAR(50), IN Phone_2 VARCHAR(50), IN Cellphone VARCHAR(50),
  IN Destiny VARCHAR(300), IN Voucher VARCHAR(50), IN CodeClintVoucher VARCHAR(50), IN Payment VARCHAR(10),
  IN CC VARCHAR(100), IN Registration VARCHAR(100), IN DatePrevision DATETIME, IN QTRSolic DATETIME,
  IN Lat DOUBLE, IN Lng DOUBLE, IN CodCoop VARCHAR(50), IN CompanyID INT, IN Numcham INT, IN Origin INT,
  IN GrupoCod VARCHAR(50), IN CodeBusinessETicket VARCHAR(50), IN PwsETicket VARCHAR(50), IN PromoCode VARCHAR(50),
  IN LatDestiny DOUBLE, IN LngDestiny DOUBLE, IN CarType INT, IN OFFType VARCHAR(256),
  IN RestrictionSGC VARCHAR(500), IN Restrictions VARCHAR(500), IN RequiredFields VARCHAR(500),
  IN EstimatedValueInCents INT, IN ForceRequest INT, IN MinCarYear INT, IN MinDriverEvaluation INT,
  IN EstimatedTime INT, IN EstimatedDistance INT, IN DataHoraPrevUTC DATETIME, IN DataHoraQTRSolicUTC DATETIME,
  IN Prog TINYINT, IN UserCardIDentifier CHAR(36), IN EStoneOrderKey CHAR(36),
  IN EStoneCreditCardTransactionStatus INT, IN PagarmeOrderKeyId VARCHAR(100), IN PagarmeOrdeStatus VARCHAR(50),
  IN AppCompany VARCHAR(50), IN State VARCHAR(50), IN LanguageTag VARCHAR(10), IN PaID VARCHAR(20),
  IN FixedPrice TINYINT, IN CasoContrato VARCHAR(200), IN Motivo VARCHAR(200), IN CorridaDestino LONGTEXT,
  IN EstimateValueApp VARCHAR(50))
BEGIN
  DECLARE vUserID INT DEFAULT NULL;
  DECLARE vSolic DATETIME;
  SELECT s.UserID INTO vUserID FROM User_Session s WHERE s.Token = Token AND s.Active = 1 LIMIT 1;
  SET RetMsg = '', RetMsgD1 = '', RetMsgD2 = '';
  IF vUserID IS NULL THEN
    SET Ret = -1, RetMsg = 'Sessão inválida', RetMsgD1 = 'Invalid session', RetMsgD2 = 'Sesión inválida';
  ELSE
    SET vSolic = IF(QTRSolic IS NULL OR YEAR(QTRSolic) <= 1900, NOW(), QTRSolic);
    INSERT INTO Corrida (CorridaIDentifier, UsuarioID, CodigoSS, Passageiro, Celular, Telefone1, Telefone2, Endereco,
                         Numero, Complemento, Bairro, Cidade, Estado, Referencia, Latitude, Longitude, Destino,
                         LatitudeDestino, LongitudeDestino, FormaPgto, FlgStatus, DataSolic, DataPrev, Numcham, Origem,
                         UserCardIDentifier, EStoneOrderKey, EStoneCreditCardTransactionStatus, EmpresaID)
    VALUES (NEWID(), vUserID, GrupoCod, Passenger, Cellphone, Phone_1, Phone_2, Address,
            Address_Number, Address_Complement, Neighborhood, City, State, Address_Reference,
            CAST(IFNULL(Lat, 0) AS CHAR), CAST(IFNULL(Lng, 0) AS CHAR), Destiny,
            CAST(IFNULL(LatDestiny, 0) AS CHAR), CAST(IFNULL(LngDestiny, 0) AS CHAR), Payment, 'A', vSolic,
            IF(DatePrevision > vSolic, DatePrevision, NULL), Numcham, IFNULL(Origin, 0),
            UserCardIDentifier, EStoneOrderKey, IFNULL(EStoneCreditCardTransactionStatus, 0), IFNULL(CompanyID, 0));
    SET Ret = LAST_INSERT_ID();
  END IF;
END$$

DELIMITER ;
