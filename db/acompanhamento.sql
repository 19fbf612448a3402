-- Following a ride: the ride as cCorrida and the service read it (status and details, history, passenger on board,
-- renewing a waiting request, chat messages) and the cars of the coop pool. Rides are in Corrida (corrida.sql), coops
-- in Cooperativa (cooperativa.sql), accounts and sessions in User / User_Session, cars in Motorista_Veiculo and chat
-- messages in Corrida_Mensagem (usuarios.sql), ratings in Corrida_Avaliacao (corridas.sql).
-- Parameter names equal the callers' (without @); columns are always table-qualified, since an unqualified name equal
-- to a parameter means the parameter. Rows are read by position and converted without a NULL check, so every column
-- is returned non-NULL; the Guid columns go out as CHAR(36) values (read as Guid by the data-access library).

-- Drivers of the coops' cars (Titulo: the car number in its coop; MotoristaID: the DriverID the dispatch server knows).
CREATE TABLE IF NOT EXISTS Motorista (
  MotoristaID INT NOT NULL PRIMARY KEY,
  CodigoSS VARCHAR(50) NOT NULL,
  Titulo VARCHAR(20) NOT NULL,
  Nome VARCHAR(200) NOT NULL DEFAULT '',
  Telefone VARCHAR(50) NOT NULL DEFAULT '',
  KEY IX_Motorista_Coop (CodigoSS, Titulo)
);

DELIMITER $$

-- New cCorrida(CorridaID) (cCorrida.mount_corrida) and cCorridaIdInfo: 49 columns, in the order mount_corrida reads
-- them. CooperativaID is the ride's coop; OriginCoop the coop of the ride it was passed on from (its own otherwise).
-- A ride not passed on has itself as CorridaIDTarget, as the code reads it (corridaId <> corridaIDTarget: linked).
DROP PROCEDURE IF EXISTS usp_IxdeNex_GetInfoCorridaSMS_Select$$
CREATE PROCEDURE usp_IxdeNex_GetInfoCorridaSMS_Select(IN CorridaID INT)
BEGIN
  SELECT c.CorridaID, IFNULL(c.Celular, ''), IFNULL(c.Titulo, ''), IFNULL(co.NomeFantasia, ''), IFNULL(c.Placa, ''),
         DATE_FORMAT(c.DataSolic, '%Y-%m-%d %H:%i:%s'), c.FlgStatus, c.Origem, IFNULL(c.CodigoSS, ''), '',
         IFNULL(co.CooperativaID, 0), c.MotoristaID, IFNULL(c.CorridaIDTarget, c.CorridaID), c.OriginOS,
         IFNULL(so.CooperativaID, IFNULL(co.CooperativaID, 0)), '', c.PaidStatus, IFNULL(c.Authentication, ''), '',
         EXISTS (SELECT 1 FROM Corrida_Avaliacao a WHERE a.CorridaID = c.CorridaID AND a.Avaliador = 1),
         IFNULL(c.FormaPgto, ''), '', IFNULL(c.Valor, 0), IFNULL(c.ValorCheio, 0), IFNULL(c.Desconto, 0),
         IFNULL(c.AvaliacaoMedia, 0), DATE_FORMAT(IFNULL(c.DataPrev, c.DataSolic), '%Y-%m-%d %H:%i:%s'),
         IFNULL(c.UserCardIDentifier, ''), IFNULL(c.EStoneOrderKey, ''), c.EStoneCreditCardTransactionStatus,
         IFNULL(ca.EstoneMessage, ''), c.EStoneUniqueSequentialNumber, IFNULL(ca.EStoneMerchantKey, ''),
         IFNULL(c.UsuarioID, 0), IFNULL(c.CodigoSS, ''), c.Locked, IFNULL(u.CPF, ''), IFNULL(c.LatitudeDestino, '0'),
         IFNULL(c.LongitudeDestino, '0'), IFNULL(c.CorridaIDentifier, ''), 'pt-br',
         c.DataSolic, IFNULL(c.DataPrev, c.DataSolic), c.DataSolic, 0, '', '', 0, 0
  FROM Corrida c
  LEFT JOIN Cooperativa co ON co.CodigoSS = c.CodigoSS
  LEFT JOIN Cooperativa_App ca ON ca.CodigoSS = c.CodigoSS
  LEFT JOIN `User` u ON u.UserID = c.UsuarioID
  LEFT JOIN Corrida s ON s.CorridaIDTarget = c.CorridaID AND s.CorridaID <> c.CorridaID
  LEFT JOIN Cooperativa so ON so.CodigoSS = s.CodigoSS
  WHERE c.CorridaID = CorridaID
  LIMIT 1;
END$$

