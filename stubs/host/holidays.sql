-- Stand-in for a host's holiday file: its rows (after db/schema.sql). Before 1901 = every year.
INSERT INTO Holidays (Bezeichnung, Beginn, Ende) VALUES ('Heiligabend', '2026-12-24 00:00:00', '2026-12-25 00:00:00');
INSERT INTO Holidays (Bezeichnung, Beginn, Ende) VALUES ('1. Weihnachtstag', '1900-12-25 00:00:00', '1900-12-26 00:00:00');
