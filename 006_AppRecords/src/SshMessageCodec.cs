/*
 * Reads one field out of an encoded SSH message and appends one typed field to a message,
 * returning numbers and booleans as their text in bytes. ReadField takes the command byte, walks
 * the fixed header of a channel request (command 98) and then follows a format from the static
 * table or one the caller passes starting with "%". WriteField parses a string value into the
 * requested wire type. EncodeBytes and DecodeBytes convert between bytes and text with
 * EncodingHelper2 mode 8, the same mode WriteField's "sb" type decodes.
 */
using System;

namespace App.Records {
  internal sealed class SshMessageCodec : SshMessage
  {
    /// <summary>
    /// Filled once by the static constructor and only read afterwards.
    /// </summary>
    private static System.Collections.Hashtable fieldFormats;

    /// <summary>
    /// Maps "requestType:field" in lower case to a format string: "%" followed by comma-separated
    /// types. ReadField reads every listed type in order and returns the last one. For example,
    /// "%s,i,i" skips the terminal type and width, then returns the height. All keys are lower
    /// case to match the lower-cased lookup.
    /// </summary>
    static SshMessageCodec()
    {
       fieldFormats = new System.Collections.Hashtable();
        CollectionUtil.Put(fieldFormats, "pty-req:terminaltype", "%s");
        CollectionUtil.Put(fieldFormats, "pty-req:terminalwidthcharacters", "%s,i");
        CollectionUtil.Put(fieldFormats, "pty-req:terminalheightrows", "%s,i,i");
        CollectionUtil.Put(fieldFormats, "pty-req:terminalwidthpixels", "%s,i,i,i");
        CollectionUtil.Put(fieldFormats, "pty-req:terminalheightpixels", "%s,i,i,i,i");
        CollectionUtil.Put(fieldFormats, "pty-req:terminalmodes", "%s,i,i,i,i,s");
        CollectionUtil.Put(fieldFormats, "x11-req:singleconnection", "%f");
        CollectionUtil.Put(fieldFormats, "x11-req:x11authprotocol", "%f,s");
        CollectionUtil.Put(fieldFormats, "x11-req:x11authcookie", "%f,s,s");
        CollectionUtil.Put(fieldFormats, "x11-req:x11screennumber", "%f,s,s,i");
        CollectionUtil.Put(fieldFormats, "env:variablename", "%s");
        CollectionUtil.Put(fieldFormats, "env:variablevalue", "%s,s");
        CollectionUtil.Put(fieldFormats, "exec:command", "%s");
        CollectionUtil.Put(fieldFormats, "exit-status:status", "%i");
        CollectionUtil.Put(fieldFormats, "exit-signal:signalname", "%s");
        CollectionUtil.Put(fieldFormats, "exit-signal:coredumped", "%s,f");
        CollectionUtil.Put(fieldFormats, "exit-signal:errormessage", "%s,f,s");
        CollectionUtil.Put(fieldFormats, "exit-signal:language", "%s,f,s,s");
        CollectionUtil.Put(fieldFormats, "subsystem:subsystem", "%s");
        CollectionUtil.Put(fieldFormats, "xon-xoff:clientcando", "%f");
        CollectionUtil.Put(fieldFormats, "signal:signalname", "%s");
    }

