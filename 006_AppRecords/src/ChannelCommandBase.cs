/*
 * Runs one remote command over an SSH "session" channel and keeps its state: command text, line
 * ending, terminal modes, exit status and signal, and optional input, output and error sinks.
 * Subclasses implement ExecuteCommand. The channel callbacks act only when their channel is the
 * current Channel. Output and extended data type 1 go first to a sink, then to the abstract
 * OnStdoutData or OnStderrData. Exit requests store their result, and closing the channel sets
 * CommandExited and wakes threads waiting on SyncRoot. ApplySetting maps named text settings onto
 * these fields, either reading or writing them.
 */
namespace App.Records {
	using System;

	internal abstract class ChannelCommandBase : SecureShellClient {
		protected internal string CommandEol = App.Records.ProtocolConstants.DefaultEol;
		protected internal string CommandText = App.Records.ProtocolConstants.Empty;
		protected internal SshChannel Channel = null;

		/// <summary>
		/// Starts as one zero byte, which GetCompressionAlgorithms reads as the 0 terminator at
		/// once, so it yields an empty list.
		/// </summary>
		protected internal byte[] TerminalModes = new byte[1];
		protected internal int ExitStatus = 0;
		protected internal string ExitSignal = App.Records.ProtocolConstants.Empty;
		protected internal bool CommandExited = false;
		protected internal ByteSink StandardInput = null;
		protected internal ByteSink StandardOutput = null;
		protected internal ByteSink StandardError = null;
		protected internal int TerminalWidth = 80;
		protected internal int TerminalHeight = 24;
		protected internal bool TerminalUsePixels = false;

		public ChannelCommandBase(object owner, object container) : base(owner, container) {
		}

		public string GetVersionString() {
			return this.CommandText;
		}

		public abstract void ExecuteCommand(string command);

		public void Execute(string command) {
			this.ExecuteCommand(command);
		}

		public string GetSendWindowSize() {
			return this.CommandEol;
		}

		public void SetMacAlgorithms(string eol) {
			// A null line ending becomes Empty, not DefaultEol, so no ending is appended
			// afterwards.
			this.CommandEol = (object)eol != null ? eol : App.Records.ProtocolConstants.Empty;
		}

		/// <summary>
		/// Reads opcode bytes until one is 0, each followed by an int, and joins them as
		/// "opcode=value" with commas; bytes holding opcode 3 with value 127, then 0, give "3=127".
		/// </summary>
		public string GetCompressionAlgorithms() {
			SftpPacket packet = new SftpPacket(TerminalModes);
			byte opcode = 0;
			TextBuilder text = new TextBuilder();

			while ((opcode = packet.ReadByte()) != 0) {
				if (text.GetLength() > 0) {
					text.AppendString(",");
				}

				text.AppendString(opcode + "=" + packet.ReadInt());
			}

			return text.ToText();
		}

		/// <summary>
		/// Reverses GetCompressionAlgorithms: "3=127,0=5,4=1" writes only 3/127, because opcode 0
		/// stops the loop, and WriteEnd(0) then adds the terminator. byte.Parse throws on text that
		/// is not a number from 0 to 255.
		/// </summary>
		public void SetHostKeyAlgorithms(string modes) {
			string[] pairs = EncodingHelper2.Split(modes, ",", true);
			SftpPacket packet = new SftpPacket();

			for (int i = 0; i < pairs.Length; i++) {
				string[] parts = EncodingHelper2.Split(pairs[i], "=", true);
				byte opcode = byte.Parse(parts[0]);
				if (opcode == 0) {
					break;
				}

				packet.WriteByte(opcode);
				packet.WriteInt(int.Parse(parts[1]));
			}

			packet.WriteEnd(0);
			TerminalModes = packet.ToArray();
		}

		public int GetCipherAlgorithms() {
			return ExitStatus;
		}

		public string GetKexAlgorithms() {
			return this.ExitSignal;
		}

		/// <summary>
		/// With an open channel the data is sent at once. Otherwise it is kept as StandardInput,
		/// replacing any earlier buffer, for GetMacAlgorithms to send once the command runs.
		/// </summary>
		public void QueueStandardInput(byte[] data) {
			if (Channel != null) {
				Channel.SendRaw(data, 0, data.Length);
			}
			else {
				StandardInput = new ByteArrayStream(data);
			}
		}

		/// <summary>
		/// Copies StandardInput to Channel in 16384-byte chunks until Read returns 0, so Channel
		/// must already be open. An IOException is wrapped as code 305.
		/// </summary>
		protected internal void GetMacAlgorithms() {
			int count;
			byte[] buffer;
			string message;
			if (StandardInput != null) {
				try {
					count = 0;
					buffer = new byte[16384];
					while ((count = StandardInput.Read(buffer, 0, buffer.Length)) > 0) {
						Channel.SendRaw(buffer, 0, count);
					}
				}
				catch (System.IO.IOException ex) {
					message = "Could not send std in to executing command: " + ProductException.GetMessage(ex);
					throw new ProductException((Exception)ex, 305, message);
				}
			}
		}

		public void SendInput(byte[] data) {
			this.WriteToChannel(data, 0, data.Length);
		}

		/// <summary>
		/// Without a channel the data is dropped with no error.
		/// </summary>
		public virtual void WriteToChannel(byte[] data, int offset, int length) {
			if (Channel != null) {
				Channel.SendRaw(data, offset, length);
			}
		}

