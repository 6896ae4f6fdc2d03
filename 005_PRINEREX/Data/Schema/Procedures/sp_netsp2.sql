-- Stored procedure of the SQL Server stand-in (the program calls it; its text is not in the program): delete an import, step 2 of 6: mark the rows of import @intimportnumber.
UPDATE tblMasterBoth SET col2 = 1 WHERE ImportNo = @intimportnumber;
