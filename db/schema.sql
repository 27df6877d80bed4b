-- Tables and columns the program reads (plan database, holiday file, language file).
-- Plain SQL for MariaDB and SQLite. Dates DATETIME, hours and fractions DOUBLE.
CREATE TABLE Ordner (Ord_ID INTEGER, Kennung INTEGER, Bezeich VARCHAR(255));
CREATE TABLE Projekte (Ord_ID INTEGER, Pro_ID INTEGER, Kennung INTEGER, ID_Nr VARCHAR(255), Bezeich VARCHAR(255), Ressourcen VARCHAR(255));
CREATE TABLE Vorgaenge (Ord_ID INTEGER, Pro_ID INTEGER, Vor_ID INTEGER, Vor_ID2 INTEGER, Kennung INTEGER, Ebene INTEGER, Art INTEGER,
  Bezeich VARCHAR(255), Beginn DATETIME, Fällig DATETIME, Dauer DOUBLE, Aufwand DOUBLE, Status INTEGER, Erl_Proz DOUBLE);
CREATE TABLE Datum (Ord_ID INTEGER, Pro_ID INTEGER, Vor_ID INTEGER, Dat_ID INTEGER, Kennung INTEGER, Bezeichn VARCHAR(255),
  Beginn DATETIME, Fällig DATETIME, Dauer DOUBLE, Aufwand DOUBLE, Auslastung DOUBLE, Status INTEGER, Erl_Proz DOUBLE);
CREATE TABLE Istzeiten (ID_Nr VARCHAR(255), Ord_ID INTEGER, Pro_ID INTEGER, Vor_ID INTEGER, Dat_ID INTEGER, Zeit_ID INTEGER, lfd_Nr INTEGER,
  Notiz TEXT, Beginn_ist DATETIME, Fällig_ist DATETIME, Auslastung DOUBLE, Aufwand_ist DOUBLE, Dauer_ist DOUBLE, LastModification DATETIME);
CREATE TABLE Holidays (Bezeichnung VARCHAR(255), Beginn DATETIME, Ende DATETIME);
CREATE TABLE Strings (German TEXT, English TEXT);
