-- The program's local database (MariaDB) and the user it connects with (My.Settings.LedgerConnectionString).
-- Run as the database's root, e.g.: mariadb < src/Database/schema.sql
CREATE DATABASE IF NOT EXISTS tdsutility;
CREATE USER IF NOT EXISTS 'tdsutility'@'localhost' IDENTIFIED BY 'tdsutility';
CREATE USER IF NOT EXISTS 'tdsutility'@'127.0.0.1' IDENTIFIED BY 'tdsutility';
GRANT SELECT, INSERT, UPDATE, DELETE ON tdsutility.* TO 'tdsutility'@'localhost';
GRANT SELECT, INSERT, UPDATE, DELETE ON tdsutility.* TO 'tdsutility'@'127.0.0.1';

USE tdsutility;

-- The TAN the program works for, its app type, and the portal login (ledger credentials) kept for it.
CREATE TABLE IF NOT EXISTS LedgerDetails (
    TANNo VARCHAR(10) NOT NULL PRIMARY KEY,
    AppType VARCHAR(3) NULL,
    KManUID VARCHAR(50) NULL,
    KManPwd VARCHAR(50) NULL,
    dailyratelimit DOUBLE NOT NULL DEFAULT 0
);

-- The portal login kept for the sample workbook's TAN (samples/Return.xlsm), a user of the portal stand-in.
INSERT IGNORE INTO LedgerDetails (TANNo, AppType, KManUID, KManPwd) VALUES ('MUMS12345B', 'DLD', 'MUMTDS01', 'Sample@2019');