-- getInfoDispatchTask: 107 columns, the positions the 79-parameter cCorrida constructor is fed from (0-38, 69-106;
-- 39-68 are not read). Full is accepted and not used (the ride is always returned whole).
DROP PROCEDURE IF EXISTS usp_IxdeNex_GetInfoCorridaSMS_Select_WithTEL$$
CREATE PROCEDURE usp_IxdeNex_GetInfoCorridaSMS_Select_WithTEL(IN CorridaID INT, IN Full CHAR(1))
BEGIN
  DECLARE NoGuid CHAR(36) DEFAULT '00000000-0000-0000-0000-000000000000';
  SELECT c.CorridaID, '', IFNULL(co.NomeFantasia, ''), IFNULL(c.NomeMotorista, ''), IFNULL(c.Passageiro, ''),
         IFNULL(c.Endereco, ''), IFNULL(c.Numero, ''), IFNULL(c.Complemento, ''), IFNULL(c.Bairro, ''),
         IFNULL(c.Cidade, ''), IFNULL(c.Longitude, '0'), IFNULL(c.Latitude, '0'), IFNULL(c.Referencia, ''),
         IFNULL(c.Telefone1, ''), IFNULL(c.Telefone2, ''), IFNULL(c.Celular, ''), IFNULL(u.Name, ''),
         IFNULL(c.Destino, ''), '', IFNULL(c.FormaPgto, ''), '', '', c.FlgStatus,
         DATE_FORMAT(IFNULL(c.DataPrev, c.DataSolic), '%Y-%m-%d %H:%i:%s'), DATE_FORMAT(c.DataSolic, '%Y-%m-%d %H:%i:%s'),
         IFNULL(c.Titulo, ''), '', DATE_FORMAT(IFNULL(c.DataPrev, '1900-01-01'), '%Y-%m-%d %H:%i:%s.000'), '', '0', '0',
         IFNULL(c.Placa, ''), CAST(IFNULL(c.Numcham, 0) AS CHAR), IFNULL(co.Telefone1, ''), IFNULL(c.Estado, ''),
         c.MotoristaID, c.Origem, IFNULL(c.CodigoSS, ''), IFNULL(co.CooperativaID, 0),
         NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL,
         NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL,
         IFNULL(m.Telefone, ''), '', '', IFNULL(c.CorridaIDTarget, c.CorridaID), c.OriginOS,
         IFNULL(so.CooperativaID, IFNULL(co.CooperativaID, 0)), '', c.PaidStatus, IFNULL(c.Authentication, ''), '',
         EXISTS (SELECT 1 FROM Corrida_Avaliacao a WHERE a.CorridaID = c.CorridaID AND a.Avaliador = 1),
         IFNULL(c.FormaPgto, ''), '', IFNULL(c.Valor, 0), IFNULL(c.ValorCheio, 0), IFNULL(c.Desconto, 0),
         IFNULL(c.AvaliacaoMedia, 0), IFNULL(c.UserCardIDentifier, NoGuid), IFNULL(c.EStoneOrderKey, NoGuid),
         c.EStoneCreditCardTransactionStatus, IFNULL(ca.EstoneMessage, ''), CAST(c.EStoneUniqueSequentialNumber AS CHAR),
         NoGuid, IFNULL(c.UsuarioID, 0), '', c.Locked, IFNULL(u.CPF, ''), IFNULL(c.LatitudeDestino, '0'),
         IFNULL(c.LongitudeDestino, '0'), IFNULL(c.CorridaIDentifier, NoGuid), 'pt-br', IFNULL(s.CorridaID, 0),
         IFNULL(c.CodigoSS, ''), 0, '', '', 0, 0
  FROM Corrida c
  LEFT JOIN Cooperativa co ON co.CodigoSS = c.CodigoSS
  LEFT JOIN Cooperativa_App ca ON ca.CodigoSS = c.CodigoSS
  LEFT JOIN `User` u ON u.UserID = c.UsuarioID
  LEFT JOIN Motorista m ON m.MotoristaID = c.MotoristaID
  LEFT JOIN Corrida s ON s.CorridaIDTarget = c.CorridaID AND s.CorridaID <> c.CorridaID
  LEFT JOIN Cooperativa so ON so.CodigoSS = s.CodigoSS
  WHERE c.CorridaID = CorridaID
  LIMIT 1;
END$$

-- The ride first asked for, given a ride it was passed on to (the ride itself when it was not passed on; no row for
-- an unknown ride).
DROP PROCEDURE IF EXISTS usp_IxdeNex_GetCorridaIdSource$$
CREATE PROCEDURE usp_IxdeNex_GetCorridaIdSource(IN CorridaID INT)
BEGIN
  SELECT IFNULL((SELECT s.CorridaID FROM Corrida s WHERE s.CorridaIDTarget = c.CorridaID AND s.CorridaID <> c.CorridaID
                 ORDER BY s.CorridaID LIMIT 1), c.CorridaID)
  FROM Corrida c
  WHERE c.CorridaID = CorridaID;
END$$

-- cCorrida.TimerRenew: a request still waiting for a coop ('N') is kept alive from now on.
DROP PROCEDURE IF EXISTS usp_IxdeNex_SetCorridaStatusRenew_Update$$
CREATE PROCEDURE usp_IxdeNex_SetCorridaStatusRenew_Update(IN CorridaID INT)
BEGIN
  UPDATE Corrida c SET c.DataRenovacao = NOW() WHERE c.CorridaID = CorridaID AND c.FlgStatus = 'N';
END$$

