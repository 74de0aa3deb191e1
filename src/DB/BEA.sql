-- BEA: the tables and stored procedures that FunktionDetail calls.
CREATE TABLE Funktionstelle (
	FunktionstelleNr int NOT NULL PRIMARY KEY,
	ParentID int,
	Bezeichnung varchar(255),
	Beschreibung varchar(255),
	Funktionsnummer varchar(255),
	Funktionsstelle varchar(255),
	Sequenz int,
	Aktiv bit,
	Erstellt_am datetime,
	Mutiert_am datetime,
	Mutierer int,
	CID int
);
CREATE TABLE Mitarbeiter (
	Mitarbeiternr int NOT NULL PRIMARY KEY,
	Name varchar(255),
	Vorname varchar(255),
	Tgnummer varchar(50),
	FunktionstelleNr int
);
-- The last key handed out for each table (clsMyKey_Tabelle.get_dbkey).
CREATE TABLE Key_Tabelle (
	Tabelle varchar(255) NOT NULL PRIMARY KEY,
	Keyvalue int NOT NULL
);
INSERT INTO Key_Tabelle (Tabelle, Keyvalue) VALUES ('Funktionstelle', 0);
-- The records linked to a function position: their type, key and text.
CREATE TABLE Funktionstelle_Beziehung (
	FunktionstelleNr int NOT NULL,
	Typ varchar(50) NOT NULL,
	KeyValue int NOT NULL,
	Bezeichnung varchar(255)
);
GO
CREATE PROCEDURE dbo.pr_Funktionstelle_Insert
	@iFunktionstelleNr int,
	@iParentID int,
	@sBezeichnung varchar(255),
	@sBeschreibung varchar(255),
	@sFunktionsnummer varchar(255),
	@sFunktionsstelle varchar(255),
	@iSequenz int,
	@bAktiv bit,
	@daErstellt_am datetime,
	@daMutiert_am datetime,
	@iMutierer int,
	@iCID int,
	@iErrorCode int OUTPUT
AS
INSERT INTO Funktionstelle (FunktionstelleNr, ParentID, Bezeichnung, Beschreibung, Funktionsnummer, Funktionsstelle, Sequenz, Aktiv, Erstellt_am, Mutiert_am, Mutierer, CID)
VALUES (@iFunktionstelleNr, @iParentID, @sBezeichnung, @sBeschreibung, @sFunktionsnummer, @sFunktionsstelle, @iSequenz, @bAktiv, @daErstellt_am, @daMutiert_am, @iMutierer, @iCID);
SET @iErrorCode = @@ERROR;
GO
CREATE PROCEDURE dbo.pr_Funktionstelle_Update
	@iFunktionstelleNr int,
	@iParentID int,
	@sBezeichnung varchar(255),
	@sBeschreibung varchar(255),
	@sFunktionsnummer varchar(255),
	@sFunktionsstelle varchar(255),
	@iSequenz int,
	@bAktiv bit,
	@daErstellt_am datetime,
	@daMutiert_am datetime,
	@iMutierer int,
	@iCID int,
	@iErrorCode int OUTPUT
AS
UPDATE Funktionstelle SET ParentID = @iParentID, Bezeichnung = @sBezeichnung, Beschreibung = @sBeschreibung,
	Funktionsnummer = @sFunktionsnummer, Funktionsstelle = @sFunktionsstelle, Sequenz = @iSequenz, Aktiv = @bAktiv,
	Erstellt_am = @daErstellt_am, Mutiert_am = @daMutiert_am, Mutierer = @iMutierer, CID = @iCID
WHERE FunktionstelleNr = @iFunktionstelleNr;
SET @iErrorCode = @@ERROR;
GO
CREATE PROCEDURE dbo.pr_Funktionstelle_Delete
	@iFunktionstelleNr int,
	@iErrorCode int OUTPUT
AS
DELETE FROM Funktionstelle WHERE FunktionstelleNr = @iFunktionstelleNr;
SET @iErrorCode = @@ERROR;
GO
CREATE PROCEDURE dbo.pr_Funktionstelle_SelectOne
	@iFunktionstelleNr int,
	@iErrorCode int OUTPUT
AS
SELECT FunktionstelleNr, ParentID, Bezeichnung, Beschreibung, Funktionsnummer, Funktionsstelle, Sequenz, Aktiv, Erstellt_am, Mutiert_am, Mutierer, CID
FROM Funktionstelle WHERE FunktionstelleNr = @iFunktionstelleNr;
SET @iErrorCode = @@ERROR;
GO
CREATE PROCEDURE dbo.pr_Funktionstelle_SelectAll
	@iErrorCode int OUTPUT
AS
SELECT FunktionstelleNr, ParentID, Bezeichnung, Beschreibung, Funktionsnummer, Funktionsstelle, Sequenz, Aktiv, Erstellt_am, Mutiert_am, Mutierer, CID
FROM Funktionstelle ORDER BY FunktionstelleNr;
SET @iErrorCode = @@ERROR;
GO
CREATE PROCEDURE dbo.pr_Mitarbeiter_SelectOne
	@iMitarbeiternr int,
	@iErrorCode int OUTPUT
AS
SELECT Mitarbeiternr, Name, Vorname, Tgnummer FROM Mitarbeiter WHERE Mitarbeiternr = @iMitarbeiternr;
SET @iErrorCode = @@ERROR;
GO
CREATE PROCEDURE dbo.sp_get_FunktionstelleMitarbeiter
	@Funktionstellenr int
AS
SELECT Mitarbeiternr, Name, Vorname, Tgnummer FROM Mitarbeiter WHERE FunktionstelleNr = @Funktionstellenr ORDER BY Name, Vorname;
GO
CREATE PROCEDURE dbo.sp_get_funktionstelle_beziehungen
	@Funktionstellenr int
AS
SELECT Typ, KeyValue, Bezeichnung FROM Funktionstelle_Beziehung WHERE FunktionstelleNr = @Funktionstellenr ORDER BY Typ, KeyValue;
GO
CREATE PROCEDURE dbo.pr_Key_Tabelle_GetKey
	@sTabelle varchar(255),
	@iKey int OUTPUT,
	@iErrorCode int OUTPUT
AS
UPDATE Key_Tabelle SET Keyvalue = Keyvalue + 1 WHERE Tabelle = @sTabelle;
SET @iKey = (SELECT Keyvalue FROM Key_Tabelle WHERE Tabelle = @sTabelle);
SET @iErrorCode = @@ERROR;
GO
