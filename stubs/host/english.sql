-- Stand-in for a host's language file english.res: a few of its rows (after db/schema.sql).
INSERT INTO Strings (German, English) VALUES ('Beginn ist', 'Begin act'), ('Ende ist', 'End act'), ('Dauer ist', 'Duration act'),
 ('Aufw. ist', 'Work act'), ('Notiz', 'Note'), ('Arb.-Zeit', 'Worktime'), ('Echtzeit', 'Real time'), ('Beginn gepl', 'Begin pld'),
 ('Ende gepl', 'End pld'), ('Aufw. gepl', 'Work pld'), ('Erl.', 'Done'), ('Ausl.', 'Cap.');
