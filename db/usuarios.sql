-- Tables and procedures of cUser, cCoopSimple, cCarInfo, cCorridaIdInfo, cCorridaMensagemList,
-- cCorridaSimple and cStatisticApp (IxdeNex.Business).
-- Procedure parameters carry the callers' names without the @; rows are read by position, so
-- every SELECT keeps the column order its caller reads. Columns are always written with their
-- table alias, because a bare name inside a procedure means the parameter of that name.
-- Passwords: Password = lowercase hex SHA2(CONCAT(Password_Salt, plain password), 256).
-- Session tokens (New cUser(token), profile update, data removal, ride history) are looked up in
-- User_Session: a row per token, UserID set once the session is logged in, Active 0 after logout.
-- User.LoginTokenSID is the account's own identifier returned at registration, not a session.
-- Rides are read from the table Corrida (not created here; its owner defines it). Columns used:
-- CorridaID, UsuarioID, CodigoSS, NomeMotorista, Passageiro, Endereco, Numero, Complemento, Bairro,
-- Cidade, Estado, Latitude, Longitude, Referencia, Destino, LatitudeDestino, LongitudeDestino,
-- FormaPgto, FlgStatus, DataSolic, DataPrev, Titulo, Placa, Valor, AvaliacaoMedia.

-- Accounts.
CREATE TABLE IF NOT EXISTS `User` (
  UserID INT AUTO_INCREMENT PRIMARY KEY,
  Date_Inclusion DATETIME NOT NULL DEFAULT CURRENT_TIMESTAMP,
  Name VARCHAR(200) NOT NULL DEFAULT '',
  Email VARCHAR(200) NOT NULL DEFAULT '',
  Login VARCHAR(200) NOT NULL DEFAULT '',
  Cellphone VARCHAR(50) NOT NULL DEFAULT '',
  Password VARCHAR(128) NOT NULL DEFAULT '',
  Password_Salt VARCHAR(64) NOT NULL DEFAULT '',
  FacebookID VARCHAR(100) NOT NULL DEFAULT '',
  CodigoSS VARCHAR(50) NOT NULL DEFAULT '',
  Company_code INT NOT NULL DEFAULT 0,
  SistemaOP INT NOT NULL DEFAULT 0,
  APPVersion VARCHAR(50) NOT NULL DEFAULT '',
  LoginTokenSID CHAR(36) NULL,
  ActivateCode VARCHAR(10) NULL,
  ActivateCodeDate DATETIME NULL,
  Address VARCHAR(200) NOT NULL DEFAULT '',
  Number VARCHAR(50) NOT NULL DEFAULT '',
  Province VARCHAR(100) NOT NULL DEFAULT '',
  City VARCHAR(100) NOT NULL DEFAULT '',
  UF VARCHAR(50) NOT NULL DEFAULT '',
  PostalCode VARCHAR(20) NOT NULL DEFAULT '',
  Country VARCHAR(50) NOT NULL DEFAULT '',
  Phone_1 VARCHAR(50) NOT NULL DEFAULT '',
  Phone_2 VARCHAR(50) NOT NULL DEFAULT '',
  Birthday VARCHAR(20) NOT NULL DEFAULT '',
  CPF VARCHAR(20) NOT NULL DEFAULT '',
  RG VARCHAR(30) NOT NULL DEFAULT '',
  CNH VARCHAR(30) NOT NULL DEFAULT '',
  Married VARCHAR(20) NOT NULL DEFAULT '',
  Sex VARCHAR(20) NOT NULL DEFAULT '',
  RecoverCode VARCHAR(64) NULL,
  RecoverPhoneCode VARCHAR(10) NULL,
  RecoverDate DATETIME NULL,
  ChangeCode VARCHAR(10) NULL,
  ChangeCellphone VARCHAR(50) NULL,
  ChangeEmail VARCHAR(200) NULL,
  ChangeDate DATETIME NULL,
  Deleted TINYINT(1) NOT NULL DEFAULT 0,
  KEY IX_User_Login (Login),
  KEY IX_User_Token (LoginTokenSID)
);

-- Sessions (written by the session/login code: CreateSession, Authentication, LogoutSession).
CREATE TABLE IF NOT EXISTS User_Session (
  Token VARCHAR(100) NOT NULL PRIMARY KEY,
  UserID INT NULL,
  Date_Inclusion DATETIME NOT NULL DEFAULT CURRENT_TIMESTAMP,
  Active TINYINT(1) NOT NULL DEFAULT 1,
  KEY IX_User_Session_User (UserID)
);

