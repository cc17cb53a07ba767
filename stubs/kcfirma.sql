-- Stand-in schema of the KC-Firma database: only the tables and columns that the programs' SQL
-- reads, for the ADODB stand-in (stubs/ADODB), which opens the file as SQLite.
-- Make a database:  sqlite3 Demo.DAN < stubs/kcfirma.sql
-- Dates are kept as 'yyyy-MM-dd HH:mm:ss' (times as '1899-12-30 HH:mm:ss', as Access keeps them).
CREATE TABLE Jednostki (Id INTEGER PRIMARY KEY, Nazwa VARCHAR(10));
CREATE TABLE Grupy (Id INTEGER PRIMARY KEY, Nazwa VARCHAR(50), Status INTEGER);
CREATE TABLE Klasyfikacja (Id INTEGER PRIMARY KEY, Nazwa VARCHAR(50), DlugoscSymbolu INTEGER);
CREATE TABLE Klasyfikacja2 (Id VARCHAR(10), IdKlasyfikacja INTEGER, Nazwa VARCHAR(50));
CREATE TABLE Towary (Id INTEGER PRIMARY KEY, Nazwa VARCHAR(80), Kod VARCHAR(20), KodPaskowy VARCHAR(20),
  ce_sb DECIMAL(12,2), ce_zn DECIMAL(12,2), Ilosc DECIMAL(12,3), IdVATs INTEGER, Gramatura DECIMAL(12,3),
  IdJednostki INTEGER, IdJedNorm INTEGER, Wybrany BIT, LimitDolny DECIMAL(12,3), OpakowanieZbiorcze DECIMAL(12,3),
  Klasyfikacja VARCHAR(30), Status INTEGER, IdGrupy INTEGER);
CREATE TABLE TowaryKodyKreskowe (Id INTEGER PRIMARY KEY, IdTowaru INTEGER, KodKreskowy VARCHAR(20),
  ce_sb DECIMAL(12,2), Krotnosc INTEGER);
CREATE TABLE TowSzczegoly (Id INTEGER PRIMARY KEY, IdTowaru INTEGER, DataPrzyjecia DATETIME);
CREATE TABLE DokPromocje (Id INTEGER PRIMARY KEY, Nr VARCHAR(30), DataOd DATETIME, DataDo DATETIME,
  GodzinaOd DATETIME, GodzinaDo DATETIME, Stan INTEGER, Wariant INTEGER, Aktywna INTEGER);
CREATE TABLE HistoriaPromocje (Id INTEGER PRIMARY KEY, IdDokPromocje INTEGER, IdTowaru INTEGER,
  ce_pr DECIMAL(12,2), ce_pp DECIMAL(12,2));
