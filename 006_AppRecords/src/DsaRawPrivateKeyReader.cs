/*
 * Reads a DSA private key from length-prefixed fields through SftpPacket. Two leading strings are
 * skipped, then P, G, Q, the public value and the private value are read in that order. Any read
 * failure becomes error 280 before ImportKey runs.
 */
using System;

namespace App.Records
{
	internal sealed class DsaRawPrivateKeyReader : DsaKey
	{
		public DsaRawPrivateKeyReader(byte[] data, string provider)
		{
			SftpPacket packet = new SftpPacket(data);
			try
			{
				packet.ReadString();
				packet.ReadString();
				P = new BigNumber(1, packet.ReadBytes());
				G = new BigNumber(1, packet.ReadBytes());
				Q = new BigNumber(1, packet.ReadBytes());
				PublicValue = new BigNumber(1, packet.ReadBytes());
				PrivateValue = new BigNumber(1, packet.ReadBytes());
			}
			catch (Exception)
			{
				string text = "Error decoding key: password was incorrect.";
				throw new ProductException(280, text);
			}
			ImportKey(provider);
		}
	}
}
