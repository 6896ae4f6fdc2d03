/*
 * Runs a TCP listening socket on a background thread and passes accepted connections to
 * subclasses. SetListening resolves the bind address, creates and configures the socket, and binds
 * it, walking a port-range list on failure. It then starts AcceptLoop and waits until that thread
 * sets listening. AcceptLoop blocks in Accept outside the lock, then under syncRoot asks
 * HasFreeSlot and HandleAccepted. CloseSocket clears listening and closes the socket to end the
 * loop, optionally waiting until ListenerThread is cleared.
 */
using System;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Threading;

namespace App.Records
{
	internal abstract class SocketListener : SocketTransport
	{
		internal SocketListener(object owner, object context)
            : base(owner, context)
		{
		}

		/// <summary>
		/// Handles BindExclusively and ServerSocketHandle itself and passes every other name to the
		/// base. A BindExclusively query returns the flag as .NET bool text, "True" or "False",
		/// appended to ProtocolConstants.Empty; a set request stores the flag.
		/// </summary>
		protected internal override string ResolveName(SettingsReader setting)
		{
            checked
            {
                if (setting.IsNamed("BindExclusively"))
                {
                    if (setting.IsQuery())
                    {
                        return ProtocolConstants.Empty + IsBindExclusively();
                    }

                    SetBindExclusively(setting.GetBoolValue());
                    return ProtocolConstants.Empty;
                }
                else if (setting.IsNamed("ServerSocketHandle") && setting.IsQuery())
                {
                    if (serverSocket != null && serverSocket.Handle != IntPtr.Zero)
                    {
                        return serverSocket.Handle.ToString();
                    }

                    return ProtocolConstants.Empty;
                }

                return base.ResolveName(setting);
            }
        }

		/// <summary>
		/// The port cannot change while listening because the socket is already bound;
		/// SetListening(false) must come first. Error 106 reports the attempt, and SetLocalHost
		/// uses 107 the same way.
		/// </summary>
		public override void SetLocalPort(int port)
		{
            checked
            {
                object obj;
                Monitor.Enter(obj = syncRoot);
                try
                {
                    if (listening)
                    {
                        throw new ProductException(106, "Cannot change LocalPort when Listening is true.");
                    }

                    base.SetLocalPort(port);
                }
                finally
                {
                    Monitor.Exit(obj);
                }
            }
        }

		public override void SetLocalHost(string host)
		{
            checked
            {
                object obj;
                Monitor.Enter(obj = syncRoot);
                try
                {
                    if (listening)
                    {
                        throw new ProductException(107, "Cannot change LocalHost when Listening is true.");
                    }

                    // The name is kept for GetLocalHost and also pushed, encoded, into
                    // localAddress.
                    localHostName = host;
                    localAddress.SetHost(EncodingHelper2.Encode(host));
                }
                finally
                {
                    Monitor.Exit(obj);
                }
            }
        }

		/// <summary>
		/// While listening this returns the port actually bound, which can differ from the
		/// configured one when a port range chose it. Otherwise it returns the base's configured
		/// value.
		/// </summary>
		public override int GetLocalPort()
		{
            checked
            {
                object obj;
                Monitor.Enter(obj = syncRoot);
                int result;
                try
                {
                    result = (listening ? CollectionUtil.GetLocalPort(serverSocket) : base.GetLocalPort());
                }
                finally
                {
                    Monitor.Exit(obj);
                }

                return result;
            }
        }

		/// <summary>
		/// The order of preference is: the bound address while listening, then the configured host
		/// name, then the machine name if listenAnyHost is set, otherwise an empty string.
		/// </summary>
		public override string GetLocalHost()
		{
            checked
            {
                object obj;
                Monitor.Enter(obj = syncRoot);
                string result;
                try
                {
                    if (listening)
                    {
                        result = CollectionUtil.GetLocalAddress(serverSocket);
                    }
                    else if (localHostName != null && localHostName.Length > 0)
                    {
                        result = localHostName;
                    }
                    else if (listenAnyHost)
                    {
                        result = DefaultLocalHost();
                    }
                    else
                    {
                        result = "";
                    }
                }
                finally
                {
                    Monitor.Exit(obj);
                }

                return result;
            }
        }

		protected internal virtual string DefaultLocalHost() {
			return CollectionUtil.GetLocalHostName();
		}

		public void SetBacklog(int value)
		{
            checked
            {
                // Negative values clamp to 0, and 0 makes SetListening pass 50 to Listen. For
                // example, -5 is stored as 0 and listens with a backlog of 50.
                backlog = ((value > 0) ? value : 0);
            }
        }

