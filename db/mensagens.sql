-- Push notifications (Modulo.SendPushNotification, ModuloMensagens.vb) and the device tokens the
-- apps register (setUpdateDeviceToken -> SyroLor_SetUpdateDevice), plus the per-sender FCM
-- server keys read by cFCMGoogle.GetFCMServerKey.
-- Parameter names equal the callers' (without @); columns are always table-qualified, since an
-- unqualified name equal to a parameter would mean the parameter.
-- Reads User_Session (usuarios.sql) and the rides table Corrida (columns CorridaID,
-- CorridaIDTarget, UsuarioID), defined by their owners.

-- Push registration tokens of the apps: one row per device, owned by the account last logged
-- in on it. SistemaOP as the logins give it (SistemaOP, DeviceType): 1 Android, 2 iOS; 0 unknown.
CREATE TABLE IF NOT EXISTS User_Device (
  DeviceToken VARCHAR(300) NOT NULL PRIMARY KEY,
  UserID INT NOT NULL,
  SistemaOP INT NOT NULL DEFAULT 0,
  Date_Update DATETIME NOT NULL DEFAULT CURRENT_TIMESTAMP,
  KEY IX_User_Device_User (UserID)
);

-- Server keys of the senders (an SS whose app has its own Firebase project).
CREATE TABLE IF NOT EXISTS FCM_ServerKey (
  FCMServerKeySS CHAR(36) NOT NULL PRIMARY KEY,
  ServerKey VARCHAR(500) NOT NULL
);

-- setUpdateDeviceToken: registers deviceToken for the account of the active session token.
-- An unknown or closed session changes nothing.
DROP PROCEDURE IF EXISTS SyroLor_SetUpdateDevice;
DELIMITER $$
CREATE PROCEDURE SyroLor_SetUpdateDevice(IN token VARCHAR(100), IN deviceToken VARCHAR(300), IN SO INT)
BEGIN
  DECLARE vUserID INT;
  SET vUserID = (SELECT s.UserID FROM User_Session s
                 WHERE s.Token = token AND s.Active = 1 AND s.UserID IS NOT NULL LIMIT 1);
  IF vUserID IS NOT NULL AND IFNULL(deviceToken, '') <> '' THEN
    INSERT INTO User_Device (DeviceToken, UserID, SistemaOP, Date_Update)
      VALUES (deviceToken, vUserID, IFNULL(SO, 0), NOW())
      ON DUPLICATE KEY UPDATE UserID = vUserID, SistemaOP = IFNULL(SO, 0), Date_Update = NOW();
  END IF;
END$$
DELIMITER ;

-- The devices of a passenger: the account UserID (> 0), else the account of the active session
-- Token, else the passenger of ride CorridaID (or of the ride passed on to it).
-- Returns DeviceToken, SistemaOP; newest first.
DROP PROCEDURE IF EXISTS usp_IxdeNex_GetPushDevice_Select;
DELIMITER $$
CREATE PROCEDURE usp_IxdeNex_GetPushDevice_Select(IN UserID INT, IN CorridaID INT, IN Token VARCHAR(100))
BEGIN
  DECLARE vUserID INT DEFAULT NULL;
  IF IFNULL(UserID, 0) > 0 THEN
    SET vUserID = UserID;
  ELSEIF IFNULL(Token, '') <> '' THEN
    SET vUserID = (SELECT s.UserID FROM User_Session s
                   WHERE s.Token = Token AND s.Active = 1 AND s.UserID IS NOT NULL LIMIT 1);
  ELSEIF IFNULL(CorridaID, 0) > 0 THEN
    SET vUserID = (SELECT r.UsuarioID FROM Corrida r
                   WHERE (r.CorridaID = CorridaID OR r.CorridaIDTarget = CorridaID) AND IFNULL(r.UsuarioID, 0) > 0
                   ORDER BY (r.CorridaID = CorridaID) DESC LIMIT 1);
  END IF;
  SELECT d.DeviceToken, d.SistemaOP FROM User_Device d
  WHERE d.UserID = vUserID
  ORDER BY d.Date_Update DESC;
END$$
DELIMITER ;

-- cFCMGoogle.GetFCMServerKey: the server key of a sender; no row when unknown.
DROP PROCEDURE IF EXISTS usp_IxdeNex_GetFCMServerKey;
DELIMITER $$
CREATE PROCEDURE usp_IxdeNex_GetFCMServerKey(IN FCMServerKeySS CHAR(36))
BEGIN
  SELECT k.ServerKey FROM FCM_ServerKey k WHERE k.FCMServerKeySS = FCMServerKeySS;
END$$
DELIMITER ;
