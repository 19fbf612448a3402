-- Rides (corridas): the table the ride procedures of every other file read and write.
-- A file that needs another column adds it here.
CREATE TABLE IF NOT EXISTS Corrida (
  CorridaID INT AUTO_INCREMENT PRIMARY KEY,
  CorridaIDTarget INT NULL,
  CorridaIDentifier CHAR(36) NULL,
  UsuarioID INT NULL,
  CodigoSS VARCHAR(50) NULL,
  Passageiro VARCHAR(200) NULL,
  Celular VARCHAR(50) NULL,
  Telefone1 VARCHAR(50) NULL,
  Telefone2 VARCHAR(50) NULL,
  Endereco VARCHAR(300) NULL,
  Numero VARCHAR(20) NULL,
  Complemento VARCHAR(100) NULL,
  Bairro VARCHAR(100) NULL,
  Cidade VARCHAR(100) NULL,
  Estado VARCHAR(50) NULL,
  Referencia VARCHAR(300) NULL,
  Latitude VARCHAR(30) NULL,
  Longitude VARCHAR(30) NULL,
  Destino VARCHAR(300) NULL,
  LatitudeDestino VARCHAR(30) NULL,
  LongitudeDestino VARCHAR(30) NULL,
  FormaPgto VARCHAR(10) NULL,
  FlgStatus CHAR(1) NOT NULL DEFAULT 'A',
  DataSolic DATETIME NOT NULL DEFAULT CURRENT_TIMESTAMP,
  DataPrev DATETIME NULL,
  Titulo VARCHAR(20) NULL,
  NomeMotorista VARCHAR(200) NULL,
  Placa VARCHAR(20) NULL,
  Valor DECIMAL(12,2) NULL,
  ValorCheio DECIMAL(12,2) NULL,
  Desconto DECIMAL(12,2) NULL,
  AvaliacaoMedia DECIMAL(5,2) NULL,
  Numcham INT NULL,
  DriverChanged TINYINT(1) NOT NULL DEFAULT 0,
  -- Radio-taxi company the ride was given to (lugares.sql: usp_IxdeNex_SetRadio).
  RadioID INT NULL,
  -- Payment (pagamento_jobs.sql): PaidStatus 0 open, 1 paid, 2 value under review.
  PaidStatus INT NOT NULL DEFAULT 0,
  PaymentType VARCHAR(10) NULL,
  PaymentValue DOUBLE NULL,
  Authentication VARCHAR(100) NULL,
  UserCardIDentifier CHAR(36) NULL,
  EStoneOrderKey CHAR(36) NULL,
  EStoneCreditCardTransactionStatus INT NOT NULL DEFAULT 0,
  EStoneUniqueSequentialNumber BIGINT NOT NULL DEFAULT 0,
  TuCompraCodigoSeguimiento BIGINT NULL,
  TuCompraNumeroAutorizacion BIGINT NULL,
  TuCompraNumeroTransaccion BIGINT NULL,
  TuCompraTokenTarjeta VARCHAR(100) NULL,
  Locked TINYINT(1) NOT NULL DEFAULT 0,
  -- Following a ride (acompanhamento.sql): Origem the app (ServicoOrigem), OriginOS the ride's number in the
  -- origin system, MotoristaID the driver assigned, DataRenovacao the last renewal of a waiting ('N') request,
  -- RemovidaLista 1 once the passenger removed the ride from the recent-rides list.
  Origem INT NOT NULL DEFAULT 0,
  OriginOS INT NOT NULL DEFAULT 0,
  MotoristaID INT NOT NULL DEFAULT 0,
  DataRenovacao DATETIME NULL,
  RemovidaLista TINYINT(1) NOT NULL DEFAULT 0,
  -- Company the ride is billed to (voucher rides; pedidos.sql), 0 none.
  EmpresaID INT NOT NULL DEFAULT 0
);

DELIMITER $$

-- A random identifier (version 4), as SQL Server's NEWID() gives: MariaDB's UUID() is time-based, so identifiers made
-- minutes apart share their middle groups.
DROP FUNCTION IF EXISTS NEWID$$
CREATE FUNCTION NEWID() RETURNS CHAR(36) NOT DETERMINISTIC NO SQL
BEGIN
  DECLARE h CHAR(32) DEFAULT LOWER(HEX(RANDOM_BYTES(16)));
  RETURN CONCAT(SUBSTR(h, 1, 8), '-', SUBSTR(h, 9, 4), '-4', SUBSTR(h, 14, 3), '-',
                SUBSTR('89ab', 1 + CONV(SUBSTR(h, 17, 1), 16, 10) % 4, 1), SUBSTR(h, 18, 3), '-', SUBSTR(h, 21, 12));
END$$

DELIMITER ;
