/*
 * Reads an RSA public key as two mpints from the packet's current position, exponent first, then
 * modulus. Read failures become error 280.
 */
using System;

namespace App.Records
{
	internal sealed class RsaRawPublicKeyReader : RsaKey
	{
		public RsaRawPublicKeyReader(SftpPacket packet, string provider)
		{
			try
			{
				Exponent = new BigNumber(1, packet.ReadMpint());
				Modulus = new BigNumber(1, packet.ReadMpint());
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
