/*
 * Accepts incoming sockets, keeps each accepted connection in a Hashtable keyed by a string ID,
 * and relays connection events to an optional event sink and commands to an optional forwarder,
 * both taken from the constructor's first argument. TryAccept settles the accept decision through
 * the allow list and the sink's connecting notification, copies the server's settings onto a new
 * ConnectionWorker, stores it under the shared lock object h and queues RunConnection on the
 * thread pool. RemoveConnection and CloseConnection update the connections table and the
 * pendingRemovals list that DisconnectAll loops on, while GetSetting maps setting names onto
 * getters and setters.
 */
using System;
using System.Net.Sockets;
using System.Windows.Forms;
using System.Threading;
using System.Collections;
using System.Collections.Generic;
using System.Drawing.Drawing2D;
using System.Globalization;
using System.Linq;
using System.Security.Cryptography.X509Certificates;
using System.Security.Cryptography;
using System.Security.Principal;
using System.Data.SqlClient;
using System.Data.Common;
using System.Data.SqlTypes;
using System.Data.OleDb;
using System.Transactions;
using Microsoft.Win32;
using System.Security.Cryptography.Xml;
using System.Security;
using System.Security.Cryptography.Pkcs;
namespace OAuthClient
{
	internal sealed class ConnectionServer : ServerBase
	{
		/// <summary>
		/// HasCapacity compares connections.Count against this, and SetMaxConnections and
		/// GetMaxConnections touch it under h. Nothing checks the range, so 0 or a negative value
		/// makes HasCapacity always return false.
		/// </summary>
		protected internal int MaxConnections = 100000;
		/// <summary>
		/// Guards against re-entering DisconnectAll; it is set under h and cleared in that method's
		/// finally block.
		/// </summary>
		private bool disconnecting = false;
		protected internal bool isSuspended = false;
		protected internal Forwarder listener = null;
		protected internal ConnectionOptions connectionOptions = new ConnectionOptions();
		/// <summary>
		/// TryAccept copies this into each new connection's cbj field, and the PreferredDHGroupBits
		/// setting reads and writes it with no range check.
		/// </summary>
		private int dhGroupBits = 1024;
		/// <summary>
		/// Maps each connection ID, the decimal text of the socket's hash code, to its Connection;
		/// TryAccept, RemoveConnection and CloseConnection change it only while holding h.
		/// </summary>
		public Hashtable connections = new Hashtable();
		/// <summary>
		/// Holds IDs that RemoveConnection received with code 0; those entries stay in connections
		/// until CloseConnection deletes them, and DisconnectAll empties this list at its end.
		/// </summary>
		public ObjectList pendingRemovals = new ObjectList();
		private byte[] cipherSuites = SyncBase.bze;
		private bool reuseAddress = false;
		private int throttle = 0;
		private int defaultConnectionTimeout = 0;
		private int maxLineLength = 2048;
		private int bufferSize = 0;
		/// <summary>
		/// "*", null or a blank string admits every client; any other value is a comma-separated
		/// list that IsAllowedClient checks.
		/// </summary>
		private string allowedClients = "*";
		/// <summary>
		/// Only the constructor sets this, when its first argument implements IEventSink; each
		/// Notify method and RaiseDisconnect does nothing while it is null.
		/// </summary>
		private IEventSink eventSink = null;
		public ConnectionServer(object n, object ac) : base(n, ac)
		{
			// The first argument is tested separately for IEventSink and Forwarder, so one object
			// can fill both roles.
			if (n is IEventSink)
			{
				this.eventSink = (IEventSink)n;
			}
			this.InitializeDefaults();
			if (n is Forwarder)
			{
				this.listener = (Forwarder)n;
				base.BJ(false);
				try
				{
					// A CryptoException from this call is swallowed so that construction still
					// completes.
					base.BP(3);
				}
				catch (CryptoException)
				{
				}
			}
		}
		/// <summary>
		/// Restores field defaults through InitializeDefaults but keeps eventSink, listener,
		/// allowedClients and bufferSize, which that method does not assign.
		/// </summary>
		public override void Reset()
		{
			this.InitializeDefaults();
		}
		private void InitializeDefaults()
		{
			this.MaxConnections = 100000;
			this.disconnecting = false;
			this.isSuspended = false;
			// New instances are assigned instead of clearing the old ones, so anything still
			// holding the old options or tables keeps them.
			this.connectionOptions = new ConnectionOptions();
			this.dhGroupBits = 1024;
			this.connections = new Hashtable();
			this.pendingRemovals = new ObjectList();
			this.cipherSuites = SyncBase.bze;
			this.reuseAddress = false;
			this.throttle = 0;
			this.defaultConnectionTimeout = 0;
			this.maxLineLength = 2048;
			this.ED(0);
			if (RuntimeInfo.L() >= 6)
			{
				this.GN(65536);
				this.GO(16384);
			}
			base.T = false;
			this.cfw = true;
		}
		public override void ApplyEnabled(bool n)
		{
			// When enabling while base.D is false, every connection is dropped through
			// DisconnectAll before the base class applies the change.
			if (n && !base.D)
			{
				this.DisconnectAll();
			}
			base.ApplyEnabled(n);
		}
		public void SendLine(object n, string ac)
		{
			// Appends CRLF before encoding, so "OK" goes out as "OK\r\n"; an unknown ID makes
			// GetConnection throw CryptoException 126.
			this.GetConnection(n).GG(TextEncoder.G(ac + "\r\n"));
		}
		public void CloseAll()
		{
			this.DisconnectAll();
		}
		public void DisconnectAll()
		{
			lock (this.h)
			{
				// The check and the set of the flag happen together under h, so a second
				// concurrent caller returns at once. That return comes before the try block, which
				// leaves the flag for the first caller's finally to clear.
				if (this.disconnecting)
				{
					return;
				}
				this.disconnecting = true;
				try
				{
					// A CryptoException here is ignored so the connections are still torn down.
					base.F(false);
				}
				catch (CryptoException)
				{
				}
			}
			try
			{
				while (this.pendingRemovals.C() < HashtableUtil.G(this.connections))
				{
					this.bO();
				}
				// Iterates a shallow clone because closing a connection can remove entries from
				// connections during the loop; the ContainsKey check skips IDs that have gone
				// since the clone was taken.
				Hashtable hashtable = (Hashtable)this.connections.Clone();
				IEnumerator enumerator = HashtableUtil.L(hashtable);
				while (enumerator.MoveNext())
				{
					object current = enumerator.Current;
					if (this.connections.ContainsKey(current))
					{
						this.GetConnection(current).v(false, false);
					}
				}
				// Entries leave the table through CloseConnection, or through RemoveConnection
				// with a nonzero code, and this loop keeps calling bO until HashtableUtil.G
				// reports zero.
				while (HashtableUtil.G(this.connections) > 0)
				{
					this.bO();
				}
				this.pendingRemovals.Clear();
			}
			finally
			{
				// Cleared even when an exception escapes the loops, so later calls are not
				// blocked.
				this.disconnecting = false;
			}
		}
		public override void SetSuspended(bool n)
		{
			this.isSuspended = n;
		}
		public override bool IsSuspended()
		{
			return this.isSuspended;
		}
		/// <summary>
		/// Walks a chain of setting names. In each branch, when ac.L() is true the current value is
		/// formatted into result; otherwise a value read from ac goes to the setter and result
		/// stays empty.
		/// </summary>
		protected internal override string GetSetting(SettingsReader ac)
		{
			string result = "";
			if (ac.y("MaxConnections"))
			{
				if (ac.L())
				{
					result = "" + this.GetMaxConnections();
				}
				else
				{
					this.SetMaxConnections(ac.F());
				}
			}
			else
			{
				// Both names address the same maxLineLength field.
				if (ac.y("MaxLineLength") || ac.y("DefaultMaxLineLength"))
				{
					if (ac.L())
					{
						result = "" + this.GetMaxLineLength();
					}
					else
					{
						this.SetMaxLineLength(ac.F());
					}
				}
				else
				{
					if (ac.y("PreferredDHGroupBits"))
					{
						if (ac.L())
						{
							result = "" + this.dhGroupBits;
						}
						else
						{
							// Stored as given; only connections accepted after this change receive
							// the new value.
							this.dhGroupBits = ac.F();
						}
					}
					else
					{
						if (ac.y("SSLProvider"))
						{
							if (ac.L())
							{
								result = base.Ep() ?? "";
							}
							else
							{
								this.Eu(ac.N());
							}
						}
						else
						{
							if (ac.y("SSLCipherStrength"))
							{
								if (ac.L())
								{
									result = "" + base.EZ();
								}
								else
								{
									this.EV(ac.F());
								}
							}
							else
							{
								if (ac.y("SSLEnabledProtocols"))
								{
									if (ac.L())
									{
										result = "" + base.wA();
									}
									else
									{
										this.ER(ac.F());
									}
								}
								else
								{
									if (ac.y("SSLEnabledCipherSuites"))
									{
										if (ac.L())
										{
											result = base.uL();
										}
										else
										{
											base.Bm(ac.r());
										}
									}
									else
									{
										if (ac.y("SSLSecurityFlags"))
										{
											if (ac.L())
											{
												result = "" + base.wh();
											}
											else
											{
												this.Ef(ac.F());
											}
										}
										else
										{
											if (ac.y("SSLClientMode"))
											{
												if (ac.L())
												{
													result = "" + this.wx();
												}
												else
												{
													this.BJ(ac.k());
												}
											}
											else
											{
												if (ac.y("KeepAlive"))
												{
													if (ac.L())
													{
														result = "" + this.RH();
													}
													else
													{
														this.Gq(ac.k());
													}
												}
												else
												{
													if (ac.y("Linger"))
													{
														if (ac.L())
														{
															result = "" + this.RS();
														}
														else
														{
															this.Ge(ac.k());
														}
													}
													else
													{
														if (ac.y("DefaultConnectionTimeout"))
														{
															if (ac.L())
															{
																result = "" + this.GetDefaultConnectionTimeout();
															}
															else
															{
																this.SetDefaultConnectionTimeout(ac.F());
															}
														}
														else
														{
															if (ac.y("AllowedClients"))
															{
																if (ac.L())
																{
																	result = this.GetAllowedClients();
																}
																else
																{
																	this.SetAllowedClients(ac.N());
																}
															}
															else
															{
																// Any name not matched above is handled by
																// ServerBase.
																result = base.GetSetting(ac);
															}
														}
													}
												}
											}
										}
									}
								}
							}
						}
					}
				}
			}
			return result;
		}
		public byte[] GetCipherSuites()
		{
			return this.cipherSuites;
		}
		/// <summary>
		/// Keeps the reference passed in, and TryAccept hands this same array to each new
		/// connection's Gu.
		/// </summary>
		public void SetCipherSuites(byte[] N)
		{
			this.cipherSuites = N;
		}
		public bool IsReuseAddress()
		{
			return this.reuseAddress;
		}
		public void SetReuseAddress(bool n)
		{
			this.reuseAddress = n;
		}
		public string GetAllowedClients()
		{
			return this.allowedClients;
		}
		public void SetAllowedClients(string N)
		{
			this.allowedClients = N;
		}
		public int GetThrottle()
		{
			return this.throttle;
		}
		public void SetThrottle(int n)
		{
			this.throttle = n;
			// Also passes ThrottleControl.ml whether the new value is positive, so 0 or less gives
			// false.
			ThrottleControl.ml(n > 0);
		}
		public int GetDefaultConnectionTimeout()
		{
			return this.defaultConnectionTimeout;
		}
		public void SetDefaultConnectionTimeout(int n)
		{
			this.defaultConnectionTimeout = n;
		}
		public int GetBufferSize()
		{
			return this.bufferSize;
		}
		public void SetBufferSize(int n)
		{
			this.bufferSize = n;
		}
		public int GetMaxLineLength()
		{
			return this.maxLineLength;
		}
		public void SetMaxLineLength(int n)
		{
			this.maxLineLength = n;
		}
		protected internal override bool HasCapacity()
		{
			return this.connections.Count < this.MaxConnections;
		}
		protected internal override bool TryAccept(Socket n)
		{
			// The decision sits in a one-element array so that NotifyConnecting can hand it to the
			// event sink, which may change it. Whatever array[0] holds after the notification
			// decides acceptance and is returned.
			bool[] initial = new bool[1];
			initial[0] = (this.connections.Count < this.MaxConnections);
			bool[] array = initial;
			array[0] = this.IsAllowedClient(HashtableUtil.Q(n));
			this.NotifyConnecting(HashtableUtil.Q(n), HashtableUtil.H(n), array);
			if (array[0])
			{
				// The ID is the socket's hash code as decimal text, for example "43942917".
				// GetConnection and the event methods use it as the key.
				string text = "" + n.GetHashCode();
				Connection connection = this.CreateConnection(n, text);
				// Each server setting is copied onto the connection once, here, so later changes
				// on the server do not reach connections this method has already created.
				connection.G(false);
				connection.ED(this.GetThrottle());
				connection.P(this.GetDefaultConnectionTimeout());
				connection.Gu(this.GetCipherSuites());
				connection.Bv(this.IsReuseAddress());
				connection.Gv(this.GetMaxLineLength());
				connection.Ge(this.RS());
				connection.GK(this.Rx());
				connection.GJ(this.Rv());
				connection.GP(this.Rt());
				connection.Gq(this.RH());
				connection.GO(this.Rd());
				connection.GN(this.RJ());
				connection.BG(this.uC());
				connection.GA(this.Rq());
				connection.I(((SyncBase)this).G());
				connection.o(((SyncBase)this).U());
				connection.F(((IConnectionInfo)this).I());
				connection.W(this.G());
				connection.e(this.H());
				connection.k(this.bzl);
				connection.Eu(base.Ep());
				connection.EV(this.EZ());
				connection.Bm(this.uL());
				connection.ER(this.wA());
				connection.N(((Connection)this).I());
				connection.d(base.F());
				connection.C(this.y());
				connection.I(((Connection)this).L());
				connection.Ef(this.wh());
				connection.Bq(this.ut());
				connection.BP(this.uv());
				connection.Eu(base.Ep());
				connection.BJ(false);
				connection.Et(this.wJ());
				connection.SetSuspended(this.IsSuspended());
				connection.BK(this);
				connection.BN(this.ud());
				connection.cbj = this.dhGroupBits;
				connection.a(this.GetBufferSize());
				// The entry is added under h before the work item is queued, so the connection is
				// already in the table when RunConnection starts.
				lock (this.h)
				{
					HashtableUtil.M(this.connections, text, connection);
				}
				ThreadPool.QueueUserWorkItem(new WaitCallback(this.RunConnection), connection);
			}
			return array[0];
		}
		/// <summary>
		/// Runs on a thread-pool thread. Each culture name is applied only when StringUtil.ak
		/// returns false for it. Any exception, such as CultureInfo rejecting an unknown name, is
		/// swallowed so the connection still runs. Pool threads are reused, so the culture set here
		/// stays on the thread afterwards.
		/// </summary>
		protected internal void RunConnection(object state)
		{
			try
			{
				if (!StringUtil.ak(this.G()))
				{
					Thread.CurrentThread.CurrentUICulture = new CultureInfo(this.G());
				}
				if (!StringUtil.ak(((IConnectionInfo)this).I()))
				{
					Thread.CurrentThread.CurrentCulture = new CultureInfo(((IConnectionInfo)this).I());
				}
			}
			catch
			{
			}
			// The cast holds for work queued by TryAccept, because CreateConnection always builds
			// a ConnectionWorker; v is then called while holding the object from worker.L().
			ConnectionWorker worker = (ConnectionWorker)state;
			object obj = ((SyncBase)worker).L();
			lock (obj)
			{
				worker.v(true, false);
			}
		}
		protected internal Connection CreateConnection(Socket N, string ac)
		{
			// Every worker shares the server's lock object h and receives the server's current
			// connectionOptions object through BI.
			ConnectionWorker worker = new ConnectionWorker(this, N, this.h, ac);
			worker.BI(this.connectionOptions);
			return worker;
		}
		public void SetMaxConnections(int n)
		{
			lock (this.h)
			{
				this.MaxConnections = n;
			}
		}
		public int GetMaxConnections()
		{
			int result;
			lock (this.h)
			{
				result = this.MaxConnections;
			}
			return result;
		}
		protected internal Connection GetConnection(object n)
		{
			object obj = null;
			lock (this.h)
			{
				obj = HashtableUtil.T(this.connections, n);
			}
			// The lookup is locked but the check and the cast are not; a missing entry raises
			// CryptoException 126.
			if (obj == null)
			{
				throw new CryptoException(126, "Invalid connectionID.");
			}
			return (Connection)obj;
		}
		public bool IsValidToken(string host)
		{
			bool result;
			if (host.Contains(":"))
			{
				result = false;
			}
			else
			{
				for (int i = 0; i < host.Length; i++)
				{
					if ((host[i] >= 'a' && host[i] <= 'z') || (host[i] >= 'A' && host[i] <= 'Z') || host[i] == '-')
					{
						result = true;
						return result;
					}
				}
				result = false;
			}
			return result;
		}
		public bool IsAllowedClient(string n)
		{
			bool result;
			// The shortcut compares the untrimmed value, so " * " with spaces misses it and goes
			// through the list, where its trimmed entry "*" reaches TextMatcher.Jp like any other
			// entry.
			if (this.allowedClients == null || this.allowedClients.Equals("*") || this.allowedClients.Trim().Equals(""))
			{
				result = true;
			}
			else
			{
				string[] array = StringUtil.W(this.allowedClients, ",");
				for (int i = 0; i < array.Length; i++)
				{
					string text = array[i].Trim();
					if (TextMatcher.Jp(n, text))
					{
						result = true;
						return result;
					}
					// Only entries that IsValidToken accepts (no ':' and at least one letter or
					// '-') are expanded through HashtableUtil.W, and a result must equal n
					// exactly, case included.
					if (this.IsValidToken(text))
					{
						string[] array2 = HashtableUtil.W(text);
						for (int j = 0; j < array2.Length; j++)
						{
							if (array2[j].ToString().Equals(n))
							{
								result = true;
								return result;
							}
						}
					}
				}
				// No entry matched, so the client is refused.
				result = false;
			}
			return result;
		}
		protected internal void NotifyConnecting(string n, int ac, bool[] x)
		{
			// x goes to the sink as is, so the sink can overwrite x[0]; without a sink the
			// decision stays unchanged.
			if (this.eventSink != null)
			{
				this.eventSink.K(n, ac, x);
			}
		}
		public void RemoveConnection(object n, int ac, string N)
		{
			// Unknown IDs are ignored. Code 0 queues the ID in pendingRemovals and leaves the
			// entry in connections, while any other code deletes the entry; the sink is notified
			// between the two steps, outside the lock.
			if (this.connections.ContainsKey(n))
			{
				if (ac == 0)
				{
					lock (this.h)
					{
						this.pendingRemovals.Add(n);
					}
				}
				this.NotifyClosed((string)n, ac, N);
				lock (this.h)
				{
					if (ac != 0 && this.connections.ContainsKey(n))
					{
						this.connections.Remove(n);
					}
				}
			}
		}
		protected internal void NotifyClosed(string n, int ac, string N)
		{
			if (this.eventSink != null)
			{
				this.eventSink.x(n, ac, N);
			}
		}
		public void SendData(object n, byte[] C, bool N)
		{
			this.NotifyData((string)n, C, N);
		}
		protected internal void NotifyData(string n, byte[] ac, bool x)
		{
			if (this.eventSink != null)
			{
				this.eventSink.J(n, ac, x);
			}
		}
		public void CloseConnection(object n, int ac, string N)
		{
			// For a known ID the sink is told first. Then, under h, the ID is passed to
			// pendingRemovals.j if it is listed, and the entry is deleted from connections.
			if (this.connections.ContainsKey(n))
			{
				this.NotifyError((string)n, ac, N);
				lock (this.h)
				{
					if (this.pendingRemovals.Contains(n))
					{
						this.pendingRemovals.j(n);
					}
					this.connections.Remove(n);
				}
			}
		}
		protected internal void NotifyError(string n, int ac, string N)
		{
			if (this.eventSink != null)
			{
				this.eventSink.O(n, ac, N);
			}
		}
		public void Disconnect(object n)
		{
			this.RaiseDisconnect((string)n);
		}
		public void RaiseDisconnect(string n)
		{
			if (this.eventSink != null)
			{
				this.eventSink.K(n);
			}
		}
		public void LogEvent(object n, int ac, string N)
		{
			this.NotifyMessage((string)n, ac, N);
		}
		protected internal void NotifyMessage(string n, int ac, string N)
		{
			if (this.eventSink != null)
			{
				// The ID prefixes the text, so ID "7" with "closed" becomes "7: closed"; OnMessage
				// always uses ID "0".
				this.eventSink.n(n, ac, n + ": " + N);
			}
		}
		public override void OnMessage(int n, string ac)
		{
			this.NotifyMessage("0", n, ac);
		}
		public void SendCommand(object n, string ac)
		{
			// SendCommand and ForwardRequest do nothing unless the constructor received a
			// Forwarder.
			if (this.listener != null)
			{
				this.listener.O((string)n, ac);
			}
		}
		public void ForwardRequest(object n, byte[] O, string N, string ac, string x, bool[] C)
		{
			if (this.listener != null)
			{
				this.listener.i((string)n, O, N, ac, x, C);
			}
		}
		internal override void CheckTimeouts(int n)
		{
			// After the base check, a shallow clone of the table is walked so that removals made
			// meanwhile cannot break the enumeration; only non-null connections with a positive
			// Je() receive n.
			base.CheckTimeouts(n);
			Hashtable hashtable = (Hashtable)this.connections.Clone();
			IEnumerator enumerator = HashtableUtil.L(hashtable);
			while (enumerator.MoveNext())
			{
				object current = enumerator.Current;
				Connection connection = (Connection)HashtableUtil.T(hashtable, current);
				if (connection != null && connection.Je() > 0)
				{
					connection.CheckTimeouts(n);
				}
			}
		}
	}
}
