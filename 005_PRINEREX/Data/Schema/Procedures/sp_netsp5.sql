-- Stored procedure of the SQL Server stand-in (the program calls it; its text is not in the program): delete an import, step 5 of 6: unmatch every record whose match number is in tblTemp.
UPDATE tblMasterBoth SET Audit = 0, PeriodMatch = 0, RecRunLog = 0, RecStmtCat = 0, MatchStatus = NULL, fldStatus = 'Unmatched' WHERE Audit IN (SELECT Audit FROM tblTemp);