    public static byte[] ReadField(byte[] message, string fieldName)
    {
      SftpPacket packet = new SftpPacket(message);
      string format = fieldName;
      byte command = packet.ReadByte();
      // "sshCommand" works for any command and returns the raw type byte, since it is checked
      // before the switch.
      if (EncodingHelper2.EqualsIgnoreCase(fieldName, "sshCommand"))
      {
        return new byte[]{command};
      }

      // Only command 98 has named fields. For any other command fieldName itself must be a "%"
      // format, read starting right after the command byte; for example "%i" returns the first int
      // as text.
      switch (command)
      {
        case 98:
        {
          int channelId = packet.ReadInt();
          if (EncodingHelper2.EqualsIgnoreCase(fieldName, "channelId"))
          {
            return EncodingHelper2.GetBytes("" + channelId);
          }

          string requestType = packet.ReadString();
          if (EncodingHelper2.EqualsIgnoreCase(fieldName, "requestType"))
          {
            return EncodingHelper2.GetBytes(requestType);
          }

          // The three header fields are always consumed in this order before any format field, so
          // format strings begin after wantsReply. Booleans come back as "True" or "False", C#'s
          // bool text.
          bool wantsReply = packet.ReadBoolean();
          if (EncodingHelper2.EqualsIgnoreCase(fieldName, "wantsReply"))
          {
            return EncodingHelper2.GetBytes("" + wantsReply);
          }

          // A "%" name bypasses the table and is used as the format, letting callers read fields
          // not listed there. Other names are joined with requestType and lower-cased, so
          // "EXIT-SIGNAL" and "ErrorMessage" find "exit-signal:errormessage" and read "%s,f,s":
          // signal name, core-dump flag, then the returned message.
          if (!fieldName.StartsWith("%"))
          {
            string key = (requestType + ":" + fieldName).ToLower();
            if (!SshMessageCodec.fieldFormats.ContainsKey(key))
            {
              throw new ProductException(1500, "Cannot read parameter: field name unknown.");
            }
            else
            {
              format = (string)CollectionUtil.Get(SshMessageCodec.fieldFormats, key);
            }
          }
          break;
        }
      }

      // Drops the leading "%". Types s and m both return the raw blob, i, l and b their decimal
      // text, and f "True" or "False"; an unknown letter throws 1500 even after earlier fields
      // were read.
      format = EncodingHelper2.SubstringFrom(format, 1);
      string[] types = EncodingHelper2.Split(format, ",", true);
      byte[] value = SshMessage.EmptyBytes;
      for (int index = 0; index < types.Length; index += 1)
      {
        string type = types[index];
        if (EncodingHelper2.EqualsIgnoreCase(type, "s") || EncodingHelper2.EqualsIgnoreCase(type, "m"))
        {
          value = packet.ReadBlob();
        }
        else if (EncodingHelper2.EqualsIgnoreCase(type, "i"))
        {
          value = EncodingHelper2.GetBytes(packet.ReadInt() + "");
        }
        else if(EncodingHelper2.EqualsIgnoreCase(type, "l"))
        {
          value = EncodingHelper2.GetBytes("" + packet.ReadLong());
        }
        else if(EncodingHelper2.EqualsIgnoreCase(type, "b"))
        {
          value = EncodingHelper2.GetBytes(packet.ReadByte() + "");
        }
        else if(EncodingHelper2.EqualsIgnoreCase(type, "f"))
        {
          value = EncodingHelper2.GetBytes("" + packet.ReadBoolean());
        }
        else
        {
          throw new ProductException(1500, "Cannot read parameter: field type unknown.");
        }
      }

      return value;
    }

    public static string ReadFieldText(byte[] message, string fieldName)
    {
      return EncodingHelper2.GetString(SshMessageCodec.ReadField(message, fieldName));
    }

    /// <summary>
    /// Appends one field after the bytes of message, or starts a new packet when message is null,
    /// and returns the whole result.
    /// </summary>
    public static byte[] WriteField(byte[] message, string fieldType, string value)
    {
      SftpPacket packet = new SftpPacket();
      if (message != null)
      {
        packet.WriteRaw(message);
      }

      int start = 0;
      int radix = 10;
      // A "0x" prefix switches m, l, i and b to base 16 with the prefix skipped, so "0x1F" as i
      // writes 31. Types s, sb and f ignore the prefix; s writes the text unchanged.
      if (value.StartsWith("0x"))
      {
        start = 2;
        radix = 16;
      }

      if (EncodingHelper2.EqualsIgnoreCase(fieldType, "s"))
      {
        packet.WriteString(value);
      }
      else if (EncodingHelper2.EqualsIgnoreCase(fieldType, "sb"))
      {
        packet.WriteBlob(EncodingHelper2.Decode(8, EncodingHelper2.GetBytes(value)));
      }
      else if (EncodingHelper2.EqualsIgnoreCase(fieldType, "m"))
      {
        packet.WriteBlob(new BigNumber(EncodingHelper2.SubstringFrom(value, start), radix).ToByteArray());
      }
      else if (EncodingHelper2.EqualsIgnoreCase(fieldType, "l"))
      {
        packet.WriteLong(EncodingHelper2.ParseLong(EncodingHelper2.SubstringFrom(value, start), radix));
      }
      else if (EncodingHelper2.EqualsIgnoreCase(fieldType, "i"))
      {
        // Parsed as long and then cast down to int, just as b is cast to byte.
        packet.WriteInt((int)EncodingHelper2.ParseLong(EncodingHelper2.SubstringFrom(value, start), radix));
      }
      else if (EncodingHelper2.EqualsIgnoreCase(fieldType, "b"))
      {
        packet.WriteByte((byte)EncodingHelper2.ParseLong(EncodingHelper2.SubstringFrom(value, start), radix));
      }
      else if (EncodingHelper2.EqualsIgnoreCase(fieldType, "f"))
      {
        // bool.Parse accepts "True" or "false" in any case, matching the text ReadField returns
        // for f fields.
        packet.WriteBoolean(bool.Parse(value));
      }
      else
      {
        throw new ProductException(1500, "Cannot write parameter: field type unknown.");
      }

      return packet.ToArray();
    }

    public static string EncodeBytes(byte[] data)
    {
      return EncodingHelper2.BytesToText(EncodingHelper2.Encode(8, data));
    }

    public static byte[] DecodeBytes(string text)
    {
      return EncodingHelper2.Decode(8, EncodingHelper2.TextToBytes(text));
    }
  }
}
