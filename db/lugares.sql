-- Coops, places and lookups: the tables and procedures read by the coop lists (getListCoops...),
-- the company lookups (cSimpleBusiness, cRequiredFields, findIDBusiness), the app parameters
-- (cParameters, cRestrictions, GetStartupParameters), the service areas (cSSPAList), the radio-taxi
-- companies (cRadioList, cRadio) and the favourite addresses (getFavorits, setInsertFavorits...).
-- Procedure parameters carry the callers' names without the @; rows are read by position, so every
-- SELECT keeps the column order its caller reads. Columns are written with their table alias,
-- because a bare name inside a procedure means the parameter of that name.
-- Sample reference data (a coop, its areas and polygons, parameters, radios): lugares_amostra.sql.

-- Registration data of a cooperative or a company (cCoop, cBusiness).
CREATE TABLE IF NOT EXISTS Pessoa_Juridica (
  PessoaJuridicaID INT AUTO_INCREMENT PRIMARY KEY,
  RazaoSocial VARCHAR(200) NOT NULL DEFAULT '',
  NomeFantasia VARCHAR(200) NOT NULL DEFAULT '',
  InscMunicipal VARCHAR(50) NOT NULL DEFAULT '',
  InscEstadual VARCHAR(50) NOT NULL DEFAULT '',
  CNPJ VARCHAR(20) NOT NULL DEFAULT '',
  Endereco VARCHAR(200) NOT NULL DEFAULT '',
  Numero VARCHAR(20) NOT NULL DEFAULT '',
  Complemento VARCHAR(100) NOT NULL DEFAULT '',
  Bairro VARCHAR(100) NOT NULL DEFAULT '',
  Cidade VARCHAR(100) NOT NULL DEFAULT '',
  Estado VARCHAR(50) NOT NULL DEFAULT '',
  CEP VARCHAR(20) NOT NULL DEFAULT '',
  Email VARCHAR(200) NOT NULL DEFAULT ''
);

-- Corporate clients (companies) whose rides the coops bill.
CREATE TABLE IF NOT EXISTS Empresa (
  EmpresaID INT AUTO_INCREMENT PRIMARY KEY,
  PessoaJuridicaID INT NULL,
  Nome VARCHAR(200) NOT NULL,
  Active TINYINT(1) NOT NULL DEFAULT 1
);

-- Fields a company's rides must carry (cost centre, badge...), per coop (CodGarnevio).
CREATE TABLE IF NOT EXISTS Empresa_CampoObrigatorio (
  CampoID INT AUTO_INCREMENT PRIMARY KEY,
  CodGarnevio VARCHAR(50) NOT NULL,
  CodEmpresa VARCHAR(50) NOT NULL,
  Nome VARCHAR(100) NOT NULL,
  Valor VARCHAR(200) NOT NULL DEFAULT '',
  Tipo VARCHAR(50) NOT NULL DEFAULT ''
);

-- App parameters of a coop, per area (PaID 0 = every area).
CREATE TABLE IF NOT EXISTS Cooperativa_Parametro (
  CodGarnevio VARCHAR(50) NOT NULL,
  PaID INT NOT NULL DEFAULT 0,
  Parametros VARCHAR(2000) NOT NULL DEFAULT '',
  MinCarYear INT NOT NULL DEFAULT 0,
  PRIMARY KEY (CodGarnevio, PaID)
);

-- Restrictions of a coop, per area (PaID 0 = every area) and language ('' = every language).
CREATE TABLE IF NOT EXISTS Cooperativa_Restricao (
  RestricaoID INT AUTO_INCREMENT PRIMARY KEY,
  CodGarnevio VARCHAR(50) NOT NULL,
  PaID INT NOT NULL DEFAULT 0,
  LanguageTag VARCHAR(10) NOT NULL DEFAULT '',
  Nome VARCHAR(100) NOT NULL,
  Restricao VARCHAR(500) NOT NULL DEFAULT ''
);

