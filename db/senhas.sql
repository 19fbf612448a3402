-- Login profile and password change (session and password jobs): JsonUserInfo.LoadInfo and
-- cEstoneCard.GetUserCard (IxdeNex.Business), updatePasswordPostTask (IxdeNex/Service.svc.AccessCode.vb).
-- Uses `User` and User_Session of usuarios.sql and Corrida of corrida.sql. Parameters carry the
-- callers' names without the @; rows are read by position. Columns are written with their table
-- alias, because a bare name inside a procedure means the parameter of that name.
-- Passwords: Password = lowercase hex SHA2(CONCAT(Password_Salt, plain password), 256).

DELIMITER $$

-- JsonUserInfo.LoadInfo / cEstoneCard.GetUserCard: the account logged in on the session Token.
-- Columns: UserID, Name, Email, Cellphone, P (a payment form is known: 1/0), PP (the payment
-- form of the account's latest ride, of the cooperative Coop when given), Address, Number,
-- Province, City, UF, PostalCode, Country. No row when the token is not an open session of an
-- account.
DROP PROCEDURE IF EXISTS usp_IxdeNex_GetUserInfoLogin_Select_New$$
CREATE PROCEDURE usp_IxdeNex_GetUserInfoLogin_Select_New(IN Token VARCHAR(100), IN Coop VARCHAR(50))
BEGIN
  DECLARE vUserID INT;
  DECLARE vPP VARCHAR(10);
  SET vUserID = (SELECT s.UserID FROM User_Session s JOIN `User` u ON u.UserID = s.UserID
                 WHERE s.Token = Token AND s.Active = 1 AND u.Deleted = 0 LIMIT 1);
  IF vUserID IS NOT NULL THEN
    SET vPP = (SELECT c.FormaPgto FROM Corrida c
               WHERE c.UsuarioID = vUserID AND (Coop IS NULL OR c.CodigoSS = Coop)
                 AND IFNULL(c.FormaPgto, '') <> ''
               ORDER BY c.CorridaID DESC LIMIT 1);
    SELECT u.UserID, u.Name, u.Email, u.Cellphone, IF(vPP IS NULL, 0, 1), IFNULL(vPP, ''),
           u.Address, u.Number, u.Province, u.City, u.UF, u.PostalCode, u.Country
    FROM `User` u WHERE u.UserID = vUserID;
  END IF;
END$$

-- updatePasswordPostTask: new password for the account logged in on the session Token, which
-- must be the account of Email (its e-mail, login or cellphone). Password comes plain and is
-- stored hashed with a new salt. Ret 1 done, 2 the session's account has no such e-mail.
DROP PROCEDURE IF EXISTS usp_IxdeNex_SetUserNewPassword_Insert$$
CREATE PROCEDURE usp_IxdeNex_SetUserNewPassword_Insert(OUT Ret INT, IN Email VARCHAR(200), IN Password VARCHAR(200), IN Token VARCHAR(100))
BEGIN
  DECLARE vUserID INT;
  DECLARE vSalt VARCHAR(64);
  SET vUserID = (SELECT u.UserID FROM User_Session s JOIN `User` u ON u.UserID = s.UserID
                 WHERE s.Token = Token AND s.Active = 1 AND u.Deleted = 0 AND Email <> ''
                   AND (u.Email = Email OR u.Login = Email OR u.Cellphone = Email)
                 LIMIT 1);
  IF vUserID IS NULL THEN
    SET Ret = 2;
  ELSE
    SET vSalt = REPLACE(UUID(), '-', '');
    UPDATE `User` u SET u.Password_Salt = vSalt, u.Password = SHA2(CONCAT(vSalt, IFNULL(Password, '')), 256)
    WHERE u.UserID = vUserID;
    SET Ret = 1;
  END IF;
END$$

DELIMITER ;
