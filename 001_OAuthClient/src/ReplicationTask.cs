/*
 * Serializes replication per table key across threads with Monitor waits on a shared per-key
 * state. ReplicatorFactory builds a ConnectionReplicator for TABLE mode. Its Execute either
 * consumes a pending queued flag and returns at once, or blocks on the key's state until Cancel
 * pulses it or the wait time runs out. States live in one static dictionary guarded by SyncRoot,
 * so every instance built for the same catalog, schema and table shares one state.
 */
using System;
using System.Threading;
using System.Collections.Concurrent;

namespace OAuthClient
{
    internal abstract class ReplicationTask
    {
        public abstract void Execute();

        public abstract void Cancel();
    }

    internal sealed class ConnectionReplicator : ReplicationTask
    {
        private string key, tableName;
        private int waitTime;

        /// <summary>
        /// waitTime is read from the connection's ReplicateWaitTime property with 1200000 passed as
        /// the second argument. As a Monitor.Wait timeout in milliseconds, that is 20 minutes.
        /// </summary>
        public ConnectionReplicator(EvdeFen.Sql.IDataConnection connection, string catalog, string schema, string table)
        {
            this.tableName = table;
            this.key = BuildKey(connection, catalog, schema, table);
            this.waitTime = StringHelper.ParseInt(connection.GetConnectionProperty("ReplicateWaitTime"), 1200000);
        }

        /// <summary>
        /// A new state starts queued, so the first Execute for a key clears the flag and returns
        /// without waiting; a later one waits until Cancel sets queued and pulses. The state lock
        /// is taken while SyncRoot is still held, so Cancel cannot pulse between the check and the
        /// wait. Monitor.Wait then releases the state lock so Cancel can enter lock(state).
        /// </summary>
        public override void Execute()
        {
            object obj = ConnectionReplicator.SyncRoot;
            ConnectionReplicator.ReplicateState state;

            lock (obj)
            {
                if (ConnectionReplicator.States.ContainsKey(this.key))
                {
                    state = ConnectionReplicator.States.Get(this.key);
                }
                else
                {
                    state = new ConnectionReplicator.ReplicateState();
                    ConnectionReplicator.States.Put(this.key, state);
                }
                if (state.queued)
                {
                    state.queued = false;
                    return;
                }
                Monitor.Enter(state);
            }

            try
            {
                try
                {
                    // Monitor.Wait returns false on timeout rather than throwing, so only an
                    // exception from the wait itself becomes ReplicateBusyException.
                    WaitFor(state, this.waitTime);
                }
                catch
                {
                    throw new ReplicateBusyException("Replicate is busy.");
                }
            }
            finally
            {
                Monitor.Exit(state);
            }
        }

        /// <summary>
        /// Does nothing for a key that no Execute has registered. Otherwise it marks the state
        /// queued, so the next Execute returns at once, and wakes one waiter.
        /// </summary>
        public override void Cancel()
        {
            object obj = ConnectionReplicator.SyncRoot;
            lock (obj)
            {
                string text = this.key;
                if (ConnectionReplicator.States.ContainsKey(text))
                {
                    ConnectionReplicator.ReplicateState state = ConnectionReplicator.States.Get(this.key);
                    state.queued = true;
                    lock (state)
                    {
                        Signal(state);
                    }
                }
            }
        }

        private static void WaitFor(object target, int timeout)
        {
            Monitor.Wait(target, timeout);
        }

        private static void Signal(object target)
        {
            Monitor.Pulse(target);
        }

        /// <summary>
        /// Joins the non-null parts with dots, and a non-empty cacheschema connection property
        /// replaces schema. Example: catalog db, schema dbo, empty cacheschema and table T give
        /// db.dbo.T; catalog null with cacheschema c gives c.T.
        /// </summary>
        private static string BuildKey(EvdeFen.Sql.IDataConnection connection, string catalog, string schema, string table)
        {
            string text = "";
            if (catalog != null)
            {
                text = text + catalog + ".";
            }
            string cacheSchema = connection.GetConnectionProperty("cacheschema");
            schema = ((!StringHelper.IsNullOrEmpty(cacheSchema) ? cacheSchema : schema));
            if (schema != null)
            {
                text = text + schema + ".";
            }
            return text + table;
        }

        private static readonly object SyncRoot = new object();

        private static readonly CacheDictionary<string, ConnectionReplicator.ReplicateState> States = new CacheDictionary<string, ConnectionReplicator.ReplicateState>();

        internal sealed class ReplicateState
        {
            public object monitor = new object();

            public bool queued = true;
        }
    }

    internal sealed class ReplicatorFactory
    {
        /// <summary>
        /// TABLE mode gives a ConnectionReplicator, COLUMN throws CacheException, and any other
        /// mode returns null.
        /// </summary>
        internal static ReplicationTask Create(EvdeFen.Sql.IDataConnection connection, string catalog, string schema, string table, ReplicationMode mode)
        {
            ReplicationMode replicationMode = mode;
            ReplicationTask result;
            switch (replicationMode)
            {
                case ReplicationMode.TABLE:
                    result = new ConnectionReplicator(connection, catalog, schema, table);
                    break;
                case ReplicationMode.COLUMN:
                    throw new CacheException("NotImplemented", "This feature is not yet implemented.");
                default:
                    result = null;
                    break;
            }
            return result;
        }
    }

    internal sealed class ReplicateBusyException : Exception
    {
        public ReplicateBusyException(string message) : base(message)
        {
        }
    }
}