-- Service areas (cSSPA) and their polygons (Poligono: vertices in drawing order by PontoID).
CREATE TABLE IF NOT EXISTS Area (
  PaID INT AUTO_INCREMENT PRIMARY KEY,
  PA VARCHAR(50) NOT NULL,
  VelMaxPA INT NOT NULL DEFAULT 0,
  SensorP TINYINT(1) NOT NULL DEFAULT 0,
  TipoArea INT NOT NULL DEFAULT 0,
  AreaPai INT NOT NULL DEFAULT 0,
  AreaDestino INT NOT NULL DEFAULT 0,
  LastUpdateDate DATETIME NOT NULL DEFAULT CURRENT_TIMESTAMP,
  Label VARCHAR(100) NOT NULL DEFAULT '',
  LineColor VARCHAR(20) NOT NULL DEFAULT '',
  FillColor VARCHAR(20) NOT NULL DEFAULT '',
  LineOpacity DOUBLE NOT NULL DEFAULT 1,
  FillOpacity DOUBLE NOT NULL DEFAULT 0.3,
  LineWeight INT NOT NULL DEFAULT 1,
  Active TINYINT(1) NOT NULL DEFAULT 1
);

CREATE TABLE IF NOT EXISTS Poligono (
  PoliID INT AUTO_INCREMENT PRIMARY KEY,
  PaID INT NOT NULL,
  PontoID INT NOT NULL,
  Latitude DOUBLE NOT NULL,
  Longitude DOUBLE NOT NULL,
  KEY IX_Poligono_PaID (PaID)
);

-- Radio-taxi companies a passenger may pick for a ride, per coop and area (PaID 0 = every area).
CREATE TABLE IF NOT EXISTS Radio (
  RadioID INT AUTO_INCREMENT PRIMARY KEY,
  CodGarnevio VARCHAR(50) NOT NULL,
  PaID INT NOT NULL DEFAULT 0,
  Numero DOUBLE NOT NULL DEFAULT 0,
  Nome VARCHAR(200) NOT NULL,
  Ativo TINYINT(1) NOT NULL DEFAULT 1
);

-- Favourite addresses of an account. FavoritoTypeId: the app's kind of place (3 = other).
CREATE TABLE IF NOT EXISTS Favorito (
  FavoritoID INT AUTO_INCREMENT PRIMARY KEY,
  UserID INT NOT NULL,
  Titulo VARCHAR(200) NOT NULL DEFAULT '',
  Rua VARCHAR(300) NOT NULL DEFAULT '',
  Numero VARCHAR(20) NOT NULL DEFAULT '',
  Complemento VARCHAR(100) NOT NULL DEFAULT '',
  Referencia VARCHAR(300) NOT NULL DEFAULT '',
  Bairro VARCHAR(100) NOT NULL DEFAULT '',
  Cidade VARCHAR(100) NOT NULL DEFAULT '',
  Estado VARCHAR(50) NOT NULL DEFAULT '',
  Latitude DOUBLE NOT NULL DEFAULT 0,
  Longitude DOUBLE NOT NULL DEFAULT 0,
  FavoritoTypeId INT NOT NULL DEFAULT 3,
  DataInc DATETIME NOT NULL DEFAULT CURRENT_TIMESTAMP,
  KEY IX_Favorito_UserID (UserID)
);

DELIMITER $$

-- ---------------------------------------------------------------- coop lists

-- Active coops, all (CodeSS '') or one. Full 1 (cCoop): id, socialName, fakeName, inscMunicipal,
-- inscEstadual, cnpj, address, number, complement, province, city, state, cep, email, codeSS,
-- phone_1, phone_2. Full 0 (cCoopSimple): codeSS, versaoAndroid, versaoIOS, obrigaAtualizacao,
-- parametros.
DROP PROCEDURE IF EXISTS usp_IxdeNex_GetCooperativa_Select$$
CREATE PROCEDURE usp_IxdeNex_GetCooperativa_Select(IN Full TINYINT, IN CodeSS VARCHAR(50))
BEGIN
  IF Full = 1 THEN
    SELECT c.CooperativaID, IFNULL(pj.RazaoSocial, ''), IF(IFNULL(pj.NomeFantasia, '') = '', c.NomeFantasia, pj.NomeFantasia),
           IFNULL(pj.InscMunicipal, ''), IFNULL(pj.InscEstadual, ''), IFNULL(pj.CNPJ, ''), IFNULL(pj.Endereco, ''),
           IFNULL(pj.Numero, ''), IFNULL(pj.Complemento, ''), IFNULL(pj.Bairro, ''), IFNULL(pj.Cidade, ''),
           IFNULL(pj.Estado, ''), IFNULL(pj.CEP, ''), IFNULL(pj.Email, ''), c.CodigoSS, c.Telefone1, c.Telefone2
    FROM Cooperativa c LEFT JOIN Pessoa_Juridica pj ON pj.PessoaJuridicaID = c.PessoaJuridicaID
    WHERE c.Active = 1 AND (IFNULL(CodeSS, '') = '' OR c.CodigoSS = CodeSS)
    ORDER BY c.CodigoSS;
  ELSE
    SELECT c.CodigoSS, IFNULL(a.VersaoAndroid, ''), IFNULL(a.VersaoIOS, ''), IFNULL(a.ObrigaAtualizacao, 0), IFNULL(a.Parametros, '')
    FROM Cooperativa c LEFT JOIN Cooperativa_App a ON a.CodigoSS = c.CodigoSS
    WHERE c.Active = 1 AND (IFNULL(CodeSS, '') = '' OR c.CodigoSS = CodeSS)
    ORDER BY c.CodigoSS;
  END IF;
