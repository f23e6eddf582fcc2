-- Point-of-sale tables that CalvaVik reads (SQL Server and SQLite).
CREATE TABLE PdvSuc (PdvSuc_Cve VARCHAR(10) NOT NULL PRIMARY KEY, PdvSuc_Nom VARCHAR(60));
-- Accounts: status A open, C closed; Cob is what was collected.
CREATE TABLE PdvCta (PdvCta_Num INT NOT NULL PRIMARY KEY, PdvCta_Fec DATETIME NOT NULL, PdvCta_Sta CHAR(1) NOT NULL, PdvCta_Cob DECIMAL(12,2));
CREATE TABLE PdvPlu (PdvPlu_Cve VARCHAR(10) NOT NULL PRIMARY KEY, PdvPlu_Des VARCHAR(60), PdvPlu_Tip VARCHAR(10));
-- Sale lines: Imp is the amount with tax, Iva its tax; Cnc is 1 for a cancelled line.
CREATE TABLE PdvDet (PdvDet_Cta INT NOT NULL, PdvDet_Plu VARCHAR(10) NOT NULL, PdvDet_Can DECIMAL(12,3) NOT NULL, PdvDet_Imp DECIMAL(12,2) NOT NULL, PdvDet_Iva DECIMAL(12,2) NOT NULL, PdvDet_Cnc INT NOT NULL);
-- Courtesies and discounts given on an account, by type.
CREATE TABLE PdvDes (PdvDes_Cta INT NOT NULL, PdvDes_Tip VARCHAR(10) NOT NULL, PdvDes_Imp DECIMAL(12,2) NOT NULL);
