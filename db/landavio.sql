-- Cars (and their drivers) that an external fleet registers through the LandaVio API.
CREATE TABLE IF NOT EXISTS MotoristaExterno (
  MotoristaExternoID INT AUTO_INCREMENT PRIMARY KEY,
  CodigoSS VARCHAR(50) NOT NULL,
  Token VARCHAR(200) NULL,
  Viatura VARCHAR(50) NOT NULL,
  Car_marca VARCHAR(100) NULL,
  Car_modelo VARCHAR(100) NULL,
  Car_placa VARCHAR(20) NULL,
  Name VARCHAR(200) NULL,
  Address VARCHAR(200) NULL,
  Address_Number VARCHAR(20) NULL,
  Neighborhood VARCHAR(100) NULL,
  City VARCHAR(100) NULL,
  State VARCHAR(50) NULL,
  Email VARCHAR(200) NULL,
  Phone_1 VARCHAR(50) NULL,
  Phone_2 VARCHAR(50) NULL,
  Cellphone VARCHAR(50) NULL,
  DatePrevision DATETIME NULL,
  CPF VARCHAR(20) NULL,
  RG VARCHAR(20) NULL,
  CNH VARCHAR(20) NULL,
  Marital_status CHAR(1) NULL,
  Gender CHAR(1) NULL,
  Latitude DECIMAL(12,8) NOT NULL DEFAULT 0,
  Longitude DECIMAL(12,8) NOT NULL DEFAULT 0,
  DataPosicao DATETIME NOT NULL DEFAULT CURRENT_TIMESTAMP,
  UNIQUE KEY UX_MotoristaExterno (CodigoSS, Viatura)
);

DROP PROCEDURE IF EXISTS usp_IxdeNex_SetMotoristaExterno_Insert;
DELIMITER $$
CREATE PROCEDURE usp_IxdeNex_SetMotoristaExterno_Insert(
  OUT Ret INT, OUT RetID INT, IN COOP VARCHAR(50), IN Token VARCHAR(200),
  IN Car_marca VARCHAR(100), IN Car_modelo VARCHAR(100), IN car_placa VARCHAR(20), IN Name VARCHAR(200), IN Viatura VARCHAR(50),
  IN Address VARCHAR(200), IN Address_Number VARCHAR(20), IN Neighborhood VARCHAR(100), IN City VARCHAR(100),
  IN State VARCHAR(50), IN Email VARCHAR(200), IN Phone_1 VARCHAR(50), IN Phone_2 VARCHAR(50), IN Cellphone VARCHAR(50),
  IN DatePrevision DATETIME, IN CPF VARCHAR(20), IN RG VARCHAR(20), IN CNH VARCHAR(20),
  IN Marital_status CHAR(1), IN Gender CHAR(1))
BEGIN
  -- Ret: 1 added, -1 no coop or car number given, -3 the coop already has that car.
  IF IFNULL(COOP, '') = '' OR IFNULL(Viatura, '') = '' THEN
    SET Ret = -1; SET RetID = 0;
  ELSEIF EXISTS (SELECT 1 FROM MotoristaExterno m WHERE m.CodigoSS = COOP AND m.Viatura = Viatura) THEN
    SET Ret = -3; SET RetID = 0;
  ELSE
    INSERT INTO MotoristaExterno (CodigoSS, Token, Viatura, Car_marca, Car_modelo, Car_placa, Name, Address, Address_Number,
      Neighborhood, City, State, Email, Phone_1, Phone_2, Cellphone, DatePrevision, CPF, RG, CNH, Marital_status, Gender)
    VALUES (COOP, Token, Viatura, Car_marca, Car_modelo, car_placa, Name, Address, Address_Number,
      Neighborhood, City, State, Email, Phone_1, Phone_2, Cellphone, DatePrevision, CPF, RG, CNH, Marital_status, Gender);
    SET RetID = LAST_INSERT_ID(); SET Ret = 1;
  END IF;
END$$
DELIMITER ;

DROP PROCEDURE IF EXISTS usp_IxdeNex_GetMotoristasExternoShort_Select;
DELIMITER $$
CREATE PROCEDURE usp_IxdeNex_GetMotoristasExternoShort_Select(IN COOP VARCHAR(50), IN Token VARCHAR(200))
BEGIN
  -- Only the cars that the fleet registered with its token.
  SELECT m.Viatura, m.Latitude, m.Longitude, m.DataPosicao FROM MotoristaExterno m WHERE m.CodigoSS = COOP AND m.Token = Token ORDER BY m.Viatura;
END$$
DELIMITER ;