		public int GetBacklog() {
			return backlog;
		}

		/// <summary>
		/// SetListening reads this flag when it configures the socket, so a change applies from the
		/// next start.
		/// </summary>
		public void SetBindExclusively(bool value)
		{
			bindExclusively = value;
		}

		public bool IsBindExclusively() {
			return bindExclusively;
		}

		public bool IsListening() {
			return listening;
		}

		/// <summary>
		/// True (re)starts listening, stopping any current session first; false stops only if
		/// listening. Host and port are read after that stop, so they come from configuration
		/// rather than a prior binding.
		/// </summary>
		public virtual void SetListening(bool value)
		{
            checked
            {
                if (value)
                {
                    if (listening)
                    {
                        Stop();
                    }

                    IPAddress iPAddress = null;
                    string text = GetLocalHost();
                    int num = GetLocalPort();
                    Exception ex = null;
                    try
                    {
                        // The default is the wildcard address of the chosen family. An empty name
                        // or "localhost" in any case keeps that default, so both bind to all
                        // interfaces.
                        iPAddress = (base.UseIPv6() ? IPAddress.IPv6Any : IPAddress.Any);
                        if (text.Length > 0 && string.Compare(text, "localhost", true) != 0)
                        {
                            IPHostEntry hostByName = Dns.GetHostByName(text);
                            if (hostByName.AddressList.Length > 0)
                            {
                                int num2 = 0;
                                // Takes the first resolved address of the wanted family; if none
                                // matches, the loop ends holding the last address tried. With
                                // [IPv6, IPv4] and IPv4 wanted it stops at the second entry; with
                                // only [IPv6] it keeps that address.
                                while (true)
                                {
                                    int num3 = num2;
                                    int length = hostByName.AddressList.Length;
                                    if (num3 >= length)
                                    {
                                        break;
                                    }

                                    iPAddress = hostByName.AddressList[num2];
                                    if (hostByName.AddressList[num2].AddressFamily == (base.UseIPv6() ? AddressFamily.InterNetworkV6 : AddressFamily.InterNetwork))
                                    {
                                        break;
                                    }

                                    num2++;
                                }
                            }
                        }

                        serverSocket = new Socket(iPAddress.AddressFamily, SocketType.Stream, ProtocolType.Tcp);
                    }
                    catch (Exception ex2)
                    {
                        serverSocket = null;
                        ex = ex2;
                    }

                    try
                    {
                        // A fallback address is tried only when creation failed, no host was set
                        // and allowEmptyHost is on. Its error, if any, replaces the first one.
                        if (serverSocket == null && (text == null || text.Length == 0) && allowEmptyHost)
                        {
                            iPAddress = NetworkInfo.GetFallbackAddress();
                            serverSocket = new Socket(iPAddress.AddressFamily, SocketType.Stream, ProtocolType.Tcp);
                        }
                    }
                    catch (Exception ex4)
                    {
                        serverSocket = null;
                        ex = ex4;
                    }

                    if (serverSocket == null)
                    {
                        string text2 = "Could not create server socket";
                        if (ex != null)
                        {
                            text2 = text2 + ": " + ProductException.GetMessage(ex);
                        }
                        else
                        {
                            text2 += ".";
                        }

                        // The SocketException error code is passed on when there is one, otherwise
                        // 0.
                        throw new ProductException((ex is SocketException) ? ((SocketException)ex).ErrorCode : 0, text2);
                    }

                    try
                    {
                        // ExclusiveAddressUse is not set when running on Mono, detected by the
                        // Mono.Runtime type.
                        if (Type.GetType("Mono.Runtime", false) == null)
                        {
                            serverSocket.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ExclusiveAddressUse, bindExclusively ? 1 : 0);
                        }

                        bool flag = (int)serverSocket.GetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress) == 1;
                        // ReuseAddress is written only when it equals bindExclusively. Exclusive
                        // binding thus turns reuse off and shared binding turns it on.
                        if (flag == bindExclusively)
                        {
                            serverSocket.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, bindExclusively ? 0 : 1);
                        }
                    }
                    catch (Exception ex6)
                    {
                        serverSocket = null;
                        string text3 = "Could not configure server socket: " + ProductException.GetMessage(ex6);
                        throw new ProductException((ex6 is SocketException) ? ((SocketException)ex6).ErrorCode : 0, text3);
                    }

