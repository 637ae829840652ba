-- Stand-in for the SQL Server database: the two tables that DB reads, for SQLite.
CREATE TABLE dokumenttyp (dokumenttypnr INTEGER PRIMARY KEY, bezeichnung VARCHAR(100), aktiv INTEGER);
CREATE TABLE email_dokumenttyp_blacklist (id INTEGER PRIMARY KEY, dokumenttypnr INTEGER, Bemerkung VARCHAR(255), aktiv INTEGER,
  erstellt_am DATETIME, erstellt_von INTEGER, mutiert_am DATETIME, mutiert_von INTEGER);
INSERT INTO dokumenttyp VALUES (1, 'Offerte', 1), (2, 'Vertrag', 1), (3, 'Brief', 0), (4, 'Rechnung', 1);
INSERT INTO email_dokumenttyp_blacklist VALUES (1, 4, 'Rechnungen nicht per Mail', 1, '2024-01-15 08:30:00', 1, NULL, NULL);