-- setTripuladoTask: the passenger is on board ('P') of the ride and of its round-trip ride CorridaIDTarget when
-- given. Ret: 1 done, 0 no such ride or it had already ended (Z) or been cancelled (C, Q).
DROP PROCEDURE IF EXISTS usp_IxdeNex_SetDispatchTripulado_Update$$
CREATE PROCEDURE usp_IxdeNex_SetDispatchTripulado_Update(OUT Ret INT, IN CorridaID INT, IN CorridaIDTarget INT)
BEGIN
  SET Ret = 0;
  IF EXISTS (SELECT 1 FROM Corrida c WHERE c.CorridaID = CorridaID AND c.FlgStatus NOT IN ('Z', 'C', 'Q')) THEN
    UPDATE Corrida c SET c.FlgStatus = 'P'
      WHERE c.FlgStatus NOT IN ('Z', 'C', 'Q')
        AND (c.CorridaID = CorridaID OR (CorridaIDTarget IS NOT NULL AND c.CorridaID = CorridaIDTarget));
    SET Ret = 1;
  END IF;
END$$

-- setDispatchMessageTask: the passenger's chat message (Origem 1) on a ride. Ret: 1 saved, 0 no such ride.
DROP PROCEDURE IF EXISTS usp_IxdeNex_SetDispatchMessage$$
CREATE PROCEDURE usp_IxdeNex_SetDispatchMessage(OUT Ret INT, IN CorridaId INT, IN Message VARCHAR(1000))
BEGIN
  SET Ret = 0;
  IF EXISTS (SELECT 1 FROM Corrida c WHERE c.CorridaID = CorridaId) THEN
    INSERT INTO Corrida_Mensagem (CorridaID, Mensagem, Origem) VALUES (CorridaId, Message, 1);
    SET Ret = 1;
  END IF;
END$$

-- getLastOSTask: the latest ride of the session's account with coop Coop that was not removed from the list;
-- 0 when there is none (getInfoLastDispatchTask reads V = 0 as "no ride").
DROP PROCEDURE IF EXISTS usp_IxdeNex_GetLastOS_Select$$
CREATE PROCEDURE usp_IxdeNex_GetLastOS_Select(IN Token VARCHAR(100), IN Coop VARCHAR(50))
BEGIN
  SELECT IFNULL((SELECT c.CorridaID
                 FROM Corrida c
                 JOIN User_Session s ON s.UserID = c.UsuarioID
                 WHERE s.Token = Token AND s.Active = 1 AND c.CodigoSS = Coop AND c.RemovidaLista = 0
                 ORDER BY c.DataSolic DESC, c.CorridaID DESC
                 LIMIT 1), 0);
END$$

-- setRemoveDispatchTask: takes the ride off the passenger's recent-rides list.
DROP PROCEDURE IF EXISTS usp_IxdeNex_SetRemoveListLastDispatch_Update$$
CREATE PROCEDURE usp_IxdeNex_SetRemoveListLastDispatch_Update(IN CorridaID INT)
BEGIN
  UPDATE Corrida c SET c.RemovidaLista = 1 WHERE c.CorridaID = CorridaID;
END$$

-- cCarsInfo.GetCarInfoWithDriverInfo(VTR, CodCoop): car VTR of coop CodCoop: MotoristaID, Titulo, Nome, Telefone,
-- Marca, Modelo, Placa.
DROP PROCEDURE IF EXISTS usp_IxdeNex_GetCarsInfo$$
CREATE PROCEDURE usp_IxdeNex_GetCarsInfo(IN VTR VARCHAR(20), IN CodCoop VARCHAR(50))
BEGIN
  SELECT m.MotoristaID, m.Titulo, m.Nome, m.Telefone, IFNULL(v.Marca, ''), IFNULL(v.Modelo, ''), IFNULL(v.Placa, '')
  FROM Motorista m
  LEFT JOIN Motorista_Veiculo v ON v.MotoristaID = m.MotoristaID
  WHERE m.CodigoSS = CodCoop AND m.Titulo = VTR;
END$$

-- cCarsInfo.GetCarInfoWithDriverInfo(CorridaID): the car and driver of a ride, same columns (no row while the ride
-- has no driver).
DROP PROCEDURE IF EXISTS usp_IxdeNex_GetCarsInfo_WithCorridaID$$
CREATE PROCEDURE usp_IxdeNex_GetCarsInfo_WithCorridaID(IN CorridaID INT)
BEGIN
  SELECT c.MotoristaID, IFNULL(m.Titulo, IFNULL(c.Titulo, '')), IFNULL(m.Nome, IFNULL(c.NomeMotorista, '')),
         IFNULL(m.Telefone, ''), IFNULL(v.Marca, ''), IFNULL(v.Modelo, ''), IFNULL(v.Placa, IFNULL(c.Placa, ''))
  FROM Corrida c
  LEFT JOIN Motorista m ON m.MotoristaID = c.MotoristaID
  LEFT JOIN Motorista_Veiculo v ON v.MotoristaID = c.MotoristaID
  WHERE c.CorridaID = CorridaID AND c.MotoristaID > 0;
END$$

DELIMITER ;