                    // With a port range the configured port is ignored. On first use, NextPort(-1)
                    // yields the first entry's start; later starts reuse the port kept in
                    // currentPort.
                    if (portRange != null && portRange.Length > 0)
                    {
                        if (currentPort == -1)
                        {
                            currentPort = NextPort(portRange, currentPort);
                        }

                        num = currentPort;
                    }

                    // Each failed bind moves to the next port in the range and reports it through
                    // FireError without stopping. When no range exists, or it is used up, the
                    // failure is thrown. An exhausted range leaves currentPort at -1, so the next
                    // start scans from the beginning.
                    while (true)
                    {
                        try
                        {
                            serverSocket.Bind(new IPEndPoint(iPAddress, num));
                            serverSocket.Listen((backlog == 0) ? 50 : backlog);
                            currentPort = num;
                            break;
                        }
                        catch (Exception ex9)
                        {
                            int num4 = ProductException.GetErrorCode(ex9);
                            string text3 = "Could not bind server socket: " + ProductException.GetMessage(ex9);
                            if (portRange != null && portRange.Length != 0 && (currentPort = NextPort(portRange, currentPort)) != -1)
                            {
                                num = currentPort;
                                FireError(num4, text3);
                                continue;
                            }
                            serverSocket = null;
                            throw new ProductException(num4, text3);
                        }
                    }

