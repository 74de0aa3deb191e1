-- Sample data for the README's example and the tests.
INSERT INTO Mitarbeiter (Mitarbeiternr, Name, Vorname, Tgnummer, FunktionstelleNr) VALUES
	(1, 'Muster', 'Hans', 'TG0001', 1),
	(2, 'Keller', 'Anna', 'TG0002', 1),
	(3, 'Brunner', 'Urs', 'TG0003', 2);
INSERT INTO Funktionstelle (FunktionstelleNr, ParentID, Bezeichnung, Beschreibung, Funktionsnummer, Funktionsstelle, Sequenz, Aktiv, Erstellt_am, Mutiert_am, Mutierer, CID) VALUES
	(-1, NULL, 'Neue Funktionstelle', '', '0', '0', 0, 1, '2020-01-01T00:00:00', '2020-01-01T00:00:00', 1, 0),
	(1, 3, 'Informatik', 'Betrieb und Entwicklung', '100', '10', 1, 1, '2024-01-15T10:00:00', '2024-03-01T14:30:00', 2, 0),
	(2, 1, 'Support', NULL, '110', '11', 2, 1, '2024-02-01T08:00:00', '2024-02-01T08:00:00', 1, 0),
	(3, NULL, 'Direktion', 'Geschäftsleitung', '1', '1', 0, 1, '2023-06-01T09:00:00', '2023-06-01T09:00:00', 1, 0);
INSERT INTO Funktionstelle_Beziehung (FunktionstelleNr, Typ, KeyValue, Bezeichnung) VALUES
	(1, 'Funktionstelle', 2, 'Support'),
	(1, 'Funktionstelle', 3, 'Direktion'),
	(1, 'Thema', 7, 'Serverbetrieb');
UPDATE Key_Tabelle SET Keyvalue = 100 WHERE Tabelle = 'Funktionstelle';
