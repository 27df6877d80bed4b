-- Stand-in for a host's plan database: the sample plan (after db/schema.sql), German names as a host would keep them.
-- Ressourcengruppe und Ressourcen: R1 = Anna Berger (900/1, Standardkalender), R2 = Bernd Adler (900/2, Kalender 'Standard' per Name)
INSERT INTO Ordner (Ord_ID, Kennung, Bezeich) VALUES (900, 200, 'Entwicklung');
INSERT INTO Projekte (Ord_ID, Pro_ID, Kennung, ID_Nr, Bezeich, Ressourcen) VALUES (900, 1, 200, 'R1', 'Anna Berger', NULL);
INSERT INTO Projekte (Ord_ID, Pro_ID, Kennung, ID_Nr, Bezeich, Ressourcen) VALUES (900, 2, 200, 'R2', 'Bernd Adler', 'Standard');
-- Kalender: 800/1 Standard (101 = Standardkalender), 800/2 Samstag (100); Ressourcen '1' = Feiertage gelten
INSERT INTO Projekte (Ord_ID, Pro_ID, Kennung, ID_Nr, Bezeich, Ressourcen) VALUES (800, 1, 101, NULL, 'Standard', '1');
INSERT INTO Projekte (Ord_ID, Pro_ID, Kennung, ID_Nr, Bezeich, Ressourcen) VALUES (800, 2, 100, NULL, 'Samstag', '1');
-- Kalenderzeilen: Vor_ID = Wochentag (1 = Montag), Zeiten am 1900-01-01, Dauer in Stunden
INSERT INTO Datum (Ord_ID, Pro_ID, Vor_ID, Dat_ID, Kennung, Beginn, Fällig, Dauer) VALUES
 (800, 1, 1, 1, 100, '1900-01-01 08:00:00', '1900-01-01 12:00:00', 4), (800, 1, 1, 2, 100, '1900-01-01 13:00:00', '1900-01-01 17:00:00', 4),
 (800, 1, 2, 3, 100, '1900-01-01 08:00:00', '1900-01-01 12:00:00', 4), (800, 1, 2, 4, 100, '1900-01-01 13:00:00', '1900-01-01 17:00:00', 4),
 (800, 1, 3, 5, 100, '1900-01-01 08:00:00', '1900-01-01 12:00:00', 4), (800, 1, 3, 6, 100, '1900-01-01 13:00:00', '1900-01-01 17:00:00', 4),
 (800, 1, 4, 7, 100, '1900-01-01 08:00:00', '1900-01-01 12:00:00', 4), (800, 1, 4, 8, 100, '1900-01-01 13:00:00', '1900-01-01 17:00:00', 4),
 (800, 1, 5, 9, 100, '1900-01-01 08:00:00', '1900-01-01 12:00:00', 4), (800, 1, 5, 10, 100, '1900-01-01 13:00:00', '1900-01-01 17:00:00', 4),
 (800, 2, 6, 1, 100, '1900-01-01 09:00:00', '1900-01-01 13:00:00', 4);
-- R1: spezieller Kalender 'Samstag' am Samstag 28.11.2026 (210), Urlaub am Freitag 20.11.2026 (230)
INSERT INTO Datum (Ord_ID, Pro_ID, Vor_ID, Dat_ID, Kennung, Bezeichn, Beginn, Fällig) VALUES
 (900, 1, 0, 1, 210, 'Samstag', '2026-11-28 00:00:00', '2026-11-29 00:00:00'),
 (900, 1, 0, 2, 230, 'Urlaub', '2026-11-20 00:00:00', '2026-11-21 00:00:00');