		public abstract void OnStderrData(byte[] data);

		public abstract void OnStdoutData(byte[] data);

		public override void Cleanup() {
			this.CloseConnection();
		}

		protected internal static string NullSeparator = "\0";
		protected internal static byte[] NullSeparatorBytes = EncodingHelper2.ToBytes(NullSeparator);

		/// <summary>
		/// A query returns the current value as text, a set returns Empty, and unknown names go to
		/// the base class.
		/// </summary>
		protected internal override string ApplySetting(SettingsReader setting) {
			if (setting.IsNamed("CommandEOL")) {
				if (setting.IsQuery()) {
					return this.GetSendWindowSize();
				}

				this.SetMacAlgorithms(setting.GetValue());
			}
			else if (setting.IsNamed("TerminalModes")) {
				if (setting.IsQuery()) {
					return this.GetCompressionAlgorithms();
				}

				this.SetHostKeyAlgorithms(setting.GetValue());
			}
			else if (setting.IsNamed("EncodedTerminalModes")) {
				if (setting.IsQuery()) {
					return EncodingHelper2.ToEncodedString(TerminalModes);
				}

				// Stores the decoded bytes as they are, without the opcode parsing of
				// SetHostKeyAlgorithms.
				TerminalModes = EncodingHelper2.ToBytes(setting.GetValue());
			}
			else if (setting.IsNamed("TerminalWidth")) {
				if (setting.IsQuery()) {
					return App.Records.ProtocolConstants.Empty + TerminalWidth;
				}

				TerminalWidth = setting.GetIntValue();
			}
			else if (setting.IsNamed("TerminalHeight")) {
				if (setting.IsQuery()) {
					return App.Records.ProtocolConstants.Empty + TerminalHeight;
				}

				TerminalHeight = setting.GetIntValue();
			}
			else if (setting.IsNamed("TerminalUsePixel")) {
				if (setting.IsQuery()) {
					return App.Records.ProtocolConstants.Empty + TerminalUsePixels;
				}

				TerminalUsePixels = setting.GetBoolValue();
			}
			else {
				return base.ApplySetting(setting);
			}

			return App.Records.ProtocolConstants.Empty;
		}

		/// <summary>
		/// Clears the command and exit flag before a new run so a waiter does not see the previous
		/// command's exit.
		/// </summary>
		public void GetHostKeyAlgorithms() {
			this.CommandText = App.Records.ProtocolConstants.Empty;
			CommandExited = false;
			this.ResetState();
		}

		protected internal override void OnChannelClosed(SshChannel channel) {
			if (channel == Channel) {
				CommandExited = true;
				// Wakes threads blocked on SyncRoot so they see CommandExited.
				CollectionUtil.PulseAll(SyncRoot);
			}
		}

		/// <summary>
		/// Reads one byte string and writes it to StandardOutput. If that write fails, error 304 is
		/// reported and the sink is dropped, so later data reaches only OnStdoutData, which is
		/// called on every path.
		/// </summary>
		protected internal override void OnChannelRequest(SshChannel channel, SftpPacket packet) {
			if (channel == Channel) {
				byte[] data = packet.ReadBytes();
				if (StandardOutput != null) {
					try {
						StandardOutput.Write(data, 0, data.Length);
					}
					catch (System.IO.IOException ex) {
						this.NotifyError(304, "Could not write to StdOutStream: " + ProductException.GetMessage(ex));
						StandardOutput = null;
					}
				}

				this.OnStdoutData(data);
			}
		}

		protected internal override void OnChannelExtended(SshChannel channel, SftpPacket packet) {
			int dataType;
			byte[] data;
			if (channel == Channel) {
				dataType = packet.ReadInt();
				// Type 1 is stderr in SSH extended data. Other types are reported as error 304 and
				// their payload is not read.
				if (dataType == 1) {
					data = packet.ReadBytes();
					if (StandardError != null) {
						try {
							StandardError.Write(data, 0, data.Length);
						}
						catch (System.IO.IOException ex) {
							this.NotifyError(304, "Could not write to StdErrStream: " + ProductException.GetMessage(ex));
							StandardError = null;
						}
					}

					this.OnStderrData(data);
				}
				else {
					this.NotifyError(304, "Unexpected channel extended data type: " + dataType + ".");
				}
			}
		}

		/// <summary>
		/// result[0] is the reply to the request. It is false only for an OpenSSH keepalive on this
		/// channel when IsOpenSshCompatible holds, and true for everything else, including requests
		/// on other channels.
		/// </summary>
		protected internal override void OnChannelRequestReceived(SshChannel channel, string requestType, SftpPacket packet, bool[] result) {
			if (channel == Channel) {
				if (requestType.Equals("exit-status")) {
					ExitStatus = packet.ReadInt();
				}
				else if (requestType.Equals("exit-signal")) {
					// Keeps the signal name, the first field, in ExitSignal and skips the core-dumped
					// flag, error message and language tag that follow it.
					this.ExitSignal = packet.ReadString(EncodingHelper2.DefaultEncoding);
					packet.ReadBoolean();
					packet.ReadString();
					packet.ReadString();
				}
				else if (IsOpenSshCompatible() && requestType.Equals("keepalive@openssh.com")) {
					result[0] = false;
					return;
				}
			}

			result[0] = true;
		}
	}
}
