// Types that built first-commit files name and no file of the part holds, written from their callers with only
// the members called: the random source of CryptoRandom.cs, the replication mode of ReplicationTask.cs (as ReplicateCommand2
// names it), the stream base and seek modes of StreamWrapper.cs, the query child of FlaggedRowList.cs, the
// pool's wait and signal of PoolManager.cs and the types CallbackTypes.cs's delegates take.
using System.Security.Cryptography;
using System.Threading;

namespace OAuthClient
{
	/// <summary>The random source of CryptoRandom: H makes the generator named (the one named is "RNG", the system's
	/// cryptographic generator), q fills count bytes of a buffer from offset with it.</summary>
	static class CryptoUtilities
	{
		public static RandomNumberGenerator H(string name) { return RandomNumberGenerator.Create(); }
		public static void q(RandomNumberGenerator generator, byte[] buffer, int offset, int count) { generator.GetBytes(buffer, offset, count); }
	}

	/// <summary>What ReplicatorFactory replicates: a whole table, its columns, or the default (ReplicateCommand2).</summary>
	enum ReplicationMode { TABLE, COLUMN, Default }

	/// <summary>The base of StreamWrapper.</summary>
	abstract class StreamBase
	{
	}

	/// <summary>Where StreamWrapper.Seek counts from: the current position, the first byte or the last.</summary>
	enum SeekMode { CURRENT, FIRST, LAST }

	/// <summary>A child of a query's tree (the evaluator's nodes); FlaggedRowList lists them.</summary>
	interface IQueryChild
	{
	}

	/// <summary>The pool's wait and signal (PoolManager): U waits on a locked object for at most the milliseconds
	/// given, v wakes one waiter.</summary>
	static partial class CommandFactory
	{
		public static void U(object target, int milliseconds) { Monitor.Wait(target, milliseconds); }
		public static void v(object target) { Monitor.Pulse(target); }
	}

	/// <summary>The types that CallbackTypes' delegates take and return.</summary>
	partial class CallbackTypes
	{
		public class ItemState { }
		public class Record { }
		public class Context { }
		public class ItemValue { }
	}
}
