-- The template that modMain.CreaDb copies to make a new database. The build turns it into the
-- SQLite file dbstruttura beside the exe. Dates are 'dd/MM/yyyy' text.
CREATE TABLE Garrarex (GARRAREX TEXT, PROGRAMMA TEXT, VERSIONE TEXT);
INSERT INTO Garrarex VALUES ('GARRAREX', 'Zenverel', '1000');

CREATE TABLE UTENTI ([User] TEXT, [Password] TEXT, Livello_ID INTEGER);

CREATE TABLE Conti (Conto_ID INTEGER PRIMARY KEY AUTOINCREMENT, Codice TEXT NOT NULL, Nome TEXT,
    Codice_Sup TEXT NOT NULL DEFAULT '0', Codice_Riga INTEGER NOT NULL DEFAULT 0, Segno TEXT DEFAULT '+',
    Natura TEXT, Tipo TEXT, Anno INTEGER NOT NULL DEFAULT 0, NumLivelliVis INTEGER NOT NULL DEFAULT 0);

CREATE TABLE Bilancio (Bilancio_ID INTEGER PRIMARY KEY AUTOINCREMENT, Codice_Riga INTEGER, Descrizione TEXT,
    Tipo TEXT, Tipo_Riga TEXT, Codice_Sup INTEGER DEFAULT 0, Natura TEXT, Dettaglio INTEGER DEFAULT 0,
    Anno INTEGER NOT NULL DEFAULT 0);

CREATE TABLE Somme (Somma_ID INTEGER PRIMARY KEY AUTOINCREMENT, Codice_Riga_Totale INTEGER, Segno TEXT,
    Codice_Riga_Somma INTEGER, Anno INTEGER NOT NULL DEFAULT 0);

CREATE TABLE Registrazioni (Registrazione_ID INTEGER PRIMARY KEY AUTOINCREMENT, Numero INTEGER, Data TEXT,
    Descrizione TEXT, Tipo TEXT NOT NULL DEFAULT '');

CREATE TABLE Dettaglio (Dettaglio_ID INTEGER PRIMARY KEY AUTOINCREMENT, Registrazione_ID INTEGER, Tipo TEXT,
    Conto_ID INTEGER, Importo REAL);

CREATE TABLE Speciale (PianoContiBloccato INTEGER);
INSERT INTO Speciale VALUES (0);

CREATE TABLE Impostazioni (Impostazioni_ID INTEGER PRIMARY KEY AUTOINCREMENT, Societa TEXT NOT NULL DEFAULT '',
    SedeSociale TEXT NOT NULL DEFAULT '', CapitaleSociale TEXT NOT NULL DEFAULT '', PartitaIVA TEXT NOT NULL DEFAULT '',
    IscrRegImprese TEXT NOT NULL DEFAULT '', REA TEXT NOT NULL DEFAULT '');

-- The balance of a year, row by row: a year with rows here is archived.
CREATE TABLE Archivio (Archivio_ID INTEGER PRIMARY KEY AUTOINCREMENT, Anno INTEGER, Codice_Riga INTEGER, Importo REAL);

-- The balance schema, copied by modMain.CtrlAnno into each new year. Tipo_Riga 'I' takes the
-- accounts whose Codice_Riga is the row's; 'T' sums the rows that Somme names.
INSERT INTO Bilancio (Codice_Riga, Descrizione, Tipo, Tipo_Riga, Natura, Dettaglio, Anno) VALUES
    (10, 'Attività', 'A', 'I', 'P', 1, 2006),
    (20, 'Passività', 'P', 'I', 'P', 1, 2006),
    (30, 'Costi', 'C', 'I', 'E', 1, 2006),
    (40, 'Ricavi', 'R', 'I', 'E', 1, 2006),
    (50, 'Risultato dell''esercizio', 'R', 'T', 'E', 0, 2006),
    (60, 'Totale attivo', 'A', 'T', 'P', 0, 2006),
    (70, 'Totale passivo e risultato', 'P', 'T', 'P', 0, 2006);
INSERT INTO Somme (Codice_Riga_Totale, Segno, Codice_Riga_Somma, Anno) VALUES
    (50, '+', 40, 2006), (50, '-', 30, 2006), (60, '+', 10, 2006), (70, '+', 20, 2006), (70, '+', 50, 2006);
