/*
 * Reads a DSA public key as four mpints from the packet's current position: P, Q, G, then the
 * public value. Read failures become error 280, then ImportKey runs.
 */
using System;

namespace App.Records
{
	internal sealed class DsaRawPublicKeyReader : DsaKey
	{
		public DsaRawPublicKeyReader(SftpPacket packet, string provider)
		{
			try
			{
				P = new BigNumber(1, packet.ReadMpint());
				Q = new BigNumber(1, packet.ReadMpint());
				G = new BigNumber(1, packet.ReadMpint());
				PublicValue = new BigNumber(1, packet.ReadMpint());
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
