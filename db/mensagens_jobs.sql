-- Message jobs: "send my location by e-mail" (SendLocationToEmailTask -> usp_SSGPS_SetSendLocation).
-- The push (mensagens.sql) and SMS jobs need nothing else here; the rides they read come from
-- usp_IxdeNex_GetInfoCorridaSMS_Select (pagamento_jobs.sql).
-- Parameter names equal the callers' (without @); columns are always table-qualified, since an
-- unqualified name equal to a parameter would mean the parameter.

-- Mails the database hands to its mail service (as SQL Server's Database Mail: sp_send_dbmail queues
-- the item, the mail service sends it and marks it Sent = 1). BodyFormat 'HTML' or 'TEXT'.
CREATE TABLE IF NOT EXISTS DBMail_Queue (
  MailID INT AUTO_INCREMENT PRIMARY KEY,
  Recipients VARCHAR(500) NOT NULL,
  Subject VARCHAR(300) NOT NULL,
  Body TEXT NOT NULL,
  BodyFormat VARCHAR(10) NOT NULL DEFAULT 'HTML',
  Sent TINYINT(1) NOT NULL DEFAULT 0,
  Date_Insert DATETIME NOT NULL DEFAULT CURRENT_TIMESTAMP,
  Date_Sent DATETIME NULL,
  KEY IX_DBMail_Queue_Sent (Sent)
);

-- Each position a passenger sent by e-mail (UserID 0 when the session has no account), with its mail.
CREATE TABLE IF NOT EXISTS SSGPS_SendLocation (
  SendLocationID INT AUTO_INCREMENT PRIMARY KEY,
  UserID INT NOT NULL DEFAULT 0,
  Email VARCHAR(200) NOT NULL,
  Latitude DOUBLE NOT NULL,
  Longitude DOUBLE NOT NULL,
  LanguageTag VARCHAR(10) NOT NULL DEFAULT 'pt-br',
  MailID INT NULL,
  Date_Insert DATETIME NOT NULL DEFAULT CURRENT_TIMESTAMP,
  KEY IX_SSGPS_SendLocation_User (UserID)
);

-- SendLocationToEmailTask: mails the position (Latitude, Longitude) to Email, in the language of
-- LanguageTag ("es..." Spanish, "en..." English, else Portuguese). Retorno = 'OK' when the mail was
-- queued, else the reason ('INVALID_EMAIL', 'INVALID_POSITION'). Returns one row: the text for the
-- passenger (sent, or why not), in that language.
DROP PROCEDURE IF EXISTS usp_SSGPS_SetSendLocation;
DELIMITER $$
CREATE PROCEDURE usp_SSGPS_SetSendLocation(OUT Retorno VARCHAR(4000), IN Email VARCHAR(200), IN Latitude DOUBLE,
  IN Longitude DOUBLE, IN LanguageTag VARCHAR(10), IN UserId INT)
BEGIN
  DECLARE vLang INT;
  DECLARE vPos VARCHAR(100);
  DECLARE vMailID INT;
  SET vLang = CASE WHEN LOWER(IFNULL(LanguageTag, '')) LIKE 'es%' THEN 2
                   WHEN LOWER(IFNULL(LanguageTag, '')) LIKE 'en%' THEN 3 ELSE 1 END;
  IF IFNULL(Email, '') NOT REGEXP '^[^@[:space:];,]+@[^@[:space:];,]+\\.[^@[:space:];,]+$' THEN
    SET Retorno = 'INVALID_EMAIL';
    SELECT ELT(vLang, 'E-mail inválido', 'Correo electrónico no válido', 'Invalid e-mail');
  ELSEIF Latitude IS NULL OR Longitude IS NULL OR Latitude NOT BETWEEN -90 AND 90
         OR Longitude NOT BETWEEN -180 AND 180 OR (Latitude = 0 AND Longitude = 0) THEN
    SET Retorno = 'INVALID_POSITION';
    SELECT ELT(vLang, 'Localização inválida', 'Ubicación no válida', 'Invalid location');
  ELSE
    SET vPos = CONCAT(REPLACE(FORMAT(Latitude, 6, 'en_US'), ',', ''), ',', REPLACE(FORMAT(Longitude, 6, 'en_US'), ',', ''));
    INSERT INTO DBMail_Queue (Recipients, Subject, Body, BodyFormat)
    VALUES (Email,
      ELT(vLang, 'Minha localização', 'Mi ubicación', 'My location'),
      CONCAT('<p>', ELT(vLang, 'Localização enviada pelo app', 'Ubicación enviada desde la app', 'Location sent from the app'), ':</p>',
             '<p>Latitude: ', REPLACE(FORMAT(Latitude, 6, 'en_US'), ',', ''),
             '<br/>Longitude: ', REPLACE(FORMAT(Longitude, 6, 'en_US'), ',', ''), '</p>',
             '<p><a href="https://www.google.com/maps?q=', vPos, '">https://www.google.com/maps?q=', vPos, '</a></p>'),
      'HTML');
    SET vMailID = LAST_INSERT_ID();
    INSERT INTO SSGPS_SendLocation (UserID, Email, Latitude, Longitude, LanguageTag, MailID)
    VALUES (IFNULL(UserId, 0), Email, Latitude, Longitude, IFNULL(LanguageTag, 'pt-br'), vMailID);
    SET Retorno = 'OK';
    SELECT ELT(vLang, 'Localização enviada', 'Ubicación enviada', 'Location sent');
  END IF;
END$$
DELIMITER ;
