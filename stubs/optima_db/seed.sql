-- Stand-in for Optima's SQL Server on MariaDB: the program's user, Optima's configuration database CDN
-- with its list of companies, the company database the defaults name, the SCRM database, and what the
-- T-SQL in Form1.Sprawdz_tabele needs (a sys.objects view and an OBJECT_ID function). Safe to load again.
CREATE DATABASE IF NOT EXISTS CDN;
CREATE TABLE IF NOT EXISTS CDN.Bazy (Baz_Nazwa varchar(100) NOT NULL PRIMARY KEY, Baz_Nieaktywna int NOT NULL DEFAULT 0);
INSERT IGNORE INTO CDN.Bazy (Baz_Nazwa, Baz_Nieaktywna) VALUES
  ('CDN_Firma_Demo', 0), ('CDN_Firma_Handel', 0), ('CDN_Firma_Uslugi', 0), ('CDN_Firma_Archiwum', 1);
CREATE DATABASE IF NOT EXISTS CDN_Firma_Demo;
CREATE DATABASE IF NOT EXISTS SCRM;
CREATE DATABASE IF NOT EXISTS sys;
CREATE OR REPLACE SQL SECURITY DEFINER VIEW sys.objects AS
  SELECT CONCAT(TABLE_SCHEMA, '.', TABLE_NAME) AS object_id, 'U' AS type FROM information_schema.TABLES WHERE TABLE_TYPE = 'BASE TABLE';
CREATE OR REPLACE FUNCTION CDN_Firma_Demo.OBJECT_ID(nazwa varchar(300)) RETURNS varchar(300) CHARSET utf8mb3 DETERMINISTIC
  RETURN CONCAT(DATABASE(), '.', REPLACE(REPLACE(SUBSTRING_INDEX(nazwa, '.', -1), '[', ''), ']', ''));
CREATE USER IF NOT EXISTS 'jk_opt2scrm'@'localhost' IDENTIFIED BY 'jk_opt2scrm';
CREATE USER IF NOT EXISTS 'jk_opt2scrm'@'127.0.0.1' IDENTIFIED BY 'jk_opt2scrm';
CREATE USER IF NOT EXISTS 'jk_opt2scrm'@'::1' IDENTIFIED BY 'jk_opt2scrm';
GRANT SELECT ON CDN.* TO 'jk_opt2scrm'@'localhost', 'jk_opt2scrm'@'127.0.0.1', 'jk_opt2scrm'@'::1';
GRANT ALL ON CDN_Firma_Demo.* TO 'jk_opt2scrm'@'localhost', 'jk_opt2scrm'@'127.0.0.1', 'jk_opt2scrm'@'::1';
GRANT ALL ON SCRM.* TO 'jk_opt2scrm'@'localhost', 'jk_opt2scrm'@'127.0.0.1', 'jk_opt2scrm'@'::1';
GRANT SELECT ON sys.objects TO 'jk_opt2scrm'@'localhost', 'jk_opt2scrm'@'127.0.0.1', 'jk_opt2scrm'@'::1';
