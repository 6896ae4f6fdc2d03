-- Stored procedure of the SQL Server stand-in (the program calls it; its text is not in the program): delete an import, step 4 of 6: each nonzero match number (Audit) of the marked rows, once, into tblTemp.
INSERT INTO tblTemp (Audit) SELECT Audit FROM tblMasterBoth WHERE col2 = 1 AND Audit <> 0 GROUP BY Audit;
