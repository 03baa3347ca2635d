-- The plainest navigator database that the program reads and writes (iGODBDocument): folders,
-- POIs and tracks, each row an ID, two keys, a header blob and a data blob.
CREATE TABLE WPOIGLOUP_V1 (ID INTEGER PRIMARY KEY, F1 INTEGER, F2 INTEGER, HDR BLOB, DATA BLOB);
CREATE TABLE WPOILABEL_V1 (ID INTEGER PRIMARY KEY, F1 INTEGER, F2 INTEGER, HDR BLOB, DATA BLOB);
CREATE TABLE TRACKS_V1 (ID INTEGER PRIMARY KEY, F1 INTEGER, F2 INTEGER, HDR BLOB, DATA BLOB);
