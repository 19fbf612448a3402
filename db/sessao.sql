-- Sessions, login, developer accounts and the maintenance flag (Modulo in
-- IxdeNex.Business/ModuloSessao.vb; the maintenance procedures are also called by
-- setStatusManutention / getStatusManutention in IxdeNex/Service.svc.MaintenanceAndPool.vb).
-- Uses `User`, User_Session and User_Temp of usuarios.sql. Parameters carry the callers' names
-- without the @; rows are read by position. Columns are written with their table alias.
-- Passwords are checked in the service (SHA-256 of Password_Salt + password); the plain password
-- never reaches the database.

-- Accounts whose sessions pass the maintenance stop.
CREATE TABLE IF NOT EXISTS User_Developer (
  UserID INT NOT NULL PRIMARY KEY
);

-- Maintenance flag: one row, Status 0 in service, anything else in maintenance.
CREATE TABLE IF NOT EXISTS Manutencao (
  ManutencaoID INT NOT NULL PRIMARY KEY,
  Status INT NOT NULL DEFAULT 0,
  DataAlteracao DATETIME NOT NULL DEFAULT CURRENT_TIMESTAMP
);
INSERT IGNORE INTO Manutencao (ManutencaoID, Status) VALUES (1, 0);

DELIMITER $$

-- ValidToken: 1 when the token is an open session logged in to an existing account.
DROP PROCEDURE IF EXISTS usp_IxdeNex_GetSessionValid_Select$$
CREATE PROCEDURE usp_IxdeNex_GetSessionValid_Select(IN Token VARCHAR(100))
BEGIN
  SELECT IF(EXISTS (SELECT 1 FROM User_Session s JOIN `User` u ON u.UserID = s.UserID
                    WHERE s.Token = Token AND s.Active = 1 AND u.Deleted = 0), 1, 0);
END$$

-- CreateSession: a new open session without an account.
DROP PROCEDURE IF EXISTS usp_IxdeNex_SetSession_Insert$$
CREATE PROCEDURE usp_IxdeNex_SetSession_Insert(IN Token VARCHAR(100))
BEGIN
  INSERT INTO User_Session (Token, UserID, Date_Inclusion, Active) VALUES (Token, NULL, NOW(), 1);
END$$

-- LogoutSession: 1 closed, 0 no open session with this token.
DROP PROCEDURE IF EXISTS usp_IxdeNex_SetSessionLogout_Update$$
CREATE PROCEDURE usp_IxdeNex_SetSessionLogout_Update(IN Token VARCHAR(100))
BEGIN
  UPDATE User_Session s SET s.Active = 0 WHERE s.Token = Token AND s.Active = 1;
  SELECT IF(ROW_COUNT() > 0, 1, 0);
END$$

-- Authentication: the account of a login (login, e-mail or cellphone).
-- Columns: Status (1 account, 7 pre-registration waiting for its code, 0 none), UserID,
-- Password, Password_Salt, CodigoSS.
DROP PROCEDURE IF EXISTS usp_IxdeNex_GetUserLogin_Select$$
CREATE PROCEDURE usp_IxdeNex_GetUserLogin_Select(IN Login VARCHAR(200))
BEGIN
  DECLARE vUserID INT;
  SET vUserID = (SELECT u.UserID FROM `User` u
                 WHERE u.Deleted = 0 AND Login <> '' AND (u.Login = Login OR u.Email = Login OR u.Cellphone = Login)
                 ORDER BY (u.Login = Login) DESC, u.UserID LIMIT 1);
  IF vUserID IS NOT NULL THEN
    SELECT 1, u.UserID, u.Password, u.Password_Salt, u.CodigoSS FROM `User` u WHERE u.UserID = vUserID;
  ELSEIF EXISTS (SELECT 1 FROM User_Temp t WHERE Login <> '' AND (t.Login = Login OR t.Email = Login OR t.Cellphone = Login)) THEN
    SELECT 7, NULL, NULL, NULL, NULL;
  ELSE
    SELECT 0, NULL, NULL, NULL, NULL;
  END IF;
END$$

-- Authentication: ties the open session Token to the account (password already checked) and
-- stores the app version and phone system. 1 done, 0 the token is not an open session or
-- belongs to another account.
DROP PROCEDURE IF EXISTS usp_IxdeNex_SetSessionLogin_Update$$
CREATE PROCEDURE usp_IxdeNex_SetSessionLogin_Update(IN Token VARCHAR(100), IN UserID INT, IN APPVersion VARCHAR(50), IN SistemaOP INT)
BEGIN
  UPDATE User_Session s SET s.UserID = UserID
  WHERE s.Token = Token AND s.Active = 1 AND (s.UserID IS NULL OR s.UserID = UserID);
  IF EXISTS (SELECT 1 FROM User_Session s WHERE s.Token = Token AND s.Active = 1 AND s.UserID = UserID) THEN
    UPDATE `User` u SET u.APPVersion = IFNULL(APPVersion, u.APPVersion), u.SistemaOP = IFNULL(SistemaOP, u.SistemaOP)
    WHERE u.UserID = UserID;
    SELECT 1;
  ELSE
    SELECT 0;
  END IF;
END$$

-- VerifyDeveloper: 1 when the token is an open session of a developer account.
DROP PROCEDURE IF EXISTS usp_IxdeNex_GetUserDeveloper_Select$$
CREATE PROCEDURE usp_IxdeNex_GetUserDeveloper_Select(IN Token VARCHAR(100))
BEGIN
  SELECT IF(EXISTS (SELECT 1 FROM User_Session s JOIN `User` u ON u.UserID = s.UserID
                    JOIN User_Developer d ON d.UserID = u.UserID
                    WHERE s.Token = Token AND s.Active = 1 AND u.Deleted = 0), 1, 0);
END$$

-- Common.GetEmailFromTemp: the latest pre-registration of a login. Columns: Email, Cellphone, Login.
DROP PROCEDURE IF EXISTS usp_IxdeNex_GetUserTempEmail_Select$$
CREATE PROCEDURE usp_IxdeNex_GetUserTempEmail_Select(IN Login VARCHAR(200))
BEGIN
  SELECT t.Email, t.Cellphone, t.Login FROM User_Temp t
  WHERE Login <> '' AND (t.Login = Login OR t.Email = Login OR t.Cellphone = Login)
  ORDER BY t.User_TempID DESC LIMIT 1;
END$$

-- setStatusManutention: stores the flag (parameter name as the caller spells it). Ret 1 done.
DROP PROCEDURE IF EXISTS usp_IxdeNex_SetManutencao_Update$$
CREATE PROCEDURE usp_IxdeNex_SetManutencao_Update(OUT Ret INT, IN Staus INT)
BEGIN
  INSERT INTO Manutencao (ManutencaoID, Status, DataAlteracao) VALUES (1, IFNULL(Staus, 0), NOW())
  ON DUPLICATE KEY UPDATE Status = IFNULL(Staus, 0), DataAlteracao = NOW();
  SET Ret = 1;
END$$

-- getStatusManutention / VerifyInManutention: the flag (0 in service).
DROP PROCEDURE IF EXISTS usp_IxdeNex_GetManutencao_Select$$
CREATE PROCEDURE usp_IxdeNex_GetManutencao_Select()
BEGIN
  SELECT m.Status FROM Manutencao m WHERE m.ManutencaoID = 1;
END$$

DELIMITER ;
