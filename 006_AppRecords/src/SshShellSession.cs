/*
 * Runs a command over an SSH shell channel and collects the tagged objects in the reply as
 * SerializedObject records. RunCommand checks that the session is idle, connects and opens the
 * shell if needed, sends the command with a trailing NUL, and polls until commandDone is set.
 * Incoming channel text is decoded with the configured encoding and fed to xmlParser. The element
 * handlers DispatchNode and HandleNodeEnd build currentObject and append it to outputObjects.
 * Callers move outputIndex with SetOutputIndex and read the current object through the getters and
 * GetOutputValue. Errors seen while reading are stored in pj and thrown after cleanup.
 */
using System;
namespace App.Records
{
	using System.Collections;
	using System.IO;
	using System.Text;
	using nsoftware.Ipworkssh;
	using nsoftware.Sys.Internal.Public;
	internal sealed class SshShellSession : SecureShellClient, gs
	{
		/// <summary>
		/// Keeps the component as owner only when it is an sP. Otherwise owner stays null, and the
		/// Notify and Log overrides forward nothing.
		/// </summary>
		public SshShellSession(object component, object events) : base(component, events)
		{
			if ((new bool[]
			{
				component is sP
			})[0])
			{
				this.owner = (sP)component;
			}
		}
		public override void AssignEventTargets(object target)
		{
			if ((new bool[]
			{
				target is sP
			})[0])
			{
				this.owner = (sP)target;
			}
			base.AssignEventTargets(target);
		}
		/// <summary>
		/// Returns the encoding name used to encode commands and decode replies; the default is
		/// ISO-8859-1.
		/// </summary>
		public string GetVersionString()
		{
			return this.encoding;
		}
		public void SetEncoding(string value)
		{
			this.encoding = value;
		}
		public int GetSendWindowSize()
		{
			return this.outputObjects.XX();
		}
		/// <summary>
		/// Returns the SerializedObject at outputIndex, or null when outputIndex is not below
		/// GetSendWindowSize(). The other current-object getters are built on this.
		/// </summary>
		public SerializedObject GetCompressionAlgorithms()
		{
			{
				SerializedObject result;
				if ((new bool[]
				{
					this.outputIndex >= this.outputObjects.XX()
				})[0])
				{
					result = null;
				}
				else
				{
					result = (SerializedObject)this.outputObjects.Xr(this.outputIndex);
				}
				return result;
			}
		}
		/// <summary>
		/// Returns the current object's own property table, or null when there is no current
		/// object.
		/// </summary>
		public Hashtable GetCipherAlgorithms()
		{
			{
				Hashtable result;
				if ((new bool[]
				{
					this.GetCompressionAlgorithms() == null
				})[0])
				{
					result = null;
				}
				else
				{
					result = this.GetCompressionAlgorithms().GetProperties();
				}
				return result;
			}
		}
		public string GetKexAlgorithms()
		{
			{
				string result;
				if ((new bool[]
				{
					this.GetCompressionAlgorithms() == null
				})[0])
				{
					result = "";
				}
				else
				{
					result = this.GetCompressionAlgorithms().GetName();
				}
				return result;
			}
		}
		public string GetMacAlgorithms()
		{
			{
				string result;
				if ((new bool[]
				{
					this.GetCompressionAlgorithms() == null
				})[0])
				{
					result = "";
				}
				else
				{
					result = this.GetCompressionAlgorithms().GetTypeName();
				}
				return result;
			}
		}
		public int GetHostKeyAlgorithms()
		{
			return this.outputIndex;
		}
		/// <summary>
		/// Accepts 0 through GetSendWindowSize() minus one. Any other index throws ProductException
		/// 1501 and leaves outputIndex unchanged.
		/// </summary>
		public void SetOutputIndex(int index)
		{
			if ((new bool[]
			{
				index >= 0 && index < this.GetSendWindowSize()
			})[0])
			{
				this.outputIndex = index;
				return;
			}
			throw new ProductException(1501, "Invalid output item index");
		}
		/// <summary>
		/// Values 4 and 1 from base.GetKexAlgorithms() are refused with error 702 before ConnectTo,
		/// so no connection is made for them.
		/// </summary>
		public void AuthenticateAndOpenShell(string host, int port)
		{
			// A non-empty OEM serial number is appended to the local version string.
			if ((new bool[]
			{
				this.oemSerialNumber != null && this.oemSerialNumber.Length > 0
			})[0])
			{
				this.SetLocalVersion("SSH-2.0-IPWorks! SSH sno=" + this.oemSerialNumber);
			}
			switch (base.GetKexAlgorithms())
			{
			case 4:
				throw new ProductException(702, "'Keyboard-Interactive' authentication not supported at this time.");
			case 1:
				throw new ProductException(702, "'Multifactor' authentication not supported at this time.");
			}
			this.ConnectTo(host, port);
			// If a step after connecting throws, GetHostCertificate clears the channel fields
			// before the exception is rethrown.
			try
			{
				this.pendingChannel = null;
				// The returned string becomes shellChannel, which SendAndWait and SendInterrupt
				// send on.
				this.shellChannel = this.SetHostKeyAlgorithms("session");
				this.OpenTerminal(this.shellChannel, "psterm", 80, 24, false, "\0");
				this.StartSubsystem(this.shellChannel, "shell", "");
			}
			catch (ProductException ex)
			{
				this.GetHostCertificate();
				throw ex;
			}
		}
		/// <summary>
		/// When the shell channel is open, sends one byte of value 3, ignores any send failure, and
		/// sets commandDone so the wait loop in SendAndWait stops. With no channel, it defers to
		/// base.CheckForData().
		/// </summary>
		public override void SendInterrupt()
		{
			if ((new bool[]
			{
				!(this.shellChannel == null) && this.shellChannel.Length > 0
			})[0])
			{
				byte[] array = new byte[1];
				array[0] = 3;
				try
				{
					this.SendChannelData(this.shellChannel, array);
				}
				catch (Exception)
				{
				}
				this.commandDone = true;
				return;
			}
			base.CheckForData();
		}
		/// <summary>
		/// Calls base.GetHostKeyAlgorithms() and drops both channel names. RunCommandCore calls it
		/// after a command only when it opened the connection itself.
		/// </summary>
		public void GetHostCertificate()
		{
			base.GetHostKeyAlgorithms();
			this.pendingChannel = (this.shellChannel = null);
		}
		/// <summary>
		/// Empties outputObjects and resets outputIndex to 0. This runs at the start of each
		/// command and, in streaming mode, before each new object is added.
		/// </summary>
		public void GetLocalVersion()
		{
			this.outputObjects.Clear();
			this.outputIndex = 0;
		}
		/// <summary>
		/// Throws ProductException 143 unless the session is idle (state 1), then runs the command.
		/// </summary>
		public void RunCommand(string command)
		{
			this.CheckIdle();
			this.RunCommandCore(command);
		}
		/// <summary>
		/// Connects on demand and remembers that it did. State 0 marks the session busy and clears
		/// any earlier error. The finally block drops the parser, returns to idle, and calls
		/// GetHostCertificate for a connection opened here. A recorded error in pj is thrown only
		/// after that cleanup.
		/// </summary>
		private void RunCommandCore(string command)
		{
			bool connectedHere = false;
			if ((new bool[]
			{
				!this.IsConnected()
			})[0])
			{
				this.AuthenticateAndOpenShell(base.GetVersionString(), base.GetSendWindowSize());
				connectedHere = true;
			}
			try
			{
				this.SetState(0);
				this.SendAndWait(command);
			}
			finally
			{
				this.xmlParser = null;
				this.SetState(1);
				if ((new bool[]
				{
					connectedHere
				})[0])
				{
					this.GetHostCertificate();
				}
			}
			if ((new bool[]
			{
				this.pj != null
			})[0])
			{
				throw this.pj;
			}
		}
		/// <summary>
		/// Returns an empty string when there is no current object, no property of that name, or
		/// the property is flagged null. A property read without a value attribute yields null.
		/// </summary>
		public string GetOutputValue(string name)
		{
			{
				SerializedObject current = this.GetCompressionAlgorithms();
				if ((new bool[]
				{
					current == null
				})[0])
				{
					return "";
				}
				SerializedProperty property = current.GetProperty(name);
				if ((new bool[]
				{
					property == null || property.IsNull()
				})[0])
				{
					return "";
				}
				return property.GetValue();
			}
		}
		/// <summary>
		/// Handles StreamingMode, Encoding and OEMSerialNumber. A query returns the current value
		/// as text, and an assignment stores the value and returns an empty string. Any other name
		/// goes to the base class.
		/// </summary>
		protected internal override string ApplySetting(SettingsReader setting)
		{
			if ((new bool[]
			{
				setting.IsNamed("StreamingMode")
			})[0])
			{
				if ((new bool[]
				{
					setting.IsQuery()
				})[0])
				{
					return "" + this.streamingMode;
				}
				this.streamingMode = setting.GetBoolValue();
			}
			else
			{
				if ((new bool[]
				{
					setting.IsNamed("Encoding")
				})[0])
				{
					if ((new bool[]
					{
						setting.IsQuery()
					})[0])
					{
						return this.GetVersionString();
					}
					this.SetEncoding(setting.GetTextOrNull());
				}
				else
				{
					if ((new bool[]
					{
						setting.IsNamed("OEMSerialNumber")
					})[0])
					{
						if ((new bool[]
						{
							setting.IsQuery()
						})[0])
						{
							return this.oemSerialNumber;
						}
						this.oemSerialNumber = setting.GetTextOrNull();
					}
					else
					{
						return base.ApplySetting(setting);
					}
				}
			}
			return "";
		}
		/// <summary>
		/// Any state other than 1 clears pj. Entering busy state 0 therefore discards the previous
		/// error, while returning to 1 keeps it for RunCommandCore to throw.
		/// </summary>
		private void SetState(int value)
		{
			this.state = value;
			if ((new bool[]
			{
				value != 1
			})[0])
			{
				this.pj = null;
			}
		}
		private void CheckIdle()
		{
			if ((new bool[]
			{
				this.state != 1
			})[0])
			{
				throw new ProductException(143, "Component is busy.");
			}
		}
		/// <summary>
		/// Resets the output and creates a fresh parser before looking at the command, so a null or
		/// empty command clears the results and returns without sending. Otherwise it sends the
		/// command with a NUL terminator and calls uH() until commandDone is true. A disconnect
		/// during the wait throws 1502.
		/// </summary>
		private void SendAndWait(string command)
		{
			this.GetLocalVersion();
			this.commandDone = false;
			this.xmlParser = new gX(this, this);
			this.xmlParser.uj(false);
			bool[] hasCommand = new bool[1];
			hasCommand[0] = (command != null && command.Length > 0);
			if (!hasCommand[0])
			{
				return;
			}
			byte[] array = EncodingHelper2.GetBytes(command + "\0", this.encoding);
			this.SendChannelData(this.shellChannel, array);
			while ((new bool[]
			{
				!this.commandDone
			})[0])
			{
				this.uH();
				if ((new bool[]
				{
					!this.IsConnected()
				})[0])
				{
					throw new ProductException(1502, "Server disconnected while waiting for command to finish");
				}
			}
		}
		/// <summary>
		/// Starts a new current object named from the first baseType attribute. The scan stops
		/// there, so the type name stays empty.
		/// </summary>
		private void ReadPsObject(ObjectList attributes)
		{
			this.currentObject = new SerializedObject();
			int num = 0;
			while ((new bool[]
			{
				num < attributes.Count
			})[0])
			{
				gg attribute = (gg)attributes.Xr(num);
				if ((new bool[]
				{
					attribute.XX().Equals("baseType")
				})[0])
				{
					this.currentObject.SetName(attribute.Xv());
					return;
				}
				num++;
			}
		}
		/// <summary>
		/// Starts a new current object, taking its name from the type attribute and its type name
		/// from the value attribute. If an attribute repeats, the last one wins.
		/// </summary>
		private void ReadNetObject(ObjectList attributes)
		{
			this.currentObject = new SerializedObject();
			int num = 0;
			while ((new bool[]
			{
				num < attributes.Count
			})[0])
			{
				gg attribute = (gg)attributes.Xr(num);
				if ((new bool[]
				{
					attribute.XX().Equals("type")
				})[0])
				{
					this.currentObject.SetName(attribute.Xv());
				}
				else
				{
					if ((new bool[]
					{
						attribute.XX().Equals("value")
					})[0])
					{
						this.currentObject.SetTypeName(attribute.Xv());
					}
				}
				num++;
			}
		}
		/// <summary>
		/// Requires a psobj or netobj element to have set currentObject first. isnull counts as
		/// true only for the text "true" in any letter case, so "TRUE" is true and "1" is false.
		/// </summary>
		private void ReadProperty(ObjectList attributes)
		{
			SerializedProperty property = new SerializedProperty();
			int num = 0;
			while ((new bool[]
			{
				num < attributes.Count
			})[0])
			{
				gg attribute = (gg)attributes.Xr(num);
				if ((new bool[]
				{
					attribute.XX().Equals("name")
				})[0])
				{
					property.SetName(attribute.Xv());
				}
				else
				{
					if ((new bool[]
					{
						attribute.XX().Equals("type")
					})[0])
					{
						property.SetTypeName(attribute.Xv());
					}
					else
					{
						if ((new bool[]
						{
							attribute.XX().Equals("isnull")
						})[0])
						{
							bool isNull = EncodingHelper2.EqualsIgnoreCase("true", attribute.Xv());
							property.SetIsNull(isNull);
						}
						else
						{
							if ((new bool[]
							{
								attribute.XX().Equals("value")
							})[0])
							{
								property.SetValue(attribute.Xv());
							}
						}
					}
				}
				num++;
			}
			this.currentObject.AddProperty(property);
		}
		/// <summary>
		/// Joins the type and message attributes, so type "E" and message "failed" give "E:
		/// failed". It fires error 1503 immediately and stores the same text in pj, which
		/// RunCommandCore throws once the command ends.
		/// </summary>
		private void ReadException(ObjectList attributes)
		{
			string text = "";
			string text2 = "";
			int num = 0;
			while ((new bool[]
			{
				num < attributes.Count
			})[0])
			{
				gg attribute = (gg)attributes.Xr(num);
				if ((new bool[]
				{
					attribute.XX().Equals("type")
				})[0])
				{
					text = attribute.Xv();
				}
				else
				{
					if ((new bool[]
					{
						attribute.XX().Equals("message")
					})[0])
					{
						text2 = attribute.Xv();
					}
				}
				num++;
			}
			string text3 = text + ": " + text2;
			this.NotifyError(1503, text3);
			this.pj = new ProductException(1503, text3);
		}
		/// <summary>
		/// In streaming mode, GetLocalVersion empties the list and resets outputIndex before each
		/// add. The owner hears of every object through FirePsObject.
		/// </summary>
		private void AddOutputObject(SerializedObject item)
		{
			if ((new bool[]
			{
				this.streamingMode
			})[0])
			{
				this.GetLocalVersion();
			}
			this.outputObjects.Add(item);
			this.FirePsObject(item.GetName(), item.GetTypeName());
		}
		/// <summary>
		/// Always answers the first prompt with an empty string, so the response array needs at
		/// least one slot.
		/// </summary>
		protected internal override void NotifyKeyboardInteractive(string name, string instructions, string prompt, string[] response, bool echo)
		{
			response[0] = "";
		}
		/// <summary>
		/// This override and the Notify overrides below forward only when owner is set.
		/// NotifyDisconnected also runs the base handler every time.
		/// </summary>
		protected internal override void LogMessage(string message)
		{
			if ((new bool[]
			{
				this.owner != null
			})[0])
			{
				this.owner.FireSSHStatus(message);
			}
		}
		protected internal override void NotifyServerAuthentication(byte[] hostKey, string fingerprint, string keyAlgorithm, bool[] accept)
		{
			if ((new bool[]
			{
				this.owner != null
			})[0])
			{
				this.owner.FireSSHServerAuthentication(hostKey, fingerprint, keyAlgorithm, accept);
			}
		}
		public override void NotifyConnected(int statusCode, string description)
		{
			if ((new bool[]
			{
				this.owner != null
			})[0])
			{
				this.owner.FireConnected(statusCode, description);
			}
		}
		public override void NotifyConnectionStatus(string connectionEvent, int statusCode, string description, string details)
		{
			if ((new bool[]
			{
				this.owner != null
			})[0])
			{
				this.owner.FireConnectionStatus(connectionEvent, statusCode, description);
			}
		}
		public override void NotifyDisconnected(int statusCode, string description)
		{
			if ((new bool[]
			{
				this.owner != null
			})[0])
			{
				this.owner.FireDisconnected(statusCode, description);
			}
			base.NotifyDisconnected(statusCode, description);
		}
		public override void NotifyError(int errorCode, string description)
		{
			if ((new bool[]
			{
				this.owner != null
			})[0])
			{
				this.owner.FireError(errorCode, description);
			}
		}
		/// <summary>
		/// Ignores packets once commandDone is set. In any state other than 3 or 2, the packet is
		/// command output. An empty blob or a null parser is skipped, the text goes to the parser,
		/// and a chunk ending in NUL completes the command. An IOException is stored in pj rather
		/// than thrown.
		/// </summary>
		protected internal override void OnChannelRequest(SshChannel channel, SftpPacket packet)
		{
			try
			{
				if ((new bool[]
				{
					this.commandDone
				})[0])
				{
					return;
				}
				if ((new bool[]
				{
					this.state == 3
				})[0])
				{
					if ((new bool[]
					{
						this.awaitingStatus
					})[0])
					{
						// The leading int is read and discarded. A value of 99 from packet.ra()
						// records error 1504 and ends the wait, and any value clears
						// awaitingStatus.
						packet.ReadInt();
						int num = packet.ra();
						if ((new bool[]
						{
							num == 99
						})[0])
						{
							string text = "Could not download file: " + packet.ReadString();
							this.pj = new ProductException(1504, text);
							this.commandDone = true;
						}
						this.awaitingStatus = false;
					}
					else
					{
						byte[] array = packet.ReadBlob();
						this.downloadSink.m(array, 0, array.Length);
					}
				}
				else
				{
					if ((new bool[]
					{
						this.state == 2
					})[0])
					{
						if ((new bool[]
						{
							this.awaitingStatus
						})[0])
						{
							packet.ReadInt();
							int num2 = packet.ra();
							if ((new bool[]
							{
								num2 == 99
							})[0])
							{
								string text2 = "Could not upload file: " + packet.ReadString();
								this.pj = new ProductException(1504, text2);
								this.commandDone = true;
							}
							this.awaitingStatus = false;
						}
					}
					else
					{
						byte[] array2 = packet.ReadBlob();
						bool[] hasData = new bool[1];
						hasData[0] = (array2 != null && array2.Length > 0);
						if (!hasData[0])
						{
							return;
						}
						string text3 = EncodingHelper2.GetString(array2, this.encoding);
						bool[] canParse = new bool[2];
						canParse[0] = (text3 != null);
						canParse[1] = (this.xmlParser != null);
						if (!canParse[0] || !canParse[1])
						{
							return;
						}
						this.xmlParser.uO(text3);
						if ((new bool[]
						{
							text3.EndsWith("\0")
						})[0])
						{
							this.commandDone = true;
						}
					}
				}
			}
			catch (IOException ex)
			{
				this.pj = new ProductException(ex);
			}
		}
		protected internal override void OnChannelClosed(SshChannel channel)
		{
			this.awaitingStatus = false;
			this.commandDone = true;
		}
		public void FirePsObject(string name, string typeName)
		{
			if ((new bool[]
			{
				this.owner != null
			})[0])
			{
				this.owner.FirePSObject(name, typeName);
			}
		}
		/// <summary>
		/// Sends an element to ReadPsObject, ReadNetObject, ReadProperty or ReadException by local
		/// name, with the attributes from xmlParser.Xm(). Other elements are ignored.
		/// </summary>
		public void DispatchNode(string namespaceUri, string localName, string qualifiedName, bool isEmpty)
		{
			ObjectList attributes = this.xmlParser.Xm();
			if ((new bool[]
			{
				localName.Equals(SshShellSession.PsObjectTag)
			})[0])
			{
				this.ReadPsObject(attributes);
			}
			else
			{
				if ((new bool[]
				{
					localName.Equals(SshShellSession.NetObjectTag)
				})[0])
				{
					this.ReadNetObject(attributes);
				}
				else
				{
					if ((new bool[]
					{
						localName.Equals(SshShellSession.PropertyTag)
					})[0])
					{
						this.ReadProperty(attributes);
					}
					else
					{
						if ((new bool[]
						{
							localName.Equals(SshShellSession.ExceptionTag)
						})[0])
						{
							this.ReadException(attributes);
						}
					}
				}
			}
		}
		/// <summary>
		/// Closing a psobj or netobj appends currentObject to the output, and closing a psobjlist
		/// ends the command.
		/// </summary>
		public void HandleNodeEnd(string namespaceUri, string localName, string qualifiedName, bool isEmpty)
		{
			if ((new bool[]
			{
				localName.Equals(SshShellSession.PsObjectTag) || localName.Equals(SshShellSession.NetObjectTag)
			})[0])
			{
				this.AddOutputObject(this.currentObject);
			}
			else
			{
				if ((new bool[]
				{
					localName.Equals(SshShellSession.PsObjectListTag)
				})[0])
				{
					this.commandDone = true;
				}
			}
		}
		public void OnBinaryData(byte[] data)
		{
		}
		public void OnTextLine(string text)
		{
		}
		public void OnPromptText(string text)
		{
		}
		public void OnPromptList(string text, string[] items)
		{
		}
		public void OnDataHeader(string text)
		{
		}
		public void OnDataFooter(string text)
		{
		}
		public void OnDataChunk(string text)
		{
		}
		public void OnNamedValue(string name, string value)
		{
		}
		public void OnNamedEvent(string name, string value)
		{
		}
		private ObjectList outputObjects = new ObjectList();
		private int outputIndex = 0;
		private bool streamingMode = false;
		private string oemSerialNumber = "";
		private string encoding = "ISO-8859-1";
		private sP owner;
		private string shellChannel;
		private string pendingChannel;
		/// <summary>
		/// Set by a NUL-terminated chunk, a closing psobjlist, SendInterrupt, a closed channel or a
		/// 99 status. SendAndWait polls it.
		/// </summary>
		private bool commandDone;
		private gX xmlParser;
		private SerializedObject currentObject;
		private ByteSink downloadSink;
		/// <summary>
		/// 1 is idle and 0 is busy with a command. 2 and 3 select the upload and download branches
		/// in OnChannelRequest.
		/// </summary>
		private int state = 1;
		private bool awaitingStatus;
		private static string PsObjectListTag = "psobjlist";
		private static string PropertyTag = "prop";
		private static string PsObjectTag = "psobj";
		private static string NetObjectTag = "netobj";
		private static string ExceptionTag = "exception";
	}
}