                    // AcceptLoop sets listening to true on its own thread, and this thread pumps
                    // DoEvents until that happens. The call therefore returns only once the loop
                    // is running. A ProductException here stops the listener before it is
                    // rethrown.
                    try
                    {
                        ListenerThread = new Thread(AcceptLoop);
                        ListenerThread.Start();
                        while (!listening)
                        {
                            DoEvents();
                        }
                    }
                    catch (ProductException ex11)
                    {
                        ProductException ex12 = ex11;
                        Stop();
                        throw ex12;
                    }
                }
                else if (listening)
                {
                    Stop();
                }
            }
        }

		/// <summary>
		/// Returns the port after current from a comma-separated list of single ports and low-high
		/// ranges, or -1 when none remains. Entries are scanned in written order and unparsable
		/// ones are skipped. For "5000-5002,6000": -1 gives 5000, 5000 gives 5001, 5002 gives 6000,
		/// and 6000 gives -1. For "6000,5000": -1 gives 6000, then 6000 gives -1.
		/// </summary>
		private static int NextPort(string ranges, int current)
		{
            checked
            {
                string[] array = EncodingHelper2.Split(ranges, ",", true);
                for (int i = 0; i < array.Length; i++)
                {
                    if (array[i].Length == 0)
                    {
                        continue;
                    }

                    string[] array2 = EncodingHelper2.Split(array[i], "-", true);
                    int num = 0;
                    int num2 = 0;
                    try
                    {
                        if (array2.Length > 0)
                        {
                            num = int.Parse(array2[0]);
                            if (num > current)
                            {
                                return num;
                            }
                        }

                        // Inside a range the next port is current+1, reached only when the range
                        // start is not above current. A single port equal to current moves on to
                        // the next entry.
                        if (array2.Length > 1)
                        {
                            num2 = int.Parse(array2[1]);
                            if (current < num2)
                            {
                                return current + 1;
                            }
                        }
                        else if (num == current)
                        {
                            continue;
                        }
                    }
                    catch (Exception)
                    {
                    }
                }

                return -1;
            }
        }

		protected internal void Stop()
		{
			CloseSocket(true);
		}

		/// <summary>
		/// Clearing listening and closing the socket makes the blocked Accept in AcceptLoop throw,
		/// after which the loop sees listening is false and exits. Returns at once when there is
		/// neither a session nor a thread.
		/// </summary>
		protected internal virtual void CloseSocket(bool wait)
		{
            checked
            {
                object obj;
                Monitor.Enter(obj = syncRoot);
                try
                {
                    if (!listening && ListenerThread == null)
                    {
                        return;
                    }

                    listening = false;
                    if (serverSocket != null)
                    {
                        try
                        {
                            serverSocket.Shutdown(SocketShutdown.Receive);
                        }
                        catch (Exception)
                        {
                        }

                        try
                        {
                            serverSocket.Close();
                        }
                        catch (IOException)
                        {
                        }
                    }

                    // Wakes any thread waiting on syncRoot.
                    CollectionUtil.NotifyAll(syncRoot);
                    if (wait)
                    {
                        // The lock is released while waiting because AcceptLoop must take syncRoot
                        // to finish; holding it would keep ListenerThread set forever. The lock is
                        // re-entered so the outer finally's Exit stays balanced.
                        Monitor.Exit(obj);
                        try
                        {
                            while (ListenerThread != null)
                            {
                                DoEvents();
                            }
                        }
                        finally
                        {
                            Monitor.Enter(obj);
                        }
                    }
                }
                finally
                {
                    Monitor.Exit(obj);
                }
            }
        }

		/// <summary>
		/// Runs on ListenerThread, and setting listening first ends the wait in SetListening.
		/// Accept blocks outside the lock, so getters, setters and CloseSocket are not held up.
		/// Each accepted socket is then handled under syncRoot.
		/// </summary>
		protected internal virtual void AcceptLoop()
		{
            checked
            {
                object obj;
                listening = true;
                while (listening)
                {
                    Monitor.Enter(obj = syncRoot);
                    try
                    {
                        if (!listening)
                        {
                            break;
                        }
                    }
                    finally
                    {
                        Monitor.Exit(obj);
                    }

                    try
                    {
                        Socket socket = serverSocket.Accept();
                        Monitor.Enter(obj = syncRoot);
                        try
                        {
                            // The connection is closed when there is no free slot, when
                            // HandleAccepted returns false, or when it throws. When it throws, the
                            // error also goes to FireError and HandleError.
                            if (!HasFreeSlot())
                            {
                                FireError(0, "Out of connection slots.");
                                try
                                {
                                    socket.Shutdown(SocketShutdown.Both);
                                }
                                catch (Exception)
                                {
                                }

                                try
                                {
                                    socket.Close();
                                }
                                catch (Exception)
                                {
                                }
                            }
                            else
                            {
                                try
                                {
                                    if (!HandleAccepted(socket))
                                    {
                                        try
                                        {
                                            socket.Shutdown(SocketShutdown.Both);
                                        }
                                        catch (Exception)
                                        {
                                        }

                                        try
                                        {
                                            socket.Close();
                                        }
                                        catch (Exception)
                                        {
                                        }
                                    }
                                }
                                catch (Exception ex)
                                {
                                    try
                                    {
                                        socket.Shutdown(SocketShutdown.Both);
                                    }
                                    catch (Exception)
                                    {
                                    }

                                    try
                                    {
                                        socket.Close();
                                    }
                                    catch (Exception)
                                    {
                                    }

                                    string text = "Listening error: " + ProductException.GetMessage(ex);
                                    FireError(0, text);
                                    HandleError(ex);
                                }
                            }
                        }
                        finally
                        {
                            Monitor.Exit(obj);
                        }
                    }
                    catch (SocketException)
                    {
                    }
                    catch (IOException)
                    {
                    }
                    catch (Exception ex2)
                    {
                        // Socket and IO errors, such as those caused by closing the listening
                        // socket, are ignored. Other errors are reported, and the loop continues
                        // while listening stays true.
                        FireError(0, ProductException.GetMessage(ex2));
                    }
                }

                // Clears serverSocket under the lock and wakes waiters. ListenerThread is cleared
                // last because CloseSocket polls it to know the loop has ended.
                Monitor.Enter(obj = syncRoot);
                try
                {
                    serverSocket = null;
                    CollectionUtil.NotifyAll(syncRoot);
                }
                finally
                {
                    Monitor.Exit(obj);
                }

                ListenerThread = null;
            }
        }

		protected internal abstract bool HasFreeSlot();

		protected internal abstract bool HandleAccepted(Socket socket);

		/// <summary>
		/// Set when SetListening starts the accept thread, cleared as AcceptLoop's last step.
		/// </summary>
		public Thread ListenerThread = null;

		private Socket serverSocket = null;

		/// <summary>
		/// True by default, giving ExclusiveAddressUse on and ReuseAddress off.
		/// </summary>
		protected internal bool bindExclusively = true;

		protected internal int backlog = 0;

		/// <summary>
		/// Only AcceptLoop sets this true, and only CloseSocket sets it false.
		/// </summary>
		protected internal bool listening = false;

		/// <summary>
		/// Lets GetLocalHost report the machine name when no host is configured.
		/// </summary>
		protected internal bool listenAnyHost = false;

		/// <summary>
		/// Permits the fallback address when socket creation fails with no host set.
		/// </summary>
		protected internal bool allowEmptyHost = false;

		/// <summary>
		/// Comma-separated ports and low-high ranges, scanned by NextPort.
		/// </summary>
		private string portRange = ProtocolConstants.Empty;

		/// <summary>
		/// -1 until a range port is chosen; after that, the port last bound or tried.
		/// </summary>
		private int currentPort = -1;
	}
}
