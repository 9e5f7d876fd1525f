-- The tables the parts' jobs read and write, in their plainest working form.
CREATE DATABASE IF NOT EXISTS ALTATEC CHARACTER SET utf8mb4;
USE ALTATEC;

-- 033_altatecProcessWatcher: counters and the logged TeamViewer minutes
CREATE TABLE IF NOT EXISTS zaehlerid (
  Nummer INT AUTO_INCREMENT PRIMARY KEY,
  Gruppen BIGINT NOT NULL DEFAULT 0,
  s_plz BIGINT NOT NULL DEFAULT 1
);
INSERT IGNORE INTO zaehlerid (Nummer) VALUES (1);
CREATE TABLE IF NOT EXISTS gruppen (
  ID BIGINT AUTO_INCREMENT PRIMARY KEY, Nummer BIGINT,
  Gruppe VARCHAR(50), Name1 VARCHAR(255), Gruppennummer VARCHAR(50), Gruppennummer2 VARCHAR(50),
  Gruppenname VARCHAR(255), Gewicht DOUBLE, Datum DATETIME, Datum2 DATETIME, Beschreibung TEXT
);

-- 019_valmeVanLibrary (push of open tasks, 018/031): users, follow-ups, appointments
CREATE TABLE IF NOT EXISTS s_user (
  Nummer INT AUTO_INCREMENT PRIMARY KEY, Username VARCHAR(50), Unterschrift VARCHAR(255), Anrede VARCHAR(50),
  Passwort VARCHAR(255), Telefon VARCHAR(50), Telefax VARCHAR(50), Mobil VARCHAR(50), UserEMail VARCHAR(255),
  AnwenderInaktiv TINYINT(1) NOT NULL DEFAULT 0, SMSAntwort VARCHAR(255), SMSUsername VARCHAR(50), SMSKennwort VARCHAR(255),
  SicherheitsStufe INT, SSicherheitsstufe INT, NurVtrAdressenJN TINYINT(1) DEFAULT 0, Recht18 TINYINT(1) DEFAULT 0
);
CREATE TABLE IF NOT EXISTS wiedervorlage (
  Nummer INT AUTO_INCREMENT PRIMARY KEY, von_mitarbeiter VARCHAR(50), an_mitarbeiter VARCHAR(50), Ue50 VARCHAR(10),
  ALTATECNummer BIGINT, Kunden_Name_1 VARCHAR(255), ASP VARCHAR(255), `text` VARCHAR(255), TextM TEXT,
  errinnern_am DATETIME, Projektnummer VARCHAR(50), Uhrzeit VARCHAR(10), erledigt TINYINT(1) NOT NULL DEFAULT 0,
  ASPNummer INT, Datum DATETIME, FaelligBis DATETIME
);
CREATE TABLE IF NOT EXISTS terminplaner (
  Nummer INT AUTO_INCREMENT PRIMARY KEY, Datum DATE, Von VARCHAR(10), Bis VARCHAR(10), Anwender VARCHAR(50),
  Betreff VARCHAR(255), Ort VARCHAR(255), ASP VARCHAR(255), Bemerkung TEXT, ALTATECNummer BIGINT, Fahrt VARCHAR(50),
  Ue49 VARCHAR(50), Ue50 VARCHAR(50), Kategorie VARCHAR(10), Telefonnummer VARCHAR(50),
  Privat TINYINT(1) NOT NULL DEFAULT 0, Errinnern TINYINT(1) NOT NULL DEFAULT 0
);

-- 052_altatec / 035_altatecDatenbankTabellen: company row with the licence, licence seats, settings, a table class
CREATE TABLE IF NOT EXISTS firmaemis (
  Nummer INT AUTO_INCREMENT PRIMARY KEY, Lizenz TEXT, Validate VARCHAR(255)
);
INSERT IGNORE INTO firmaemis (Nummer) VALUES (1);
CREATE TABLE IF NOT EXISTS license (ID INT PRIMARY KEY, value TEXT);
CREATE TABLE IF NOT EXISTS session (ID INT AUTO_INCREMENT PRIMARY KEY, eID INT, value VARCHAR(255));
CREATE TABLE IF NOT EXISTS devices (ID INT AUTO_INCREMENT PRIMARY KEY, Name VARCHAR(255));
CREATE TABLE IF NOT EXISTS config (
  config_id INT AUTO_INCREMENT PRIMARY KEY, config_key VARCHAR(64) UNIQUE, config_value TEXT, config_default_value TEXT,
  config_type VARCHAR(32) NOT NULL DEFAULT 'general', config_comment TEXT
);
CREATE TABLE IF NOT EXISTS s_plz (
  Nummer BIGINT PRIMARY KEY, NeuePLZ VARCHAR(10), Stadt VARCHAR(255), Stadtteil VARCHAR(255), Land VARCHAR(50),
  TStamp TIMESTAMP NOT NULL DEFAULT CURRENT_TIMESTAMP ON UPDATE CURRENT_TIMESTAMP
);
