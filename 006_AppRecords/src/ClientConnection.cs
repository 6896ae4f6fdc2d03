/*
 * Wraps a socket transport so each error, close, data, message and notify callback is forwarded to
 * the owning host, tagged with this connection's target id.
 */
namespace App.Records {
	using System;

	internal sealed class ClientConnection : SocketTransport, ICloneable {

		private ConnectionHost host = null;
		protected internal string target = null;
		
		/// <summary>
		/// The host must be non-null before any callback fires, since every override calls it
		/// without a check.
		/// </summary>
		internal ClientConnection(ConnectionHost h, System.Net.Sockets.Socket s, Object u, string cid) : base(null, s, u) {
				this.host = h;
				target = cid;
		}

		public void Dispatch(ByteSink m) { base.rQ(m); }

		public string GetTarget() { return this.target; }
		public string GetStatus() { return base.rP(); }

		public override void OnError(int ds, string d) {
			this.host.P(target, ds, d);
		}
		
		public override void OnClose() {
			this.host.rg(target);
		}

		public override void OnData(byte[] b, bool r) {
			this.host.g(target, b, r);
		}

		public override void OnMessage(int ec, string ed) {
			this.host.m(target, ec, ed);
		}

		public override void OnNotify(int ec, string ed) {
			this.host.d(target, ec, ed);
		}

		/* ICloneable iface */
		public object Clone() {
			// Cloning always throws with code 702.
			throw new ProductException(702, "Clone is not supported by Connection.");
		}
	}
}
