-- The tables Form1 reads and writes. domains.MDB is made from this file where it is missing.
CREATE TABLE domains (domain TEXT, status TEXT, category INTEGER, overture TEXT);
CREATE TABLE tdomains (tdomain TEXT, status TEXT, overture TEXT, org TEXT, variation TEXT);
