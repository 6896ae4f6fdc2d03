// Tests of the SQL Server stand-in, driven through Mono's System.Data.SqlClient.
using System;
using System.Data;
using System.Data.SqlClient;
using System.IO;
using SqlServerStandIn;
using Xunit;

public sealed class StandInTests : IDisposable
{
    readonly TdsServer server;
    readonly string data;
    readonly int port;

    public StandInTests()
    {
        data = Path.Combine(Path.GetTempPath(), "sqlstandin-" + Guid.NewGuid().ToString("N"));
        server = new TdsServer(new Catalogs(data, Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Schema")));
        port = server.Start(0);
    }

    public void Dispose()
    {
        server.Stop();
        SqlConnection.ClearAllPools();
        try { Directory.Delete(data, true); } catch (IOException) { }
    }

    SqlConnection Open(string db = "Sample")
    {
        var c = new SqlConnection("Data Source=127.0.0.1," + port + ";Initial Catalog=" + db + ";User ID=sa;Password=pw;Pooling=false;Connect Timeout=10");
        c.Open();
        return c;
    }

    [Fact]
    public void QueryWithParametersReadsTheSampleAccount()
    {
        using (var c = Open())
        {
            var cmd = new SqlCommand("SELECT TOP 2 Description, Amount, Date FROM tblMasterBoth WHERE BankorGL = @b AND Amount < @a ORDER BY Date", c);
            cmd.Parameters.AddWithValue("@b", "b");              // stored 'B': compared without case, as SQL Server does
            cmd.Parameters.AddWithValue("@a", 0m);
            using (var r = cmd.ExecuteReader())
            {
                Assert.True(r.Read());
                Assert.Equal("Check 1001 Office Supply Co", r.GetString(0));
                Assert.Equal(-250m, r.GetDecimal(1));
                Assert.Equal(new DateTime(2024, 1, 3), r.GetDateTime(2));
                Assert.True(r.Read());
                Assert.Equal(-75.5m, r.GetDecimal(1));
                Assert.False(r.Read());
            }
        }
    }

    [Fact]
    public void AdapterAndCommandBuilderUpdateThroughAStoredProcedure()
    {
        using (var c = Open())
        {
            var select = new SqlCommand("sp_StoredProcedure91", c) { CommandType = CommandType.StoredProcedure };
            var da = new SqlDataAdapter(select);
            var builder = new SqlCommandBuilder(da);
            var ds = new DataSet();
            da.Fill(ds);
            var rows = ds.Tables[0].Rows;
            Assert.Equal(2, rows.Count);                       // unmatched bank records
            rows[0]["Description"] = "Check 1002 City Utilities (edited)";
            var added = ds.Tables[0].NewRow();
            added["Date"] = new DateTime(2024, 1, 25); added["Amount"] = 30m; added["bankorgl"] = "B";
            added["Audit"] = 0; added["Description"] = "Interest";
            ds.Tables[0].Rows.Add(added);
            Assert.Equal(2, da.Update(ds));

            var check = new SqlCommand("SELECT COUNT(*) FROM tblMasterBoth WHERE Description IN ('Check 1002 City Utilities (edited)', 'Interest')", c);
            Assert.Equal(2, Convert.ToInt32(check.ExecuteScalar()));
        }
    }

    [Fact]
    public void CommandBuilderSchemaQueryEndsWithItsStatementAndKeyInfoHoldsTheHiddenKey()
    {
        using (var c = Open())
        {
            // With a parameter SqlClient sends "SET FMTONLY ON; select" through sp_executesql, and no OFF after it.
            var da = new SqlDataAdapter("SELECT sourceseq, fldRole, Description FROM tblDisableFeature WHERE fldGroupNumber > @n", c);
            da.SelectCommand.Parameters.AddWithValue("@n", 0);
            var builder = new SqlCommandBuilder(da);
            var ds = new DataSet();
            da.Fill(ds);
            ds.Tables[0].Rows[0]["Description"] = "Edited";
            ds.Tables[0].Rows[1].Delete();
            Assert.Equal(2, da.Update(ds));
            Assert.Equal("Edited", new SqlCommand("SELECT Description FROM tblDisableFeature", c).ExecuteScalar());

            // A select that leaves out the key gets it as a hidden key column.
            da.SelectCommand.CommandText = "SELECT fldRole FROM tblDisableFeature WHERE fldGroupNumber > @n";
            using (var r = da.SelectCommand.ExecuteReader(CommandBehavior.KeyInfo | CommandBehavior.SchemaOnly))
            {
                var key = r.GetSchemaTable().Rows[1];
                Assert.Equal("sourceseq", key["ColumnName"]);
                Assert.True((bool)key["IsKey"] && (bool)key["IsHidden"]);
            }
            Assert.Equal(1, Convert.ToInt32(new SqlCommand("SELECT COUNT(*) FROM tblDisableFeature", c).ExecuteScalar()));
        }
    }

    [Fact]
    public void AlterDatabaseOnAMissingCatalogRaises5011()
    {
        using (var c = Open("master"))
        {
            var e = Assert.Throws<SqlException>(() => new SqlCommand("Alter Database [NoSuchAccount] SET Single_User with Rollback Immediate", c).ExecuteNonQuery());
            Assert.Equal(5011, e.Number);
            Assert.Equal(208, Assert.Throws<SqlException>(() => new SqlCommand("SELECT * FROM tblNotThere", c).ExecuteScalar()).Number);
        }
    }

    [Fact]
    public void RolledBackTransactionLeavesNoChange()
    {
        using (var c = Open())
        {
            int rows = Convert.ToInt32(new SqlCommand("SELECT COUNT(*) FROM tblMasterBoth", c).ExecuteScalar());
            var tx = c.BeginTransaction();
            Assert.Equal(rows, new SqlCommand("DELETE FROM tblMasterBoth", c, tx).ExecuteNonQuery());
            tx.Rollback();
            Assert.Equal(rows, Convert.ToInt32(new SqlCommand("SELECT COUNT(*) FROM tblMasterBoth", c).ExecuteScalar()));
        }
    }

    [Fact]
    public void DeletingAnImportUnmatchesItsPartners()
    {
        using (var c = Open())
        {
            // What stays unmatched, and the partners of the import's matched rows, which become unmatched.
            int expected = Convert.ToInt32(new SqlCommand("SELECT COUNT(*) FROM tblMasterBoth WHERE ImportNo <> 1 AND ((Audit = 0 AND fldStatus = 'Unmatched') OR Audit IN (SELECT Audit FROM tblMasterBoth WHERE ImportNo = 1 AND Audit <> 0))", c).ExecuteScalar());
            var cmd = new SqlCommand { Connection = c, CommandType = CommandType.StoredProcedure };
            foreach (var sp in new[] { "sp_netSP1", "sp_netsp2", "sp_netsp3", "sp_netsp4", "sp_netsp5", "sp_netsp6" })
            {
                cmd.CommandText = sp;
                if (sp == "sp_netsp2") cmd.Parameters.AddWithValue("@intimportnumber", 1);
                cmd.ExecuteNonQuery();
                cmd.Parameters.Clear();
            }
            cmd.CommandType = CommandType.Text;
            cmd.CommandText = "SELECT COUNT(*) FROM tblMasterBoth WHERE ImportNo = 1";
            Assert.Equal(0, Convert.ToInt32(cmd.ExecuteScalar()));
            cmd.CommandText = "SELECT COUNT(*) FROM tblMasterBoth WHERE Audit = 0 AND fldStatus = 'Unmatched'";
            Assert.Equal(expected, Convert.ToInt32(cmd.ExecuteScalar()));
        }
    }

    [Fact]
    public void AddColumnsOnlyWhenMissing()
    {
        const string sql = "IF NOT EXISTS (Select * from [information_schema].[columns] Where table_name = 'tblholdingglunimported' AND column_name = 'Text6') Begin Alter table tblholdingglunimported Add Text6 nvarchar(255) NOT NULL DEFAULT (''),Text7 nvarchar(255) NOT NULL DEFAULT ('') End";
        using (var c = Open())
        {
            new SqlCommand(sql, c).ExecuteNonQuery();
            new SqlCommand(sql, c).ExecuteNonQuery();
            new SqlCommand("INSERT INTO tblholdingglunimported (Text1) VALUES (N'x')", c).ExecuteNonQuery();
            Assert.Equal("", new SqlCommand("SELECT Text7 FROM tblholdingglunimported", c).ExecuteScalar());
        }
    }

    [Fact]
    public void DetachedCatalogIsGoneUntilAttached()
    {
        int rows;
        using (var c = Open()) rows = Convert.ToInt32(new SqlCommand("SELECT COUNT(*) FROM tblMasterBoth", c).ExecuteScalar());
        using (var c = Open("master"))
        {
            var files = new SqlCommand("Select Name, filename from sysdatabases where Name = @dbname", c);
            files.Parameters.AddWithValue("@dbname", "Sample");
            string mdf;
            using (var r = files.ExecuteReader()) { Assert.True(r.Read()); mdf = r.GetString(1); }
            var detach = new SqlCommand("sp_detach_db", c) { CommandType = CommandType.StoredProcedure };
            detach.Parameters.AddWithValue("@dbname", "Sample");
            detach.ExecuteNonQuery();
            Assert.Equal(4060, Assert.Throws<SqlException>(() => Open()).Number);
            var attach = new SqlCommand("sp_attach_db", c) { CommandType = CommandType.StoredProcedure };
            attach.Parameters.AddWithValue("@dbname", "Sample");
            attach.Parameters.AddWithValue("@filename1", mdf);
            attach.Parameters.AddWithValue("@filename2", mdf.Replace(".mdf", "_log.ldf"));
            attach.ExecuteNonQuery();
        }
        using (var c = Open()) Assert.Equal(rows, Convert.ToInt32(new SqlCommand("SELECT COUNT(*) FROM tblMasterBoth", c).ExecuteScalar()));
    }
}