END$$

-- ---------------------------------------------------------------- companies

-- Companies: code, name. List 0: the company whose id is CODE; List 1: the companies whose name
-- contains CODE.
DROP PROCEDURE IF EXISTS usp_IxdeNex_GetBusiness_Select$$
CREATE PROCEDURE usp_IxdeNex_GetBusiness_Select(IN Full TINYINT, IN List TINYINT, IN CODE VARCHAR(200))
BEGIN
  IF List = 1 THEN
    SELECT e.EmpresaID, e.Nome FROM Empresa e
    WHERE e.Active = 1 AND e.Nome LIKE CONCAT('%', IFNULL(CODE, ''), '%')
    ORDER BY e.Nome;
  ELSE
    SELECT e.EmpresaID, e.Nome FROM Empresa e
    WHERE e.Active = 1 AND CAST(e.EmpresaID AS CHAR) = TRIM(CODE);
  END IF;
END$$

-- cRequiredFields: Id, Nome, Valor, Tipo; Status 1 when the company has required fields, else 0.
DROP PROCEDURE IF EXISTS usp_IxdeNex_GetRequiredFields$$
CREATE PROCEDURE usp_IxdeNex_GetRequiredFields(IN CodGarnevio VARCHAR(50), IN CodEmpresa VARCHAR(50), OUT Status INT)
BEGIN
  SELECT COUNT(*) > 0 INTO Status FROM Empresa_CampoObrigatorio f
  WHERE f.CodGarnevio = CodGarnevio AND f.CodEmpresa = CodEmpresa;
  SELECT f.CampoID, f.Nome, f.Valor, f.Tipo FROM Empresa_CampoObrigatorio f
  WHERE f.CodGarnevio = CodGarnevio AND f.CodEmpresa = CodEmpresa
  ORDER BY f.CampoID;
END$$

-- ---------------------------------------------------------------- app parameters

-- cParameters.LoadInfo: Parametros, MinCarYear of the area's own row, else of the coop-wide row
-- (PaID 0). Status 1 area row, 2 coop-wide row, 0 none.
DROP PROCEDURE IF EXISTS usp_IxdeNex_GetParameter$$
CREATE PROCEDURE usp_IxdeNex_GetParameter(IN CodGarnevio VARCHAR(50), IN PaID INT, OUT Status INT)
BEGIN
  SELECT IFNULL(MAX(IF(p.PaID = 0, 2, 1)), 0) INTO Status FROM (
    SELECT p.PaID FROM Cooperativa_Parametro p
    WHERE p.CodGarnevio = CodGarnevio AND (p.PaID = PaID OR p.PaID = 0)
    ORDER BY p.PaID DESC LIMIT 1) p;
  SELECT p.Parametros, p.MinCarYear FROM Cooperativa_Parametro p
  WHERE p.CodGarnevio = CodGarnevio AND (p.PaID = PaID OR p.PaID = 0)
  ORDER BY p.PaID DESC LIMIT 1;
END$$

-- cRestrictions: Id, Nome, Restricao of the coop in the area or every area, in the language or
-- every language; Status 1 when there are rows, else 0.
DROP PROCEDURE IF EXISTS usp_IxdeNex_GetRestrictions$$
CREATE PROCEDURE usp_IxdeNex_GetRestrictions(IN CodGarnevio VARCHAR(50), IN PaID INT, IN LanguageTag VARCHAR(10), OUT Status INT)
BEGIN
  SELECT COUNT(*) > 0 INTO Status FROM Cooperativa_Restricao r
  WHERE r.CodGarnevio = CodGarnevio AND (r.PaID = PaID OR r.PaID = 0) AND (r.LanguageTag = '' OR r.LanguageTag = IFNULL(LanguageTag, ''));
  SELECT r.RestricaoID, r.Nome, r.Restricao FROM Cooperativa_Restricao r
  WHERE r.CodGarnevio = CodGarnevio AND (r.PaID = PaID OR r.PaID = 0) AND (r.LanguageTag = '' OR r.LanguageTag = IFNULL(LanguageTag, ''))
  ORDER BY r.RestricaoID;
