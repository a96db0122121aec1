-- informes.mdb: the disk and processor identifiers of this installation.
CREATE TABLE VariablesIniciales (Disco TEXT, Procesador TEXT);
INSERT INTO VariablesIniciales VALUES ('5E2A1C07', 'BFEBFBFF');
