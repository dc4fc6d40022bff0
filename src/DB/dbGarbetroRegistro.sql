-- Registry database (DB/dbGarbetroRegistro.mdb): the list of companies, the program version and the
-- error log. Written for the Jet stand-in (stubs/Jet), which keeps the .mdb files as SQLite databases;
-- the build runs it through sqlite3 only when the registry does not exist yet.

CREATE TABLE VERSIONE (Major INTEGER DEFAULT 0, Minor INTEGER DEFAULT 0, Revision INTEGER DEFAULT 0);

CREATE TABLE AZIENDE (CodAzienda TEXT COLLATE NOCASE, RagioneSociale TEXT COLLATE NOCASE,
  UltimoMese TEXT COLLATE NOCASE, UltimoAnno TEXT COLLATE NOCASE, tipoRAI TEXT COLLATE NOCASE,
  PRIMARY KEY (CodAzienda, tipoRAI));

CREATE TABLE ERRORI (Data DATETIME, Cod_azienda TEXT COLLATE NOCASE, AppVersion TEXT COLLATE NOCASE,
  Modulo TEXT COLLATE NOCASE, Descr_Evento TEXT COLLATE NOCASE, Cod_Errore INTEGER DEFAULT 0,
  Desc_Errore TEXT COLLATE NOCASE, IDPeriodo INTEGER DEFAULT 0);

INSERT INTO VERSIONE VALUES (2, 0, 5);
