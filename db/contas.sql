-- Pre-registration lookups of the accounts jobs (IxdeNex.Business/clsUserTempList.vb, called by
-- GetUserTempInfo / GetUserTempInfoTask in IxdeNex/Service.ProfileUpdates.vb and Service.svc.ProfileAndPendencies.vb).
-- Uses User_Temp of usuarios.sql. Parameters carry the callers' names without the @; rows are read by
-- position. Columns are written with their table alias.

DELIMITER $$

-- clsUserTempList.LoadInfo(start, end): the pre-registrations made between StartMinuteInterval and
-- EndMinuteInterval minutes ago (either bound may be the larger), newest first.
-- Returns User_TempID, Date_Inclusion, Name, Login, Cellphone, Verification_Code, ClientName.
DROP PROCEDURE IF EXISTS usp_IxdeNex_GetUserTempInfoFromInterval$$
CREATE PROCEDURE usp_IxdeNex_GetUserTempInfoFromInterval(IN StartMinuteInterval INT, IN EndMinuteInterval INT)
BEGIN
  SELECT t.User_TempID, t.Date_Inclusion, t.Name, t.Login, t.Cellphone, t.Verification_Code, t.ClientName
  FROM User_Temp t
  WHERE t.Date_Inclusion >= NOW() - INTERVAL GREATEST(IFNULL(StartMinuteInterval, 0), IFNULL(EndMinuteInterval, 0)) MINUTE
    AND t.Date_Inclusion <= NOW() - INTERVAL LEAST(IFNULL(StartMinuteInterval, 0), IFNULL(EndMinuteInterval, 0)) MINUTE
  ORDER BY t.User_TempID DESC;
END$$

DELIMITER ;
