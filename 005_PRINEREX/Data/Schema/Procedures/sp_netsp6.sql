-- Stored procedure of the SQL Server stand-in (the program calls it; its text is not in the program): delete an import, step 6 of 6: delete the marked rows.
DELETE FROM tblMasterBoth WHERE col2 = 1;
