/*
 * Pairs one table with a backup counterpart named by ReplicateCommand2.TruncateName with a _BACKUP
 * suffix, working over its own CacheConnection built from the source's settings. Backup, Restore
 * and DropBackup do nothing under a SqliteProvider. Otherwise each one opens the connection, runs
 * statements built by BuildRenameSql with the two tables in one order or the other, and closes it.
 */
using EvdeFen.Sql;
using System.Collections.Concurrent;
using System.Data.Common;
using System.Data.Odbc;

namespace OAuthClient
{
    internal class TableSwapper
    {
        private CacheConnection connection;
        private EvdeFen.Sql.SqlTable table, backupTable;

        internal TableSwapper(CacheConnection source, EvdeFen.Sql.SqlTable sourceTable)
        {
            // A non-null Sh() on the source takes precedence over the table's own schema.
            string text = source.Sh();
            if (text == null)
            {
                text = sourceTable.GetSchema();
            }
            this.connection = new CacheConnection(source.X(), source.C(), CacheDriverKind._CONNECTION, source.Sb(), source.Sh());
            string name = sourceTable.GetName();
            string backupName = ReplicateCommand2.TruncateName(this.connection, this.connection.Sb().s(), name, "_BACKUP");
            this.table = new EvdeFen.Sql.SqlTable(sourceTable.GetCatalog(), text, name);
            // The backup table has no catalog or schema and uses its name as its alias.
            this.backupTable = new EvdeFen.Sql.SqlTable(null, null, backupName, backupName);
        }

        /// <summary>
        /// When TableUtil.k reports true for the backup table, DropBackup runs first. Since
        /// DropBackup ends with CloseConnection, OpenConnection is called again before the
        /// statement runs.
        /// </summary>
        public void Backup()
        {
            if (!(this.connection.k() is SqliteProvider))
            {
                OpenConnection();
                if (TableUtil.k(this.connection, this.backupTable))
                {
                    DropBackup();
                    OpenConnection();
                }
                this.connection.k(BuildRenameSql(false), false);
                this.connection.N();
                CloseConnection();
            }
        }

        /// <summary>
        /// Nothing runs unless TableUtil.k reports true for the backup. In that case TableUtil.F is
        /// called on the main table if k reports true for it, and then the reversed statement runs.
        /// </summary>
        public void Restore()
        {
            if (!(this.connection.k() is SqliteProvider))
            {
                OpenConnection();
                if (TableUtil.k(this.connection, this.backupTable))
                {
                    if (TableUtil.k(this.connection, this.table))
                    {
                        TableUtil.F(this.connection, this.table);
                    }
                    this.connection.k(BuildRenameSql(true), false);
                    this.connection.N();
                }
                CloseConnection();
            }
        }

        public void DropBackup()
        {
            if (!(this.connection.k() is SqliteProvider))
            {
                OpenConnection();
                if (TableUtil.k(this.connection, this.backupTable))
                {
                    TableUtil.F(this.connection, this.backupTable);
                }
                CloseConnection();
            }
        }

        /// <summary>
        /// restore false passes (table, backupTable) to connection.d, and true passes them
        /// reversed.
        /// </summary>
        private string BuildRenameSql(bool restore)
        {
            string result;
            try
            {
                bool flag = !restore;
                
                if (flag)
                {
                    result = connection.d(table, backupTable);
                    
                    return result;
                }
                result = this.connection.d(this.backupTable, this.table);
            }
            catch
            {
                throw;
            }
            return result;
        }

        /// <summary>
        /// OpenConnection calls r() only when d() is true, and CloseConnection calls v() only when
        /// d() is false.
        /// </summary>
        private void OpenConnection()
        {
            if (this.connection.d())
            {
                this.connection.r();
            }
        }

        private void CloseConnection()
        {
            if (!this.connection.d())
            {
                this.connection.v();
            }
        }
    }
}
