-- Stored procedure of the SQL Server stand-in (the program calls it; its text is not in the program): delete an import, step 1 of 6 (InteropUserControl): clear the delete marks (col2).
UPDATE tblMasterBoth SET col2 = 0 WHERE col2 = 1;
