/*
 * Keeps the state of one SSH channel: both sides' channel ids, flow-control windows and maximum
 * packet sizes, incoming data buffered until a reader takes it, and whether EOF and close have
 * been sent. Outgoing data and control messages go through the owning SshTransport, and Close
 * detaches that transport so later SendRaw calls do nothing.
 */
using System.Windows.Forms;

namespace App.Records {
  internal sealed class SshChannel : ChannelBase
  {
    private SshTransport transport = null;
    private string channelType = null;
    private string channelArgs = "";
    private int localChannelId = 0;
    private int localWindow = 0;
    private int localMaxPacket = 0;
    private int remoteChannelId = 0;
    /// <summary>
    /// Long, unlike the int local window; both windows change only through the Consume and Increase
    /// methods, by plain subtraction and addition.
    /// </summary>
    private long remoteWindow = 0L;
    private int remoteMaxPacket = 0;
    private bool eofSent = false;
    private bool closeSent = false;
    private byte[] pendingData = ProtocolConstants.EmptyBytes;

    internal SshChannel(SshTransport transport, string channelType, string channelArgs)
    {
      this.transport = transport;
      this.channelType = channelType;
      this.channelArgs = channelArgs;
    }

    public void SetLocalLimits(int channelId, int window, int maxPacket)
    {
      localChannelId = channelId;
      localMaxPacket = maxPacket;
      localWindow = window;
    }

    public void SetRemoteLimits(int channelId, long window, int maxPacket)
    {
      remoteChannelId = channelId;
      remoteMaxPacket = maxPacket;
      remoteWindow = window;
    }

    /// <summary>
    /// Hands over the buffer and resets it to empty, so each buffered byte is returned once.
    /// </summary>
    public byte[] TakePendingData()
    {
      byte[] data = pendingData;
      pendingData = ProtocolConstants.EmptyBytes;
      return data;
    }

    public bool HasPendingData()
    {
      return pendingData.Length > 0;
    }

    /// <summary>
    /// Grows by allocating a combined array on each call: 3 buffered bytes plus a count of 5 yield
    /// a new 8-byte buffer with the old bytes first. An empty buffer instead takes the slice from
    /// SubArray.
    /// </summary>
    public void AppendPendingData(byte[] data, int offset, int count)
    {
      if (pendingData.Length > 0)
      {
        byte[] combined = new byte[pendingData.Length + count];
        ArrayUtil.Copy(pendingData, 0, combined, 0, pendingData.Length);
        ArrayUtil.Copy(data, offset, combined, pendingData.Length, count);
        pendingData = combined;
        return;
      }

      pendingData = EncodingHelper2.SubArray(data, offset, count);
    }

    public string GetChannelType()
    {
      return channelType;
    }

    public string GetChannelArgs()
    {
      return this.channelArgs;
    }

    public int GetLocalChannelId()
    {
      return localChannelId;
    }

    public int GetLocalWindow()
    {
      return localWindow;
    }

    public int GetLocalMaxPacket()
    {
      return localMaxPacket;
    }

    public int GetReserved()
    {
      return 0;
    }

    public int GetRemoteChannelId()
    {
      return remoteChannelId;
    }

    public long GetRemoteWindow()
    {
      return remoteWindow;
    }

    public int GetRemoteMaxPacket()
    {
      return remoteMaxPacket;
    }

    public void ConsumeLocalWindow(int count)
    {
      localWindow -= count;
    }

    public void ConsumeRemoteWindow(int count)
    {
      remoteWindow -= count;
    }

    public void IncreaseLocalWindow(int count)
    {
      localWindow += count;
    }

    public void IncreaseRemoteWindow(int count)
    {
      remoteWindow += count;
    }

    public void Send(byte[] data)
    {
      SendRaw(data, 0, data.Length);
    }

    public void SendRaw(byte[] data, int offset, int count)
    {
      if (transport != null)
      {
        transport.WriteChannelDataChunked(this, data, offset, count);
      }
    }

    public bool IsCloseSent()
    {
      return closeSent;
    }

    /// <summary>
    /// The transport is cleared and closeSent set before anything is sent, so a second call returns
    /// at once and an unconnected transport gets no later retry. The packet is message 97, the SSH
    /// channel close, addressed by the peer's channel id.
    /// </summary>
    public void Close()
    {
      if (closeSent || transport == null)
      {
        return;
      }

      SshTransport owner = transport;
      transport = null;
      closeSent = true;
      SftpPacket packet = SshTransport.CreatePacket((byte)97);
      packet.WriteInt(remoteChannelId);
      if (!owner.IsConnected())
      {
        return;
      }

      owner.SendPacket(packet);
    }

    /// <summary>
    /// Message 96 carries the peer's channel id. eofSent becomes true even when nothing went out
    /// because the channel was already closed or the transport was disconnected, so EOF is never
    /// attempted again.
    /// </summary>
    public void SendEof()
    {
      if (!eofSent && transport != null)
      {
        SftpPacket packet = SshTransport.CreatePacket((byte)96);
        packet.WriteInt(remoteChannelId);
        if (transport.IsConnected())
        {
          transport.SendPacket(packet);
        }
      }
      eofSent = true;
    }

    public void SendPacket(SftpPacket packet)
    {
      transport.SendPacket(packet);
    }

    public object CloneUnsupported()
    {
      throw new ProductException(702, "Clone is not supported by SSHChannel.");
    }
  }
}