-- Vorgänge (Kennung 0) in zwei Projekten, Ebene 3..5; Vor_ID2 = Pro_ID der Ressource; Status 0 = erledigt
INSERT INTO Vorgaenge (Ord_ID, Pro_ID, Vor_ID, Vor_ID2, Kennung, Ebene, Art, Bezeich, Beginn, Fällig, Dauer, Aufwand, Status, Erl_Proz) VALUES
 (10, 1, 1, 0, 0, 3, 0, 'Kundenportal', '2026-11-02 08:00:00', '2026-12-04 17:00:00', 200, 116, 1, 20),
 (10, 1, 2, 0, 0, 4, 0, 'Entwurf', '2026-11-02 08:00:00', '2026-11-24 17:00:00', 136, 52, 1, 35),
 (10, 1, 3, 1, 0, 5, 0, 'Anmeldeseite gestalten', '2026-11-02 08:00:00', '2026-11-24 17:00:00', 56, 36, 1, 25),
 (10, 1, 4, 1, 0, 5, 0, 'Datenmodell', '2026-11-09 08:00:00', '2026-11-10 17:00:00', 16, 16, 0, 100),
 (10, 1, 5, 2, 0, 4, 0, 'Umsetzung', '2026-11-16 08:00:00', '2026-12-04 17:00:00', 120, 80, 1, 5),
 (20, 1, 1, 0, 0, 3, 0, 'Interne Werkzeuge', '2026-12-01 08:00:00', '2026-12-11 17:00:00', 72, 32, 1, 10),
 (20, 1, 2, 1, 0, 4, 0, 'Zeiterfassung einführen', '2026-12-01 08:00:00', '2026-12-11 17:00:00', 72, 24, 1, 10),
 (20, 1, 3, 2, 0, 4, 0, 'Schulung', '2026-12-07 08:00:00', '2026-12-08 17:00:00', 16, 8, 1, 0);
-- Vorgangsbalken (Datum, Kennung 0): Aufwand in Stunden, Auslastung 1 = 100 %, Erl_Proz in Prozent
INSERT INTO Datum (Ord_ID, Pro_ID, Vor_ID, Dat_ID, Kennung, Bezeichn, Beginn, Fällig, Dauer, Aufwand, Auslastung, Status, Erl_Proz) VALUES
 (10, 1, 3, 1, 0, 'Anmeldeseite gestalten', '2026-11-02 08:00:00', '2026-11-06 17:00:00', 40, 20, 0.5, 1, 25),
 (10, 1, 3, 2, 0, 'Anmeldeseite gestalten', '2026-11-23 08:00:00', '2026-11-24 17:00:00', 16, 16, 1, 1, 0),
 (10, 1, 4, 1, 0, 'Datenmodell', '2026-11-09 08:00:00', '2026-11-10 17:00:00', 16, 16, 1, 0, 100),
 (10, 1, 5, 1, 0, 'Umsetzung', '2026-11-16 08:00:00', '2026-12-04 17:00:00', 120, 80, 0.8, 1, 5),
 (20, 1, 2, 1, 0, 'Zeiterfassung einführen', '2026-12-01 08:00:00', '2026-12-11 17:00:00', 72, 24, 0.3, 1, 10),
 (20, 1, 3, 1, 0, 'Schulung', '2026-12-07 08:00:00', '2026-12-08 17:00:00', 16, 8, 0.5, 1, 0);
-- Istzeiten: ID_Nr der Ressource, Stunden; Zeit 3 geht über Mitternacht
INSERT INTO Istzeiten (ID_Nr, Ord_ID, Pro_ID, Vor_ID, Dat_ID, Zeit_ID, lfd_Nr, Notiz, Beginn_ist, Fällig_ist, Auslastung, Aufwand_ist, Dauer_ist, LastModification) VALUES
 ('R1', 10, 1, 3, 1, 1, 1, 'Entwurf besprochen', '2026-11-02 08:00:00', '2026-11-02 12:00:00', 0.5, 2, 4, '2026-11-02 12:05:00'),
 ('R1', 10, 1, 3, 1, 2, 2, NULL, '2026-11-03 13:00:00', '2026-11-03 16:30:00', 1, 3.5, 3.5, '2026-11-03 16:31:00'),
 ('R1', 10, 1, 4, 1, 3, 1, 'Migration über Nacht', '2026-11-10 22:00:00', '2026-11-11 01:30:00', 1, 3.5, 3.5, '2026-11-11 01:35:00'),
 ('R1', 20, 1, 2, 1, 4, 1, 'Einführung', '2026-12-01 09:00:00', '2026-12-01 10:30:00', 1, 1.5, 1.5, '2026-12-01 10:30:00'),
 ('R2', 10, 1, 5, 1, 5, 1, 'Start Umsetzung', '2026-11-16 08:00:00', '2026-11-16 12:00:00', 0.8, 3.2, 4, '2026-11-16 12:00:00');
