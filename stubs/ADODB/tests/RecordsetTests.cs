/*
 * The tests build a SQLite file and open it with a Jet OLE DB connection string, which real ADO
 * would hand to the Jet engine. Jet SQL such as True, #date#, DELETE t.* and UPDATE … INNER JOIN
 * goes through a rewrite for SQLite that real Jet does not need.
 */
using System;
using System.IO;
using ADODB;
using Mono.Data.Sqlite;
using Xunit;

public class RecordsetTests : IDisposable
{
    readonly string file = Path.Combine(Path.GetTempPath(), "adodb-" + Guid.NewGuid().ToString("N") + ".brd");

    public RecordsetTests()
    {
        using (var c = new SqliteConnection("Data Source=" + file))
        {
            c.Open();
            var cmd = c.CreateCommand();
            cmd.CommandText =
                "CREATE TABLE accountmaster (sourceseq INTEGER PRIMARY KEY AUTOINCREMENT, Name TEXT, Active BIT, FieldOrderBy INTEGER DEFAULT 5);" +
                "INSERT INTO accountmaster (Name, Active, FieldOrderBy) VALUES ('Sample', 1, 2), ('Zeta', 0, 1);" +
                "CREATE TABLE tblTemp (Audit INTEGER); INSERT INTO tblTemp VALUES (7);";
            cmd.ExecuteNonQuery();
        }
    }

    public void Dispose() => File.Delete(file);

    Connection OpenJet()
    {
        var cnn = new Connection();
        // Windows-style separators, as the program builds its paths.
        cnn.Open("provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + file.Replace('/', '\\') + ";Jet OLEDB:Database Password=x;");
        return cnn;
    }

    [Fact]
    public void JetConnectionStringOpensTheSqliteFileAndReadsRows()
    {
        var cnn = OpenJet();
        Assert.Equal((int)ObjectStateEnum.adStateOpen, cnn.State);
        var rs = new Recordset();
        rs.Open("Select * from accountmaster ORDER BY [Name]", cnn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockBatchOptimistic);
        Assert.False(rs.EOF);
        Assert.Equal("Sample", rs.Fields["Name"].Value);
        Assert.Equal(true, rs["Active"].Value);
        rs.MoveNext();
        Assert.Equal("Zeta", rs.Fields[1].Value);
        rs.MoveNext();
        Assert.True(rs.EOF);
        rs.Find("Name='Sample'", 0, SearchDirectionEnum.adSearchForward);
        Assert.True(rs.EOF); // Find searches forward from the current row
        rs.MoveFirst();
        rs.Find("FieldOrderBy=1");
        Assert.Equal("Zeta", rs.Fields["Name"].Value);
        rs.Close();
        Assert.Equal(0, rs.State);
        cnn.Close();
    }

    [Fact]
    public void EditUpdateAndAddNewWriteTheRowsBack()
    {
        var cnn = OpenJet();
        var rs = new Recordset();
        rs.Open("SELECT Name, Active FROM accountmaster WHERE Name = 'Zeta'", cnn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic);
        rs.Fields["Name"].Value = "Omega";
        rs.Fields["Active"].Value = -1;   // a Visual Basic True
        rs.Update();
        rs.Close();

        rs.Open("SELECT * FROM accountmaster", cnn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic);
        rs.AddNew();
        rs.Fields["Name"].Value = "New";
        rs.Update();
        Assert.Equal(5L, rs.Fields["FieldOrderBy"].Value); // the default comes back from the database
        rs.Close();

        rs.Open("SELECT Name, Active FROM accountmaster ORDER BY sourceseq", cnn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic);
        rs.MoveNext();
        Assert.Equal("Omega", rs.Fields["Name"].Value);
        Assert.Equal(true, rs.Fields["Active"].Value);
        rs.MoveNext();
        Assert.Equal("New", rs.Fields["Name"].Value);
        rs.MoveNext();
        Assert.True(rs.EOF);
        Assert.Throws<System.Runtime.InteropServices.COMException>(() => rs.Fields["Name"].Value);
    }

    [Fact]
    public void CommandBindsParametersToQuestionMarks()
    {
        var cnn = OpenJet();
        var cmd = new Command { ActiveConnection = cnn, CommandText = "UPDATE accountmaster SET accountmaster.Active = True WHERE ((accountmaster.Name)=?);" };
        cmd.Parameters.Append(cmd.CreateParameter("Name", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, 4, "Zeta"));
        cmd.Execute();

        var rpt = new Command { ActiveConnection = cnn, CommandText = "SELECT Name FROM accountmaster WHERE Active = ? ORDER BY Name" };
        rpt.Parameters.Append(rpt.CreateParameter("a", DataTypeEnum.adBoolean, ParameterDirectionEnum.adParamInput, 1, true));
        var rs = new Recordset();
        rs.Open(rpt, null, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic);
        Assert.Equal("Sample", rs.Fields["Name"].Value);
        rs.MoveNext();
        Assert.Equal("Zeta", rs.Fields["Name"].Value);
    }

    [Fact]
    public void JetStatementsAreTranslatedForSqlite()
    {
        var cnn = OpenJet();
        new Command { ActiveConnection = cnn, CommandText = "UPDATE accountmaster INNER JOIN tblTemp ON accountmaster.FieldOrderBy + 5 = tblTemp.Audit SET accountmaster.Name = 'Joined', accountmaster.Active = Null;" }.Execute();
        new Command { ActiveConnection = cnn, CommandText = "DELETE accountmaster.*, accountmaster.Active From accountmaster WHERE (((accountmaster.Active)=False));" }.Execute();
        var rs = new Recordset();
        rs.Open("SELECT Name, Active FROM accountmaster ORDER BY sourceseq", cnn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic);
        Assert.Equal("Joined", rs.Fields["Name"].Value);   // Sample: 2 + 5 = Audit 7
        Assert.Equal(DBNull.Value, rs.Fields["Active"].Value);
        rs.MoveNext();
        Assert.True(rs.EOF);                               // Zeta (Active False) deleted
    }
}
