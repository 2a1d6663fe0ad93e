-- The renvovo database for MariaDB (run with sql_mode=MSSQL by the SQL Server stand-in in stubs/).
-- Loading it again keeps the data.
CREATE DATABASE IF NOT EXISTS renvovo;
CREATE DATABASE IF NOT EXISTS dbo;

CREATE TABLE IF NOT EXISTS renvovo.renvovo_config (
  compname VARCHAR(50) NOT NULL PRIMARY KEY,
  scannerport VARCHAR(10),
  weigherport VARCHAR(10),
  minlimit DECIMAL(18,2)
);

CREATE TABLE IF NOT EXISTS renvovo.renvovo_history (
  HistoryID INT AUTO_INCREMENT PRIMARY KEY,
  TglTransaksi DATETIME,
  TglProduksi DATETIME,
  Produk VARCHAR(100),
  Berat DECIMAL(18,2),
  MinLimit DECIMAL(18,2),
  CP VARCHAR(50),
  Compname VARCHAR(50),
  Toleransi DECIMAL(18,2),
  MinConfig DECIMAL(18,2),
  Image LONGBLOB,
  accid INT NULL
);

-- Shift of tgl's time of day: 1 from startTime up to endTime, 2 from endTime on, 3 before startTime.
CREATE OR REPLACE FUNCTION dbo.Renvovo_GetShiftNew(tgl DATETIME, startTime VARCHAR(8), endTime VARCHAR(8)) RETURNS INT DETERMINISTIC
  RETURN CASE WHEN TIME(tgl) < TIME(startTime) THEN 3 WHEN TIME(tgl) < TIME(endTime) THEN 1 ELSE 2 END;

-- 1 when the weight is under the min limit, else 0.
CREATE OR REPLACE FUNCTION dbo.Renvovo_GetReject(berat DECIMAL(18,2), minlimit DECIMAL(18,2)) RETURNS INT DETERMINISTIC
  RETURN CASE WHEN berat < minlimit THEN 1 ELSE 0 END;
