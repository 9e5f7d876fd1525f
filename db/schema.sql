-- The tables the parts' jobs read and write, in their plainest working form.
CREATE DATABASE IF NOT EXISTS ALTATEC CHARACTER SET utf8mb4;
USE ALTATEC;

-- 033_altatecProcessWatcher: counters and the logged TeamViewer minutes
CREATE TABLE IF NOT EXISTS zaehlerid (
  ID INT AUTO_INCREMENT PRIMARY KEY,
  Gruppen BIGINT NOT NULL DEFAULT 0
);
CREATE TABLE IF NOT EXISTS gruppen (
  ID BIGINT AUTO_INCREMENT PRIMARY KEY,
  Gruppe VARCHAR(50), Name1 VARCHAR(255), Gruppennummer VARCHAR(50), Gruppennummer2 VARCHAR(50),
  Gruppenname VARCHAR(255), Gewicht DOUBLE, Datum DATETIME, Datum2 DATETIME, Beschreibung TEXT
);