END$$

-- GetStartupParameters: the coop-wide parameters (PaID 0) of the coop.
DROP PROCEDURE IF EXISTS usp_IxdeNex_GetCooperativaParametros$$
CREATE PROCEDURE usp_IxdeNex_GetCooperativaParametros(IN Token VARCHAR(100), IN CodGarnevio VARCHAR(50))
BEGIN
  SELECT p.Parametros FROM Cooperativa_Parametro p WHERE p.CodGarnevio = CodGarnevio AND p.PaID = 0;
END$$

-- ---------------------------------------------------------------- service areas

-- cSSPAList.LoadInfoAsync: the active areas changed after LastUpdateDate (ID, PA, VelMaxPA,
-- SensorP, TipoArea, AreaPai, AreaDestino, LastUpdateDate, Label, LineColor, FillColor,
-- LineOpacity, FillOpacity, LineWeight) and, in PAIDActiveList, the ids of every active area.
DROP PROCEDURE IF EXISTS usp_IxdeNex_GetAreasList$$
CREATE PROCEDURE usp_IxdeNex_GetAreasList(OUT PAIDActiveList VARCHAR(4000), IN LastUpdateDate DATETIME)
BEGIN
  SELECT IFNULL(GROUP_CONCAT(a.PaID ORDER BY a.PaID SEPARATOR ','), '') INTO PAIDActiveList FROM Area a WHERE a.Active = 1;
  SELECT a.PaID, a.PA, a.VelMaxPA, a.SensorP, a.TipoArea, a.AreaPai, a.AreaDestino, a.LastUpdateDate,
         a.Label, a.LineColor, a.FillColor, a.LineOpacity, a.FillOpacity, a.LineWeight
  FROM Area a
  WHERE a.Active = 1 AND a.LastUpdateDate > IFNULL(LastUpdateDate, '1900-01-01')
  ORDER BY a.PaID;
END$$

-- ---------------------------------------------------------------- radio-taxi companies

-- cRadioList: Id, Numero, Nome, Ativo of the coop's active radios in the area or every area.
DROP PROCEDURE IF EXISTS usp_IxdeNex_GetRadios$$
CREATE PROCEDURE usp_IxdeNex_GetRadios(IN CodGarnevio VARCHAR(50), IN PaID INT)
BEGIN
  SELECT r.RadioID, r.Numero, r.Nome, r.Ativo FROM Radio r
  WHERE r.CodGarnevio = CodGarnevio AND r.Ativo = 1 AND (r.PaID = 0 OR r.PaID = PaID)
  ORDER BY r.Numero, r.RadioID;
END$$

-- cRadio.SetRadio: gives ride CorridaID to radio RadioID. One row: 1 done, 0 unknown ride or
-- radio; the messages (pt, en, es) in Return, ReturnD1, ReturnD2.
DROP PROCEDURE IF EXISTS usp_IxdeNex_SetRadio$$
CREATE PROCEDURE usp_IxdeNex_SetRadio(IN CorridaID INT, IN RadioID INT, OUT `Return` VARCHAR(4000), OUT ReturnD1 VARCHAR(4000), OUT ReturnD2 VARCHAR(4000))
BEGIN
  DECLARE vNome VARCHAR(200) DEFAULT NULL;
  SELECT r.Nome INTO vNome FROM Radio r WHERE r.RadioID = RadioID AND r.Ativo = 1;
  IF NOT EXISTS (SELECT 1 FROM Corrida c WHERE c.CorridaID = CorridaID) THEN
    SET `Return` = 'Corrida não encontrada', ReturnD1 = 'Ride not found', ReturnD2 = 'Viaje no encontrado';
    SELECT 0;
  ELSEIF vNome IS NULL THEN
    SET `Return` = 'Rádio não encontrada', ReturnD1 = 'Radio not found', ReturnD2 = 'Radio no encontrada';
    SELECT 0;
  ELSE
    UPDATE Corrida c SET c.RadioID = RadioID WHERE c.CorridaID = CorridaID;
    SET `Return` = CONCAT('Corrida enviada para a rádio ', vNome), ReturnD1 = CONCAT('Ride sent to radio ', vNome),
        ReturnD2 = CONCAT('Viaje enviado a la radio ', vNome);
    SELECT 1;
  END IF;
