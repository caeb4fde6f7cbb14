-- Tables and columns of SUA's database sua.mdb that Mironix reads, for the SQLite file that stands in for it (stubs/ADODB.vb).
-- Make one: sqlite3 <SUA folder>/sua.mdb < stubs/sua.sql, then INSERT the employer, workers and movements. Dates as SUA keeps them (Date/Time: 'yyyy-mm-dd').
CREATE TABLE PATRON (REG_PAT TEXT, NOM_PAT TEXT, DOM_PAT TEXT, MUN_PAT TEXT, RFC_PAT TEXT, Clase TEXT);
CREATE TABLE Asegura (REG_PATR TEXT, NUM_AFIL TEXT, RFC_CURP TEXT, TIP_TRA TEXT, CURP TEXT, NOM_ASEG TEXT, SAL_IMSS DOUBLE, FEC_ALT DATETIME, CVE_UBC TEXT);
CREATE TABLE Afiliacion (REG_PATR TEXT, NUM_AFIL TEXT, CPP_TRAB TEXT);
CREATE TABLE MOVTOS (REG_PATR TEXT, NUM_AFIL TEXT, TIP_MOVS TEXT, FEC_INIC DATETIME, NUM_DIAS INTEGER, SAL_MOVT DOUBLE, TIP_DES TEXT, VAL_DES DOUBLE, TIP_RIE TEXT);