-- Pre-registrations waiting for their activation code (also read by clsUserTempList and the
-- service's manual activation).
CREATE TABLE IF NOT EXISTS User_Temp (
  User_TempID INT AUTO_INCREMENT PRIMARY KEY,
  Date_Inclusion DATETIME NOT NULL DEFAULT CURRENT_TIMESTAMP,
  Name VARCHAR(200) NOT NULL DEFAULT '',
  Login VARCHAR(200) NOT NULL DEFAULT '',
  Email VARCHAR(200) NOT NULL DEFAULT '',
  Cellphone VARCHAR(50) NOT NULL DEFAULT '',
  Password VARCHAR(128) NOT NULL DEFAULT '',
  Password_Salt VARCHAR(64) NOT NULL DEFAULT '',
  Verification_Code VARCHAR(10) NOT NULL DEFAULT '',
  ClientName VARCHAR(200) NOT NULL DEFAULT '',
  FacebookID VARCHAR(100) NOT NULL DEFAULT '',
  CodigoSS VARCHAR(50) NOT NULL DEFAULT '',
  Company_code INT NOT NULL DEFAULT 0,
  SistemaOP INT NOT NULL DEFAULT 0,
  LastSend DATETIME NULL,
  KEY IX_User_Temp_Login (Login)
);

-- App settings of a cooperative (cCoopSimple) and its card settings (cUser).
CREATE TABLE IF NOT EXISTS Cooperativa_App (
  CodigoSS VARCHAR(50) NOT NULL PRIMARY KEY,
  VersaoAndroid VARCHAR(20) NOT NULL DEFAULT '',
  VersaoIOS VARCHAR(20) NOT NULL DEFAULT '',
  ObrigaAtualizacao INT NOT NULL DEFAULT 0,
  Parametros VARCHAR(500) NOT NULL DEFAULT '',
  TempoViatura VARCHAR(20) NOT NULL DEFAULT '',
  EstoneMessage VARCHAR(100) NOT NULL DEFAULT '',
  EStoneMerchantKey VARCHAR(100) NOT NULL DEFAULT ''
);

-- The cooperative that takes a cooperative's rides in an area (PaID 0 = every area).
CREATE TABLE IF NOT EXISTS Cooperativa_Parent (
  CodigoSS VARCHAR(50) NOT NULL,
  PaID INT NOT NULL DEFAULT 0,
  CodigoSSParent VARCHAR(50) NOT NULL,
  PRIMARY KEY (CodigoSS, PaID)
);

-- The car of each driver (cCarInfo).
CREATE TABLE IF NOT EXISTS Motorista_Veiculo (
  MotoristaID INT NOT NULL PRIMARY KEY,
  Placa VARCHAR(20) NOT NULL DEFAULT '',
  Marca VARCHAR(50) NOT NULL DEFAULT '',
  Modelo VARCHAR(50) NOT NULL DEFAULT ''
);

-- Ride chat messages (cCorridaMensagemList). Origem: who wrote it.
CREATE TABLE IF NOT EXISTS Corrida_Mensagem (
  MensagemID INT AUTO_INCREMENT PRIMARY KEY,
  CorridaID INT NOT NULL,
  Mensagem VARCHAR(1000) NOT NULL DEFAULT '',
  DataHora DATETIME NOT NULL DEFAULT CURRENT_TIMESTAMP,
  Origem INT NOT NULL DEFAULT 0,
  KEY IX_Corrida_Mensagem_Corrida (CorridaID)
);

DELIMITER $$

-- ---------------------------------------------------------------- cUser

-- New cUser(token[, complete]).
DROP PROCEDURE IF EXISTS usp_IxdeNex_GetUser_Select$$
CREATE PROCEDURE usp_IxdeNex_GetUser_Select(IN Token VARCHAR(100))
BEGIN
  SELECT u.UserID, u.Name, u.Email, u.Login, u.Cellphone, u.CodigoSS, u.Company_code, u.SistemaOP,
         u.APPVersion, u.FacebookID, u.LoginTokenSID, u.Address, u.Number, u.Province, u.City, u.UF,
         u.PostalCode, u.Country, u.Phone_1, u.Phone_2, u.Birthday, u.CPF, u.RG, u.CNH, u.Married,
         u.Sex, IFNULL(ca.EstoneMessage, ''), IFNULL(ca.EStoneMerchantKey, '')
  FROM User_Session s
  JOIN `User` u ON u.UserID = s.UserID
  LEFT JOIN Cooperativa_App ca ON ca.CodigoSS = u.CodigoSS
  WHERE s.Token = Token AND s.Active = 1 AND u.Deleted = 0
  LIMIT 1;
END$$

-- cUser.Save(): Ret 1 pre-registration waiting, 4 pre-registration without password,
-- 3 login already has an account (new access code stored on it), 5 e-mail of another account.
-- Returns Ret, LoginTokenSID, ActivateCode, Cellphone, Email (the last two: the account's, for Ret 3).
DROP PROCEDURE IF EXISTS usp_IxdeNex_SetUser_Insert$$
CREATE PROCEDURE usp_IxdeNex_SetUser_Insert(IN Name VARCHAR(200), IN Email VARCHAR(200), IN Login VARCHAR(200),
  IN Cellphone VARCHAR(50), IN Password VARCHAR(128), IN Password_Salt VARCHAR(64), IN FacebookID VARCHAR(100),
  IN CodigoSS VARCHAR(50), IN Company_code INT, IN SistemaOP INT, IN Verification_Code VARCHAR(10))
BEGIN
  DECLARE vUserID INT;
  DECLARE vCodigoSS VARCHAR(50);
  DECLARE vCompany INT;
  SET vUserID = (SELECT u.UserID FROM `User` u WHERE u.Login = Login AND u.Deleted = 0 LIMIT 1);
  IF vUserID IS NOT NULL THEN
    UPDATE `User` u SET u.ActivateCode = Verification_Code, u.ActivateCodeDate = NOW() WHERE u.UserID = vUserID;
    SELECT 3, u.LoginTokenSID, Verification_Code, u.Cellphone, u.Email FROM `User` u WHERE u.UserID = vUserID;
  ELSEIF IFNULL(Email, '') <> '' AND EXISTS (SELECT 1 FROM `User` u WHERE u.Email = Email AND u.Deleted = 0) THEN
    SELECT 5, NULL, NULL, NULL, NULL;
  ELSE
    SET vCodigoSS = IFNULL(CodigoSS, '');
    SET vCompany = IFNULL(Company_code, 0);
    IF vCodigoSS = '' AND vCompany > 0 THEN
      SET vCodigoSS = IFNULL((SELECT c.CodigoSS FROM Cooperativa c WHERE c.CooperativaID = vCompany LIMIT 1), '');
    ELSEIF vCodigoSS <> '' AND vCompany = 0 THEN
      SET vCompany = IFNULL((SELECT c.CooperativaID FROM Cooperativa c WHERE c.CodigoSS = vCodigoSS LIMIT 1), 0);
    END IF;
    DELETE FROM User_Temp WHERE User_Temp.Login = Login;
    INSERT INTO User_Temp (Name, Login, Email, Cellphone, Password, Password_Salt, Verification_Code, ClientName,
                           FacebookID, CodigoSS, Company_code, SistemaOP, LastSend)
    VALUES (IFNULL(Name, ''), Login, IFNULL(Email, ''), IFNULL(Cellphone, ''), IFNULL(Password, ''), IFNULL(Password_Salt, ''),
            Verification_Code, IFNULL(Name, ''), IFNULL(FacebookID, ''), vCodigoSS, vCompany, IFNULL(SistemaOP, 0), NOW());
    SELECT IF(IFNULL(Password, '') = '', 4, 1), NULL, Verification_Code, NULL, NULL;
  END IF;
END$$

-- cUser.GetVerificationCode(login).
DROP PROCEDURE IF EXISTS usp_IxdeNex_GetUserTempCode_Select$$
CREATE PROCEDURE usp_IxdeNex_GetUserTempCode_Select(IN Login VARCHAR(200))
BEGIN
  SELECT t.Verification_Code FROM User_Temp t
  WHERE Login <> '' AND (t.Login = Login OR t.Email = Login OR t.Cellphone = Login)
  ORDER BY t.User_TempID DESC LIMIT 1;
END$$

-- Creates the account of a pre-registration from the temp row vTempID with the given overrides
-- (NULL keeps the temp value) and deletes the temp row. Returns the new UserID in vUserID.
DROP PROCEDURE IF EXISTS usp_IxdeNex_UserFromTemp_Insert$$
CREATE PROCEDURE usp_IxdeNex_UserFromTemp_Insert(IN TempID INT, IN Name VARCHAR(200), IN Email VARCHAR(200),
  IN Cellphone VARCHAR(50), IN Password VARCHAR(128), IN Password_Salt VARCHAR(64), IN CodigoSS VARCHAR(50),
  OUT UserID INT)
BEGIN
  INSERT INTO `User` (Name, Email, Login, Cellphone, Password, Password_Salt, FacebookID, CodigoSS, Company_code,
                      SistemaOP, LoginTokenSID, Date_Inclusion)
  SELECT IFNULL(Name, t.Name), IFNULL(Email, t.Email),
         CASE WHEN Email IS NOT NULL AND t.Login = t.Email THEN Email
              WHEN Cellphone IS NOT NULL AND t.Login = t.Cellphone THEN Cellphone
              ELSE t.Login END,
         IFNULL(Cellphone, t.Cellphone), IFNULL(Password, t.Password), IFNULL(Password_Salt, t.Password_Salt),
         t.FacebookID, IFNULL(CodigoSS, t.CodigoSS),
         IF(CodigoSS IS NULL, t.Company_code,
            IFNULL((SELECT c.CooperativaID FROM Cooperativa c WHERE c.CodigoSS = CodigoSS LIMIT 1), t.Company_code)),
         t.SistemaOP, UUID(), NOW()
  FROM User_Temp t WHERE t.User_TempID = TempID;
  SET UserID = LAST_INSERT_ID();
  DELETE FROM User_Temp WHERE User_Temp.User_TempID = TempID;
END$$

-- cUser.Validate(code, login): Ret 1 activated, 3 login not found, 4 wrong code.
-- Returns Ret, UserID, LoginTokenSID.
DROP PROCEDURE IF EXISTS usp_IxdeNex_SetUserValidate_Update$$
CREATE PROCEDURE usp_IxdeNex_SetUserValidate_Update(IN Code VARCHAR(10), IN Login VARCHAR(200))
BEGIN
  DECLARE vTempID INT;
  DECLARE vUserID INT;
  SET vTempID = (SELECT t.User_TempID FROM User_Temp t
                 WHERE Login <> '' AND (t.Login = Login OR t.Email = Login OR t.Cellphone = Login)
                 ORDER BY t.User_TempID DESC LIMIT 1);
  IF vTempID IS NULL THEN
    SELECT 3, NULL, NULL;
  ELSEIF (SELECT t.Verification_Code FROM User_Temp t WHERE t.User_TempID = vTempID) <> IFNULL(Code, '') THEN
    SELECT 4, NULL, NULL;
  ELSE
    SET vUserID = (SELECT u.UserID FROM `User` u JOIN User_Temp t ON t.Login = u.Login
                   WHERE t.User_TempID = vTempID AND u.Deleted = 0 LIMIT 1);
    IF vUserID IS NULL THEN
      CALL usp_IxdeNex_UserFromTemp_Insert(vTempID, NULL, NULL, NULL, NULL, NULL, NULL, vUserID);
    ELSE
      DELETE FROM User_Temp WHERE User_Temp.User_TempID = vTempID;
    END IF;
    SELECT 1, u.UserID, u.LoginTokenSID FROM `User` u WHERE u.UserID = vUserID;
  END IF;
END$$

-- cUser.ValidateAndEdit(code, active): the pre-registration with this code and cellphone/e-mail.
-- Ret 1 account created, 3 the login already has an account, 4 pre-registration not found.
-- Active = 1 keeps the stored data (the given password is used only when none is stored).
-- Returns Ret, UserID, LoginTokenSID.
DROP PROCEDURE IF EXISTS usp_IxdeNex_SetUserValidateAndEdit_Update$$
CREATE PROCEDURE usp_IxdeNex_SetUserValidateAndEdit_Update(IN Code VARCHAR(10), IN Name VARCHAR(200),
  IN Email VARCHAR(200), IN Cellphone VARCHAR(50), IN Password VARCHAR(128), IN Password_Salt VARCHAR(64),
  IN CodigoSS VARCHAR(50), IN Active TINYINT)
BEGIN
  DECLARE vTempID INT;
  DECLARE vUserID INT;
  DECLARE vHasPassword INT;
  SET vTempID = (SELECT t.User_TempID FROM User_Temp t
                 WHERE t.Verification_Code = Code
                   AND ((IFNULL(Cellphone, '') <> '' AND (t.Cellphone = Cellphone OR t.Login = Cellphone))
                     OR (IFNULL(Email, '') <> '' AND (t.Email = Email OR t.Login = Email)))
                 ORDER BY t.User_TempID DESC LIMIT 1);
  IF vTempID IS NULL THEN
    SET vUserID = (SELECT u.UserID FROM `User` u
                   WHERE u.Deleted = 0
                     AND ((IFNULL(Cellphone, '') <> '' AND u.Cellphone = Cellphone) OR (IFNULL(Email, '') <> '' AND u.Email = Email))
                   LIMIT 1);
    IF vUserID IS NULL THEN
      SELECT 4, NULL, NULL;
    ELSE
      SELECT 3, u.UserID, u.LoginTokenSID FROM `User` u WHERE u.UserID = vUserID;
    END IF;
  ELSE
    SET vUserID = (SELECT u.UserID FROM `User` u JOIN User_Temp t ON t.Login = u.Login
                   WHERE t.User_TempID = vTempID AND u.Deleted = 0 LIMIT 1);
    IF vUserID IS NOT NULL THEN
      DELETE FROM User_Temp WHERE User_Temp.User_TempID = vTempID;
      SELECT 3, u.UserID, u.LoginTokenSID FROM `User` u WHERE u.UserID = vUserID;
    ELSE
      SET vHasPassword = (SELECT IF(t.Password <> '', 1, 0) FROM User_Temp t WHERE t.User_TempID = vTempID);
      IF Active = 1 THEN
        CALL usp_IxdeNex_UserFromTemp_Insert(vTempID, NULL, NULL, NULL,
             IF(vHasPassword = 0 AND IFNULL(Password, '') <> '', Password, NULL),
             IF(vHasPassword = 0 AND IFNULL(Password, '') <> '', Password_Salt, NULL),
             NULLIF(CodigoSS, ''), vUserID);
      ELSE
        CALL usp_IxdeNex_UserFromTemp_Insert(vTempID, NULLIF(Name, ''), NULLIF(Email, ''), NULLIF(Cellphone, ''),
             NULLIF(Password, ''), IF(IFNULL(Password, '') = '', NULL, Password_Salt), NULLIF(CodigoSS, ''), vUserID);
      END IF;
      SELECT 1, u.UserID, u.LoginTokenSID FROM `User` u WHERE u.UserID = vUserID;
    END IF;
  END IF;
END$$

-- cUser.ResetActivateCode(_LastSendInteval)(login): a new code on the pre-registration of the
-- login, else on its account. Ret 1 stored, -2 last code sent less than Interval seconds ago
-- (WaitTime = seconds left), -1 login unknown. Returns Ret, Cellphone, Email, Code, WaitTime.
DROP PROCEDURE IF EXISTS usp_IxdeNex_SetUserActivateCode_Update$$
CREATE PROCEDURE usp_IxdeNex_SetUserActivateCode_Update(IN Login VARCHAR(200), IN Code VARCHAR(10), IN IntervalSeconds INT)
BEGIN
  DECLARE vTempID INT;
  DECLARE vUserID INT;
  DECLARE vLast DATETIME;
  SET vTempID = (SELECT t.User_TempID FROM User_Temp t
                 WHERE Login <> '' AND (t.Login = Login OR t.Email = Login OR t.Cellphone = Login)
                 ORDER BY t.User_TempID DESC LIMIT 1);
  IF vTempID IS NOT NULL THEN
    SET vLast = (SELECT t.LastSend FROM User_Temp t WHERE t.User_TempID = vTempID);
    IF IFNULL(IntervalSeconds, 0) > 0 AND vLast IS NOT NULL AND TIMESTAMPDIFF(SECOND, vLast, NOW()) < IntervalSeconds THEN
      SELECT -2, t.Cellphone, t.Email, '', IntervalSeconds - TIMESTAMPDIFF(SECOND, vLast, NOW()) FROM User_Temp t WHERE t.User_TempID = vTempID;
    ELSE
      UPDATE User_Temp t SET t.Verification_Code = Code, t.LastSend = NOW() WHERE t.User_TempID = vTempID;
      SELECT 1, t.Cellphone, t.Email, Code, 0 FROM User_Temp t WHERE t.User_TempID = vTempID;
    END IF;
  ELSE
    SET vUserID = (SELECT u.UserID FROM `User` u
                   WHERE Login <> '' AND u.Deleted = 0 AND (u.Login = Login OR u.Email = Login OR u.Cellphone = Login)
                   LIMIT 1);
    IF vUserID IS NULL THEN
      SELECT -1, '', '', '', 0;
    ELSE
      SET vLast = (SELECT u.ActivateCodeDate FROM `User` u WHERE u.UserID = vUserID);
      IF IFNULL(IntervalSeconds, 0) > 0 AND vLast IS NOT NULL AND TIMESTAMPDIFF(SECOND, vLast, NOW()) < IntervalSeconds THEN
        SELECT -2, u.Cellphone, u.Email, '', IntervalSeconds - TIMESTAMPDIFF(SECOND, vLast, NOW()) FROM `User` u WHERE u.UserID = vUserID;
      ELSE
        UPDATE `User` u SET u.ActivateCode = Code, u.ActivateCodeDate = NOW() WHERE u.UserID = vUserID;
        SELECT 1, u.Cellphone, u.Email, Code, 0 FROM `User` u WHERE u.UserID = vUserID;
      END IF;
    END IF;
  END IF;
END$$

-- cUser.RecoveryPassword: Ret 1 codes stored, 2 login not found. Returns Ret, CodigoSS.
DROP PROCEDURE IF EXISTS usp_IxdeNex_SetUserRecoverCode_Update$$
CREATE PROCEDURE usp_IxdeNex_SetUserRecoverCode_Update(IN Login VARCHAR(200), IN RecoverCode VARCHAR(64), IN RecoverPhoneCode VARCHAR(10))
BEGIN
  DECLARE vUserID INT;
  SET vUserID = (SELECT u.UserID FROM `User` u
                 WHERE Login <> '' AND u.Deleted = 0 AND (u.Login = Login OR u.Email = Login OR u.Cellphone = Login)
                 LIMIT 1);
  IF vUserID IS NULL THEN
    SELECT 2, NULL;
  ELSE
    UPDATE `User` u SET u.RecoverCode = RecoverCode, u.RecoverPhoneCode = RecoverPhoneCode, u.RecoverDate = NOW()
    WHERE u.UserID = vUserID;
    SELECT 1, u.CodigoSS FROM `User` u WHERE u.UserID = vUserID;
  END IF;
END$$

-- cUser.ResetPassword: the account holding the reset code (link or SMS, 24 hours). Ret 1 changed, 2 no such code.
DROP PROCEDURE IF EXISTS usp_IxdeNex_SetUserPassword_Update$$
CREATE PROCEDURE usp_IxdeNex_SetUserPassword_Update(IN Code VARCHAR(64), IN Password VARCHAR(128), IN Password_Salt VARCHAR(64))
BEGIN
  DECLARE vUserID INT;
  SET vUserID = (SELECT u.UserID FROM `User` u
                 WHERE Code <> '' AND u.Deleted = 0 AND (u.RecoverCode = Code OR u.RecoverPhoneCode = Code)
                   AND u.RecoverDate >= NOW() - INTERVAL 1 DAY
                 ORDER BY u.RecoverDate DESC LIMIT 1);
  IF vUserID IS NULL THEN
    SELECT 2;
  ELSE
    UPDATE `User` u SET u.Password = Password, u.Password_Salt = Password_Salt,
                        u.RecoverCode = NULL, u.RecoverPhoneCode = NULL, u.RecoverDate = NULL
    WHERE u.UserID = vUserID;
    SELECT 1;
  END IF;
END$$

-- cUser.Save(token) / Update(): profile of the session's account (Token), or with Token '' of the
-- account with both UserID and LoginTokenSID; NULL or '' keeps a field. Ret 1 saved, 0 no account.
DROP PROCEDURE IF EXISTS usp_IxdeNex_SetUser_Update$$
CREATE PROCEDURE usp_IxdeNex_SetUser_Update(IN Token VARCHAR(100), IN UserID INT, IN LoginTokenSID VARCHAR(36), IN Name VARCHAR(200), IN Email VARCHAR(200),
  IN Cellphone VARCHAR(50), IN Address VARCHAR(200), IN Number VARCHAR(50), IN Province VARCHAR(100), IN City VARCHAR(100),
  IN UF VARCHAR(50), IN PostalCode VARCHAR(20), IN Country VARCHAR(50), IN Phone_1 VARCHAR(50), IN Phone_2 VARCHAR(50),
  IN Birthday VARCHAR(20), IN CPF VARCHAR(20), IN RG VARCHAR(30), IN CNH VARCHAR(30), IN Married VARCHAR(20),
  IN Sex VARCHAR(20), IN Company_code INT)
BEGIN
  DECLARE vUserID INT;
  IF IFNULL(Token, '') <> '' THEN
    SET vUserID = (SELECT u.UserID FROM User_Session s JOIN `User` u ON u.UserID = s.UserID
                   WHERE s.Token = Token AND s.Active = 1 AND u.Deleted = 0 LIMIT 1);
  ELSE
    SET vUserID = (SELECT u.UserID FROM `User` u
                   WHERE u.UserID = UserID AND IFNULL(LoginTokenSID, '') <> '' AND u.LoginTokenSID = LoginTokenSID AND u.Deleted = 0);
  END IF;
  IF vUserID IS NULL THEN
    SELECT 0;
  ELSE
    UPDATE `User` u SET
      u.Name = COALESCE(NULLIF(Name, ''), u.Name), u.Email = COALESCE(NULLIF(Email, ''), u.Email), u.Cellphone = COALESCE(NULLIF(Cellphone, ''), u.Cellphone),
      u.Address = COALESCE(NULLIF(Address, ''), u.Address), u.Number = COALESCE(NULLIF(Number, ''), u.Number), u.Province = COALESCE(NULLIF(Province, ''), u.Province),
      u.City = COALESCE(NULLIF(City, ''), u.City), u.UF = COALESCE(NULLIF(UF, ''), u.UF), u.PostalCode = COALESCE(NULLIF(PostalCode, ''), u.PostalCode),
      u.Country = COALESCE(NULLIF(Country, ''), u.Country), u.Phone_1 = COALESCE(NULLIF(Phone_1, ''), u.Phone_1), u.Phone_2 = COALESCE(NULLIF(Phone_2, ''), u.Phone_2),
      u.Birthday = COALESCE(NULLIF(Birthday, ''), u.Birthday), u.CPF = COALESCE(NULLIF(CPF, ''), u.CPF), u.RG = COALESCE(NULLIF(RG, ''), u.RG), u.CNH = COALESCE(NULLIF(CNH, ''), u.CNH),
      u.Married = COALESCE(NULLIF(Married, ''), u.Married), u.Sex = COALESCE(NULLIF(Sex, ''), u.Sex),
      u.Company_code = IF(IFNULL(Company_code, 0) = 0, u.Company_code, Company_code)
    WHERE u.UserID = vUserID;
    SELECT 1;
  END IF;
END$$

-- cUser.UpdateSimple / UpdateLandavioProfile: name and address now (empty keeps a field); a new
-- cellphone (else e-mail) waits for ChangeCode. Returns the code, '0' (nothing to confirm) or '-1' (no account).
DROP PROCEDURE IF EXISTS usp_IxdeNex_SetUserProfile_Update$$
CREATE PROCEDURE usp_IxdeNex_SetUserProfile_Update(IN UserID INT, IN Name VARCHAR(200), IN Cellphone VARCHAR(50),
  IN Email VARCHAR(200), IN Address VARCHAR(200), IN Number VARCHAR(50), IN Province VARCHAR(100), IN City VARCHAR(100),
  IN UF VARCHAR(50), IN PostalCode VARCHAR(20), IN Country VARCHAR(50), IN ChangeCode VARCHAR(10))
BEGIN
  DECLARE vCellphone VARCHAR(50);
  DECLARE vEmail VARCHAR(200);
  IF NOT EXISTS (SELECT 1 FROM `User` u WHERE u.UserID = UserID AND u.Deleted = 0) THEN
    SELECT '-1';
  ELSE
    SELECT u.Cellphone, u.Email INTO vCellphone, vEmail FROM `User` u WHERE u.UserID = UserID;
    UPDATE `User` u SET
      u.Name = IFNULL(NULLIF(Name, ''), u.Name), u.Address = IFNULL(NULLIF(Address, ''), u.Address),
      u.Number = IFNULL(NULLIF(Number, ''), u.Number), u.Province = IFNULL(NULLIF(Province, ''), u.Province),
      u.City = IFNULL(NULLIF(City, ''), u.City), u.UF = IFNULL(NULLIF(UF, ''), u.UF),
      u.PostalCode = IFNULL(NULLIF(PostalCode, ''), u.PostalCode), u.Country = IFNULL(NULLIF(Country, ''), u.Country)
    WHERE u.UserID = UserID;
    IF IFNULL(Cellphone, '') <> '' AND Cellphone <> vCellphone THEN
      UPDATE `User` u SET u.ChangeCellphone = Cellphone, u.ChangeEmail = NULL, u.ChangeCode = ChangeCode, u.ChangeDate = NOW()
      WHERE u.UserID = UserID;
      SELECT ChangeCode;
    ELSEIF IFNULL(Email, '') <> '' AND Email <> vEmail THEN
      UPDATE `User` u SET u.ChangeCellphone = NULL, u.ChangeEmail = Email, u.ChangeCode = ChangeCode, u.ChangeDate = NOW()
      WHERE u.UserID = UserID;
      SELECT ChangeCode;
    ELSE
      SELECT '0';
    END IF;
  END IF;
END$$

-- cUser.ValidateUpdateCellPhone: Ret 1 changed, -2 taken by another account, -3 nothing pending, 0 wrong code.
DROP PROCEDURE IF EXISTS usp_IxdeNex_SetUserChangeValidate_Update$$
CREATE PROCEDURE usp_IxdeNex_SetUserChangeValidate_Update(IN UserID INT, IN Code VARCHAR(10))
BEGIN
  DECLARE vCode VARCHAR(10);
  DECLARE vNewCell VARCHAR(50);
  DECLARE vNewEmail VARCHAR(200);
  SELECT u.ChangeCode, u.ChangeCellphone, u.ChangeEmail INTO vCode, vNewCell, vNewEmail
  FROM `User` u WHERE u.UserID = UserID AND u.Deleted = 0;
  IF vCode IS NULL OR (vNewCell IS NULL AND vNewEmail IS NULL) THEN
    SELECT -3;
  ELSEIF vCode <> IFNULL(Code, '') THEN
    SELECT 0;
  ELSEIF EXISTS (SELECT 1 FROM `User` o WHERE o.UserID <> UserID AND o.Deleted = 0
                 AND ((vNewCell IS NOT NULL AND (o.Cellphone = vNewCell OR o.Login = vNewCell))
                   OR (vNewEmail IS NOT NULL AND (o.Email = vNewEmail OR o.Login = vNewEmail)))) THEN
    SELECT -2;
  ELSE
    UPDATE `User` u SET
      u.Login = CASE WHEN vNewCell IS NOT NULL AND u.Login = u.Cellphone THEN vNewCell
                     WHEN vNewEmail IS NOT NULL AND u.Login = u.Email THEN vNewEmail
                     ELSE u.Login END,
      u.Cellphone = IFNULL(vNewCell, u.Cellphone), u.Email = IFNULL(vNewEmail, u.Email),
      u.ChangeCode = NULL, u.ChangeCellphone = NULL, u.ChangeEmail = NULL, u.ChangeDate = NULL
    WHERE u.UserID = UserID;
    SELECT 1;
  END IF;
END$$

-- cUser.Delete(id): closes the account. Ret 1 done, 0 not found.
DROP PROCEDURE IF EXISTS usp_IxdeNex_SetUser_Delete$$
CREATE PROCEDURE usp_IxdeNex_SetUser_Delete(IN UserID INT)
BEGIN
  IF EXISTS (SELECT 1 FROM `User` u WHERE u.UserID = UserID AND u.Deleted = 0) THEN
    UPDATE `User` u SET u.Deleted = 1, u.LoginTokenSID = NULL WHERE u.UserID = UserID;
    UPDATE User_Session s SET s.Active = 0 WHERE s.UserID = UserID;
    SELECT 1;
  ELSE
    SELECT 0;
  END IF;
END$$

-- cUser.DeleteData(token): erases the personal data of the session's account (its cards and devices too) and closes it.
-- Ret 1 done, 0 not found.
DROP PROCEDURE IF EXISTS usp_IxdeNex_SetUserData_Delete$$
CREATE PROCEDURE usp_IxdeNex_SetUserData_Delete(IN Token VARCHAR(100))
BEGIN
  DECLARE vUserID INT;
  SET vUserID = (SELECT u.UserID FROM User_Session s JOIN `User` u ON u.UserID = s.UserID
                 WHERE s.Token = Token AND s.Active = 1 AND u.Deleted = 0 LIMIT 1);
  IF vUserID IS NULL THEN
    SELECT 0;
  ELSE
    DELETE t FROM User_Temp t JOIN `User` u ON u.UserID = vUserID
    WHERE t.Login = u.Login OR (u.Email <> '' AND t.Email = u.Email) OR (u.Cellphone <> '' AND t.Cellphone = u.Cellphone);
    UPDATE `User` u SET
      u.Name = '', u.Email = '', u.Login = CONCAT('removed-', u.UserID), u.Cellphone = '', u.Password = '', u.Password_Salt = '',
      u.FacebookID = '', u.Address = '', u.Number = '', u.Province = '', u.City = '', u.UF = '', u.PostalCode = '',
      u.Country = '', u.Phone_1 = '', u.Phone_2 = '', u.Birthday = '', u.CPF = '', u.RG = '', u.CNH = '', u.Married = '',
      u.Sex = '', u.ActivateCode = NULL, u.RecoverCode = NULL, u.RecoverPhoneCode = NULL, u.ChangeCode = NULL,
      u.ChangeCellphone = NULL, u.ChangeEmail = NULL, u.LoginTokenSID = NULL, u.Deleted = 1
    WHERE u.UserID = vUserID;
    UPDATE User_Session s SET s.Active = 0 WHERE s.UserID = vUserID;
    DELETE c FROM User_Card c WHERE c.UserID = vUserID;
    DELETE d FROM User_Device d WHERE d.UserID = vUserID;
    SELECT 1;
  END IF;
END$$

-- ---------------------------------------------------------------- cCoopSimple

-- New cCoopSimple(codeSS, token): codeSS, versaoAndroid, versaoIOS, obrigaAtualizacao, parametros, tempoViatura.
-- Token is accepted from the login caller; the settings are per cooperative.
DROP PROCEDURE IF EXISTS usp_IxdeNex_GetCoopSimple_Select$$
CREATE PROCEDURE usp_IxdeNex_GetCoopSimple_Select(IN CodeSS VARCHAR(50), IN Token VARCHAR(100))
BEGIN
  SELECT ca.CodigoSS, ca.VersaoAndroid, ca.VersaoIOS, ca.ObrigaAtualizacao, ca.Parametros, ca.TempoViatura
  FROM Cooperativa_App ca WHERE ca.CodigoSS = CodeSS;
END$$

-- cCoopSimple.LoadParent(paId): the area's own row wins over the every-area row (PaID 0).
DROP PROCEDURE IF EXISTS usp_IxdeNex_GetCoopParent_Select$$
CREATE PROCEDURE usp_IxdeNex_GetCoopParent_Select(IN CodeSS VARCHAR(50), IN PaID INT)
BEGIN
  SELECT cp.CodigoSSParent FROM Cooperativa_Parent cp
  WHERE cp.CodigoSS = CodeSS AND (cp.PaID = PaID OR cp.PaID = 0)
  ORDER BY cp.PaID DESC LIMIT 1;
END$$

-- ---------------------------------------------------------------- cCarInfo

DROP PROCEDURE IF EXISTS usp_IxdeNex_GetCarInfo_Select$$
CREATE PROCEDURE usp_IxdeNex_GetCarInfo_Select(IN MotoristaID INT)
BEGIN
  SELECT v.Placa, v.Marca, v.Modelo FROM Motorista_Veiculo v WHERE v.MotoristaID = MotoristaID LIMIT 1;
END$$

-- ---------------------------------------------------------------- cCorridaMensagemList

-- The messages of a ride after MensagemID: MensagemID, Mensagem, DataHora, Origem.
DROP PROCEDURE IF EXISTS usp_IxdeNex_GetDispatchMessage_Select$$
CREATE PROCEDURE usp_IxdeNex_GetDispatchMessage_Select(IN CorridaID INT, IN MensagemID INT)
BEGIN
  SELECT m.MensagemID, m.Mensagem, DATE_FORMAT(m.DataHora, '%Y-%m-%d %H:%i:%s'), m.Origem
  FROM Corrida_Mensagem m
  WHERE m.CorridaID = CorridaID AND m.MensagemID > IFNULL(MensagemID, 0)
  ORDER BY m.MensagemID;
END$$

-- ---------------------------------------------------------------- cCorridaSimple
-- The 25 columns of cCorridaSimple, in order: corridaId, coopName, driversName, passenger, address,
-- addressNumber, addressComplement, neighborhood, city, state, lat, lng, reference, destiny,
-- latDestiny, lngDestiny, payment, flgStatus, solicityDate, previsionDate, titulo, placa, coopSS,
-- price, avaliacaoMedia.

-- getLastCorrida: the last QtdLinhas rides of the session's account with cooperative Coop since DataRef.
DROP PROCEDURE IF EXISTS usp_IxdeNex_GetCorridas_Select$$
CREATE PROCEDURE usp_IxdeNex_GetCorridas_Select(IN Token VARCHAR(100), IN QtdLinhas INT, IN DataRef DATE, IN Coop VARCHAR(50))
BEGIN
  SELECT c.CorridaID, IFNULL(co.NomeFantasia, ''), c.NomeMotorista, c.Passageiro, c.Endereco, c.Numero, c.Complemento,
         c.Bairro, c.Cidade, c.Estado, c.Latitude, c.Longitude, c.Referencia, c.Destino, c.LatitudeDestino,
         c.LongitudeDestino, c.FormaPgto, c.FlgStatus, DATE_FORMAT(c.DataSolic, '%Y-%m-%d %H:%i:%s'),
         DATE_FORMAT(c.DataPrev, '%Y-%m-%d %H:%i:%s'), c.Titulo, c.Placa, c.CodigoSS, c.Valor, c.AvaliacaoMedia
  FROM Corrida c
  JOIN User_Session s ON s.UserID = c.UsuarioID
  LEFT JOIN Cooperativa co ON co.CodigoSS = c.CodigoSS
  WHERE s.Token = Token AND s.Active = 1 AND c.CodigoSS = Coop AND c.DataSolic >= IFNULL(DataRef, '1900-01-01')
  ORDER BY c.DataSolic DESC
  LIMIT QtdLinhas;
END$$

-- getPendencia: the cooperative's rides still waiting for a car (FlgStatus 'A').
DROP PROCEDURE IF EXISTS usp_IxdeNex_GetPendencia_Select$$
CREATE PROCEDURE usp_IxdeNex_GetPendencia_Select(IN Coop VARCHAR(50))
BEGIN
  CALL usp_IxdeNex_GetListPendencia_Select(Coop, 0);
END$$

-- getListPendencia: waiting rides by kind: Tipo 1 due now (no time or time reached), 2 scheduled
-- for later, any other value both.
DROP PROCEDURE IF EXISTS usp_IxdeNex_GetListPendencia_Select$$
CREATE PROCEDURE usp_IxdeNex_GetListPendencia_Select(IN Coop VARCHAR(50), IN Tipo INT)
BEGIN
  SELECT c.CorridaID, IFNULL(co.NomeFantasia, ''), c.NomeMotorista, c.Passageiro, c.Endereco, c.Numero, c.Complemento,
         c.Bairro, c.Cidade, c.Estado, c.Latitude, c.Longitude, c.Referencia, c.Destino, c.LatitudeDestino,
         c.LongitudeDestino, c.FormaPgto, c.FlgStatus, DATE_FORMAT(c.DataSolic, '%Y-%m-%d %H:%i:%s'),
         DATE_FORMAT(c.DataPrev, '%Y-%m-%d %H:%i:%s'), c.Titulo, c.Placa, c.CodigoSS, c.Valor, c.AvaliacaoMedia
  FROM Corrida c
  LEFT JOIN Cooperativa co ON co.CodigoSS = c.CodigoSS
  WHERE c.CodigoSS = Coop AND c.FlgStatus = 'A'
    AND (IFNULL(Tipo, 0) NOT IN (1, 2)
         OR (Tipo = 1 AND (c.DataPrev IS NULL OR c.DataPrev <= NOW()))
         OR (Tipo = 2 AND c.DataPrev > NOW()))
  ORDER BY c.DataSolic;
END$$

-- getDispatchPend: gives the waiting ride to car VTR of the cooperative. Ret 1 done, 0 not waiting / not found.
DROP PROCEDURE IF EXISTS usp_IxdeNex_SetDispatchPend_Update$$
CREATE PROCEDURE usp_IxdeNex_SetDispatchPend_Update(OUT Ret INT, IN CorridaID INT, IN Coop VARCHAR(50), IN VTR VARCHAR(20))
BEGIN
  SET Ret = 0;
  IF IFNULL(VTR, '') <> '' AND EXISTS (SELECT 1 FROM Corrida c WHERE c.CorridaID = CorridaID AND c.CodigoSS = Coop AND c.FlgStatus = 'A') THEN
    UPDATE Corrida c SET c.Titulo = VTR, c.FlgStatus = 'P' WHERE c.CorridaID = CorridaID;
    SET Ret = 1;
  END IF;
END$$

-- ---------------------------------------------------------------- cStatisticApp

-- GetStatisticApp: per month (newest first): periodo, codGarnevio, usuariosCadastrados,
-- usuariosAtivos, corridasSolicitadas, corridasAtendidas (Z), corridasCanceladas (C, Q),
-- corridasNaoAtendidas (the rest); a month with sign-ups and no rides has a row too, and rides without an account
-- (UsuarioID 0) are no active user. Retorno 1 ok, -1 unknown cooperative (no rows).
DROP PROCEDURE IF EXISTS usp_IxdeNex_GetStatisticApp$$
CREATE PROCEDURE usp_IxdeNex_GetStatisticApp(IN Token VARCHAR(100), IN CodGarnevio VARCHAR(50), OUT Retorno INT)
BEGIN
  IF NOT EXISTS (SELECT 1 FROM Cooperativa co WHERE co.CodigoSS = CodGarnevio) THEN
    SET Retorno = -1;
  ELSE
    SET Retorno = 1;
    SELECT p.Periodo, CodGarnevio,
           (SELECT COUNT(*) FROM `User` u WHERE u.CodigoSS = CodGarnevio AND u.Deleted = 0
              AND DATE_FORMAT(u.Date_Inclusion, '%Y-%m') = p.Periodo),
           r.Ativos, r.Solicitadas, r.Atendidas, r.Canceladas, r.Solicitadas - r.Atendidas - r.Canceladas
    FROM (SELECT DATE_FORMAT(c.DataSolic, '%Y-%m') AS Periodo FROM Corrida c WHERE c.CodigoSS = CodGarnevio
          UNION SELECT DATE_FORMAT(u.Date_Inclusion, '%Y-%m') FROM `User` u WHERE u.CodigoSS = CodGarnevio AND u.Deleted = 0) p
    LEFT JOIN (SELECT DATE_FORMAT(c.DataSolic, '%Y-%m') AS Periodo,
                 COUNT(DISTINCT NULLIF(c.UsuarioID, 0)) AS Ativos,
                 COUNT(*) AS Solicitadas,
                 SUM(c.FlgStatus = 'Z') AS Atendidas,
                 SUM(c.FlgStatus IN ('C', 'Q')) AS Canceladas
          FROM Corrida c WHERE c.CodigoSS = CodGarnevio
          GROUP BY DATE_FORMAT(c.DataSolic, '%Y-%m')) r ON r.Periodo = p.Periodo
    ORDER BY p.Periodo DESC;
  END IF;
END$$

DELIMITER ;
