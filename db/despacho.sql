-- Ride request helpers of Modulo (IxdeNex.Business/ModuloCorridas.vb): open-ride check,
-- dispatch ride number, transmit data, e-tickets, coop code/id lookups and coop groups.
-- Rides are the table Corrida (not created here; its owner defines it). Columns used: CorridaID,
-- UsuarioID, CodigoSS, FlgStatus, DataSolic, Titulo and Numcham (the dispatch server's ride number).
-- Parameter names equal the callers' (without @); columns are always table-qualified, since an
-- unqualified name equal to a parameter would mean the parameter.

-- The car that took a ride, as last reported (setTransmitDispatch): its cooperative (code), car
-- number (Titulo) and position; DriverChanged 1 when it replaced the car first reported.
CREATE TABLE IF NOT EXISTS Corrida_Transmissao (
  CorridaID INT NOT NULL PRIMARY KEY,
  CodigoSS VARCHAR(50) NOT NULL DEFAULT '',
  Titulo VARCHAR(50) NOT NULL DEFAULT '',
  Latitude VARCHAR(30) NOT NULL DEFAULT '',
  Longitude VARCHAR(30) NOT NULL DEFAULT '',
  DriverChanged TINYINT(1) NOT NULL DEFAULT 0,
  DataHora DATETIME NOT NULL DEFAULT CURRENT_TIMESTAMP
);

-- E-tickets (company ride vouchers) of a cooperative: the company they belong to, their password
-- and status (A available; any other value: not usable), and their limit period.
CREATE TABLE IF NOT EXISTS ETicket (
  CodigoSS VARCHAR(50) NOT NULL,
  ETicket VARCHAR(50) NOT NULL,
  CodigoEmpresa VARCHAR(50) NOT NULL DEFAULT '',
  Senha VARCHAR(100) NOT NULL DEFAULT '',
  Status CHAR(1) NOT NULL DEFAULT 'A',
  LimitePeriodo VARCHAR(20) NOT NULL DEFAULT '',
  PRIMARY KEY (CodigoSS, ETicket)
);

-- Codes that are groups of cooperatives (EGrupo): their rides go through the group dispatch.
CREATE TABLE IF NOT EXISTS Cooperativa_Grupo (
  CodigoSS VARCHAR(50) NOT NULL PRIMARY KEY
);

-- validaCorridaEmAberto: the latest open ride (A waiting, P given to a car, T transmitted) of the
-- account logged in with session Token, in cooperative CodGarnevio (any when empty).
DROP PROCEDURE IF EXISTS usp_IxdeNex_GetCorridaEmAberto_Select;
DELIMITER $$
CREATE PROCEDURE usp_IxdeNex_GetCorridaEmAberto_Select(IN Token VARCHAR(100), IN CodGarnevio VARCHAR(50))
BEGIN
  SELECT c.CorridaID
  FROM Corrida c
  JOIN User_Session s ON s.UserID = c.UsuarioID
  WHERE s.Token = Token AND s.Active = 1
    AND c.FlgStatus IN ('A', 'P', 'T')
    AND (IFNULL(CodGarnevio, '') = '' OR c.CodigoSS = CodGarnevio)
  ORDER BY c.DataSolic DESC, c.CorridaID DESC
  LIMIT 1;
END$$
DELIMITER ;

-- setNumchamCorrida: the dispatch server's ride number of a ride. Ret 1 done, 0 no such ride.
DROP PROCEDURE IF EXISTS usp_IxdeNex_SetNumchamCorrida_Update;
DELIMITER $$
CREATE PROCEDURE usp_IxdeNex_SetNumchamCorrida_Update(OUT Ret INT, IN CorridaID INT, IN Numcham INT)
BEGIN
  SET Ret = 0;
  IF EXISTS (SELECT 1 FROM Corrida c WHERE c.CorridaID = CorridaID) THEN
    UPDATE Corrida c SET c.Numcham = Numcham WHERE c.CorridaID = CorridaID;
    SET Ret = 1;
  END IF;
END$$
DELIMITER ;

-- setTransmitDispatch: car Titulo of cooperative Coop (its code, or its CooperativaID) took ride
-- CorridaID and was last seen at Latitude/Longitude. The ride gets the car with its driver (MotoristaID, name) and
-- plate from Motorista / Motorista_Veiculo and, unless it only reports a changed car, status T when it was still
-- waiting (A); a ride already on board (P) stays P. Ret 1 done, 0 no such ride or no car given.
DROP PROCEDURE IF EXISTS usp_IxdeNex_SetTransmitDispatch_Update;
DELIMITER $$
CREATE PROCEDURE usp_IxdeNex_SetTransmitDispatch_Update(OUT Ret INT, IN CorridaID INT, IN Coop VARCHAR(50),
  IN Titulo VARCHAR(50), IN Latitude VARCHAR(30), IN Longitude VARCHAR(30), IN DriverChanged TINYINT)
BEGIN
  DECLARE vCodigoSS VARCHAR(50) DEFAULT IFNULL(Coop, '');
  DECLARE vMotoristaID INT;
  SET Ret = 0;
  IF IFNULL(Titulo, '') <> '' AND EXISTS (SELECT 1 FROM Corrida c WHERE c.CorridaID = CorridaID) THEN
    IF NOT EXISTS (SELECT 1 FROM Cooperativa co WHERE co.CodigoSS = vCodigoSS) AND vCodigoSS REGEXP '^[0-9]+$' THEN
      SET vCodigoSS = IFNULL((SELECT co.CodigoSS FROM Cooperativa co WHERE co.CooperativaID = CAST(vCodigoSS AS UNSIGNED) LIMIT 1), vCodigoSS);
    END IF;
    IF EXISTS (SELECT 1 FROM Corrida_Transmissao t WHERE t.CorridaID = CorridaID) THEN
      UPDATE Corrida_Transmissao t
        SET t.CodigoSS = vCodigoSS, t.Titulo = Titulo, t.Latitude = IFNULL(Latitude, ''), t.Longitude = IFNULL(Longitude, ''),
            t.DriverChanged = IFNULL(DriverChanged, 0), t.DataHora = CURRENT_TIMESTAMP
        WHERE t.CorridaID = CorridaID;
    ELSE
      INSERT INTO Corrida_Transmissao (CorridaID, CodigoSS, Titulo, Latitude, Longitude, DriverChanged)
        VALUES (CorridaID, vCodigoSS, Titulo, IFNULL(Latitude, ''), IFNULL(Longitude, ''), IFNULL(DriverChanged, 0));
    END IF;
    SET vMotoristaID = (SELECT m.MotoristaID FROM Motorista m WHERE m.CodigoSS = vCodigoSS AND m.Titulo = Titulo
                        ORDER BY m.MotoristaID DESC LIMIT 1);
    UPDATE Corrida c SET c.Titulo = Titulo, c.MotoristaID = IFNULL(vMotoristaID, 0),
        c.NomeMotorista = (SELECT m.Nome FROM Motorista m WHERE m.MotoristaID = vMotoristaID),
        c.Placa = (SELECT v.Placa FROM Motorista_Veiculo v WHERE v.MotoristaID = vMotoristaID),
        c.FlgStatus = IF(IFNULL(DriverChanged, 0) = 0 AND c.FlgStatus = 'A', 'T', c.FlgStatus)
      WHERE c.CorridaID = CorridaID;
    SET Ret = 1;
  END IF;
END$$
DELIMITER ;

-- setTransmitDispatchWithSource: the transmit data of a ride (cooperative code, car, latitude,
-- longitude): the last reported one, else the ride's own cooperative and car with no position.
DROP PROCEDURE IF EXISTS usp_IxdeNex_GetTransmitDispatch_Select;
DELIMITER $$
CREATE PROCEDURE usp_IxdeNex_GetTransmitDispatch_Select(IN CorridaID INT)
BEGIN
  SELECT IF(IFNULL(t.CodigoSS, '') = '', c.CodigoSS, t.CodigoSS), IFNULL(t.Titulo, c.Titulo),
         IFNULL(t.Latitude, ''), IFNULL(t.Longitude, '')
  FROM Corrida c
  LEFT JOIN Corrida_Transmissao t ON t.CorridaID = c.CorridaID
  WHERE c.CorridaID = CorridaID;
END$$
DELIMITER ;

-- consultaETicket / validaETicket: e-ticket ETicket of cooperative CodGarnevio, of company
-- CodigoEmpresa ('-1' or empty: any company): CodigoEmpresa, Senha, Status, LimitePeriodo.
DROP PROCEDURE IF EXISTS usp_IxdeNex_ConsultaETicket_Select;
DELIMITER $$
CREATE PROCEDURE usp_IxdeNex_ConsultaETicket_Select(IN CodGarnevio VARCHAR(50), IN CodigoEmpresa VARCHAR(50), IN ETicket VARCHAR(50))
BEGIN
  SELECT e.CodigoEmpresa, e.Senha, e.Status, e.LimitePeriodo
  FROM ETicket e
  WHERE e.CodigoSS = CodGarnevio AND e.ETicket = ETicket
    AND (IFNULL(CodigoEmpresa, '') IN ('', '-1') OR e.CodigoEmpresa = CodigoEmpresa);
END$$
DELIMITER ;

-- mudaStatusEticket: sets the status of an e-ticket. Ret 1 done, 0 no such e-ticket.
DROP PROCEDURE IF EXISTS usp_IxdeNex_MudaStatusETicket_Update;
DELIMITER $$
CREATE PROCEDURE usp_IxdeNex_MudaStatusETicket_Update(OUT Ret INT, IN CodGarnevio VARCHAR(50), IN ETicket VARCHAR(50), IN Status CHAR(1))
BEGIN
  SET Ret = 0;
  IF IFNULL(Status, '') <> '' AND EXISTS (SELECT 1 FROM ETicket e WHERE e.CodigoSS = CodGarnevio AND e.ETicket = ETicket) THEN
    UPDATE ETicket e SET e.Status = Status WHERE e.CodigoSS = CodGarnevio AND e.ETicket = ETicket;
    SET Ret = 1;
  END IF;
END$$
DELIMITER ;

-- findCoopCode: the code of a CooperativaID (no row when unknown).
DROP PROCEDURE IF EXISTS usp_IxdeNex_GetCooperativaCode_Select;
DELIMITER $$
CREATE PROCEDURE usp_IxdeNex_GetCooperativaCode_Select(IN CooperativaID INT)
BEGIN
  SELECT co.CodigoSS FROM Cooperativa co WHERE co.CooperativaID = CooperativaID;
END$$
DELIMITER ;

-- EGrupo: a row when CodGarnevio is a group of cooperatives.
DROP PROCEDURE IF EXISTS usp_IxdeNex_GetCoopGrupo_Select;
DELIMITER $$
CREATE PROCEDURE usp_IxdeNex_GetCoopGrupo_Select(IN CodGarnevio VARCHAR(50))
BEGIN
  SELECT g.CodigoSS FROM Cooperativa_Grupo g WHERE g.CodigoSS = CodGarnevio;
END$$
DELIMITER ;