END$$

-- ---------------------------------------------------------------- favourite addresses

-- getFavorits: the favourites of the account logged in with Token added after DataRef, newest
-- first (FavoritoID, Rua, Numero, Complemento, Referencia, Bairro, Cidade, Estado, Latitude,
-- Longitude, DataInc, Titulo, UserID, FavoritoTypeId); FavoritosIDList: the ids of all its
-- favourites (the app drops the others); dataSync: now.
DROP PROCEDURE IF EXISTS usp_IxdeNex_GetFavoritsListNew_Select$$
CREATE PROCEDURE usp_IxdeNex_GetFavoritsListNew_Select(IN Token VARCHAR(100), IN DataRef DATETIME, OUT FavoritosIDList VARCHAR(4000), OUT dataSync DATETIME)
BEGIN
  DECLARE vUserID INT DEFAULT NULL;
  SELECT s.UserID INTO vUserID FROM User_Session s WHERE s.Token = Token AND s.Active = 1 AND s.UserID IS NOT NULL;
  SET dataSync = NOW();
  SELECT IFNULL(GROUP_CONCAT(f.FavoritoID ORDER BY f.FavoritoID SEPARATOR ','), '') INTO FavoritosIDList
  FROM Favorito f WHERE f.UserID = vUserID;
  SELECT f.FavoritoID, f.Rua, f.Numero, f.Complemento, f.Referencia, f.Bairro, f.Cidade, f.Estado, f.Latitude,
         f.Longitude, f.DataInc, f.Titulo, f.UserID, f.FavoritoTypeId
  FROM Favorito f
  WHERE f.UserID = vUserID AND f.DataInc > IFNULL(DataRef, '1900-01-01')
  ORDER BY f.DataInc DESC, f.FavoritoID DESC;
END$$

-- setInsertFavorits / setInsertListFavorits: Ret 1 and the new favoritoID, or Ret 2 when the
-- session has no account.
DROP PROCEDURE IF EXISTS usp_IxdeNex_SetFavorits_Insert$$
CREATE PROCEDURE usp_IxdeNex_SetFavorits_Insert(OUT Ret INT, OUT favoritoID INT, IN Rua VARCHAR(300), IN Numero VARCHAR(20),
  IN Bairro VARCHAR(100), IN Referencia VARCHAR(300), IN Cidade VARCHAR(100), IN Estado VARCHAR(50), IN Titulo VARCHAR(200),
  IN Latitude DOUBLE, IN Longitude DOUBLE, IN Token VARCHAR(100), IN FavoritoTypeId INT)
BEGIN
  DECLARE vUserID INT DEFAULT NULL;
  SELECT s.UserID INTO vUserID FROM User_Session s WHERE s.Token = Token AND s.Active = 1 AND s.UserID IS NOT NULL;
  IF vUserID IS NULL THEN
    SET Ret = 2, favoritoID = 0;
  ELSE
    INSERT INTO Favorito (UserID, Titulo, Rua, Numero, Referencia, Bairro, Cidade, Estado, Latitude, Longitude, FavoritoTypeId)
    VALUES (vUserID, IFNULL(Titulo, ''), IFNULL(Rua, ''), IFNULL(Numero, ''), IFNULL(Referencia, ''), IFNULL(Bairro, ''),
            IFNULL(Cidade, ''), IFNULL(Estado, ''), IFNULL(Latitude, 0), IFNULL(Longitude, 0), IFNULL(FavoritoTypeId, 3));
    SET Ret = 1, favoritoID = LAST_INSERT_ID();
  END IF;
END$$

-- setDeleteFavorits: Ret 1 when the favourite of the session's account was removed, else 0.
DROP PROCEDURE IF EXISTS usp_IxdeNex_SetFavorits_Delete$$
CREATE PROCEDURE usp_IxdeNex_SetFavorits_Delete(OUT Ret INT, IN favoritoID INT, IN Token VARCHAR(100))
BEGIN
  DELETE f FROM Favorito f JOIN User_Session s ON s.UserID = f.UserID
  WHERE f.FavoritoID = favoritoID AND s.Token = Token AND s.Active = 1;
  SET Ret = IF(ROW_COUNT() > 0, 1, 0);
END$$

DELIMITER ;
