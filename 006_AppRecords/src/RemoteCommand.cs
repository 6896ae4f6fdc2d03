/*
 * Runs a remote command and forwards connection, error, stdout and stderr events to a
 * CommandEventSource, taken from the owner or a later event target. ExecuteCommand works under
 * SyncRoot. It resets state, appends the line ending, connects if needed, opens a session, sends
 * "exec", streams queued input and sends EOF. With a positive Timeout it then waits for the exit.
 * With Timeout 0 it returns without waiting, and the "CloseStdIn" setting can wait later.
 */
namespace App.Records {
	using System;
	using System.Threading;

	internal sealed class RemoteCommand : ChannelCommandBase {
		/// <summary>
		/// Stays null unless the owner or a later target is a CommandEventSource; each Notify/On
		/// method does nothing while it is null.
		/// </summary>
		private CommandEventSource eventSource = null;

		public RemoteCommand(object owner, object container) : base(owner, container) {
			if (owner is CommandEventSource) {
				this.eventSource = (CommandEventSource)owner;
			}

			((SshChannelBase)this).SetAutoClose(true);
			((SshChannelBase)this).SetAutoCleanup(true);
		}

		public override void AssignEventTargets(object target) {
			if (target is CommandEventSource) {
				this.eventSource = (CommandEventSource)target;
			}
			base.AssignEventTargets(target);
		}

		protected internal override string ApplySetting(SettingsReader setting) {
			if (setting.IsNamed("CommandHasExited")) {
				// Query-only: bool text, "True" or "False".
				return "" + CommandExited;
			}

			if (setting.IsNamed("CloseStdIn")) {
				try {
					// Blocks until the command exits, then ends blocking even if the wait throws.
					this.WaitForExit();
				}
				finally {
					this.EndBlocking();
				}

				return "";
			}

			return base.ApplySetting(setting);
		}

		public override void ExecuteCommand(string command) {
			bool skipDisconnect;
			string message;
			object syncRoot;
			lock ((syncRoot = SyncRoot)) {
				// The connection is kept afterwards only if it was already open and Timeout is
				// positive; otherwise the finally block disconnects.
				skipDisconnect = this.IsConnected() && Timeout > 0;
				// A null or empty command does nothing.
				if ((object)command != null && command.Length > 0) {
					try {
						this.GetHostKeyAlgorithms();
						// With EOL "\n", "ls" becomes "ls\n" and "ls\n" stays as it is.
						if (!command.EndsWith(this.GetSendWindowSize())) {
							command += this.GetSendWindowSize();
						}

						this.CommandText = command;
						if (!this.IsConnected()) {
							this.SetConnectionState(true);
						}

						while (!this.IsConnected()) {
							((SshChannelBase)this).ProcessEvents();
						}

						if (Timeout == 0) {
							this.EndBlocking();
						}

						Channel = this.OpenChannelOfType("session");
						this.SendServiceRequest(Channel, "exec", this.CommandText);
						this.GetMacAlgorithms();
						Channel.SendEof();
						if (Timeout > 0) {
							this.WaitForExit();
						}
					}
					catch (Exception ex) {
						message = "Error executing command: " + ProductException.GetMessage(ex);
						// Errors with code 301 keep their own message without the prefix; all are
						// reported as code 1033.
						if ((object)ex is ProductException && ((ProductException)(object)ex).GetCode() == 301) {
							message = ProductException.GetMessage(ex);
						}

						this.ReportException(new ProductException(ex, 1033, message));
					}
					finally {
						if (!skipDisconnect) {
							this.SetConnectionState(false);
						}

						if (Timeout > 0) {
							this.EndBlocking();
						}

						((ProtocolConstants)this).EndCall();
					}
				}
			}
		}

		/// <summary>
		/// Processes events until OnChannelClosed sets CommandExited, throwing 1001 if the
		/// connection drops first. Then it closes the channel, reports close errors through
		/// NotifyError and always clears Channel.
		/// </summary>
		private void WaitForExit() {
			string message;
			object syncRoot;
			lock ((syncRoot = SyncRoot)) {
				while (!CommandExited) {
					((SshChannelBase)this).ProcessEvents();
					if (!this.IsConnected()) {
						Channel = null;
						message = "Command execution failed: server disconnected before the process exited.";
						throw new ProductException(1001, message);
					}
				}

				try {
					if (Channel != null) {
						Channel.Close();
					}
				}
				catch (ProductException ex) {
					this.NotifyError(ex.GetCode(), ex.Message);
				}
				finally {
					Channel = null;
				}
			}
		}

		public override void NotifyConnected(int code, string description) {
			if (this.eventSource != null) {
				this.eventSource.FireConnected(code, description);
			}
		}

		public override void NotifyDisconnected(int code, string description) {
			if (this.eventSource != null) {
				this.eventSource.FireDisconnected(code, description);
			}
		}

		public override void NotifyError(int code, string description) {
			if (this.eventSource != null) {
				this.eventSource.FireError(code, description);
			}
		}

		public override void OnStderrData(byte[] data) {
			if (this.eventSource != null) {
				this.eventSource.FireStderr(data);
			}
		}

		public override void OnStdoutData(byte[] data) {
			if (this.eventSource != null) {
				this.eventSource.FireStdout(data);
			}
		}
	}
}
