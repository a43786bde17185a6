CREATE TABLE tblSigRec (AccountNumber TEXT, SigNumber INTEGER, Name TEXT, Signature TEXT, ESRecord TEXT);
