-- Ralderen's tables in SQLite. The grid reads columns by position, so the order matters.
CREATE TABLE PODATKI (
  ID_osebka TEXT PRIMARY KEY,
  populacija TEXT,
  drzava TEXT,
  drevesna_vrsta TEXT,
  leto_vzorcenja INTEGER,
  neaktiven YESNO DEFAULT 0,
  opomba TEXT,
  lokus1_1 INTEGER, lokus1_2 INTEGER,
  lokus2_1 INTEGER, lokus2_2 INTEGER,
  lokus3_1 INTEGER, lokus3_2 INTEGER,
  lokus4_1 INTEGER, lokus4_2 INTEGER,
  lokus5_1 INTEGER, lokus5_2 INTEGER,
  lokus6_1 INTEGER, lokus6_2 INTEGER,
  lokus7_1 INTEGER, lokus7_2 INTEGER,
  lokus8_1 INTEGER, lokus8_2 INTEGER,
  lokus9_1 INTEGER, lokus9_2 INTEGER,
  lokus10_1 INTEGER, lokus10_2 INTEGER,
  lokus11_1 INTEGER, lokus11_2 INTEGER
);
CREATE TABLE LOKUS (
  ID_drevesne_vrste TEXT PRIMARY KEY,
  naziv_lokus1 TEXT,
  naziv_lokus2 TEXT,
  naziv_lokus3 TEXT,
  naziv_lokus4 TEXT,
  naziv_lokus5 TEXT,
  naziv_lokus6 TEXT,
  naziv_lokus7 TEXT,
  naziv_lokus8 TEXT,
  naziv_lokus9 TEXT,
  naziv_lokus10 TEXT,
  naziv_lokus11 TEXT
);
CREATE TABLE POPULACIJA (
  ID_populacije TEXT PRIMARY KEY,
  st_pop INTEGER,
  os_x DOUBLE,
  os_y DOUBLE
);
