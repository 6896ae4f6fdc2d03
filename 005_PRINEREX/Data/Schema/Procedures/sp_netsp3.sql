-- Stored procedure of the SQL Server stand-in (the program calls it; its text is not in the program): delete an import, step 3 of 6: empty tblTemp.
DELETE FROM tblTemp;
