/*
 * Reads an RSA private key from length-prefixed fields. One leading string is skipped, then the
 * exponent, private exponent, modulus, coefficient and both primes are read. The two prime
 * exponents stay null, so ImportKey derives them.
 */
using System;

namespace App.Records
{
	internal sealed class RsaRawPrivateKeyReader : RsaKey
	{
		public RsaRawPrivateKeyReader(byte[] data, string provider)
		{
			try
			{
				SftpPacket packet = new SftpPacket(data);
				packet.ReadString();
				Exponent = new BigNumber(1, packet.ReadBytes());
				PrivateExponent = new BigNumber(1, packet.ReadBytes());
				Modulus = new BigNumber(1, packet.ReadBytes());
				Coefficient = new BigNumber(1, packet.ReadBytes());
				Prime1 = new BigNumber(1, packet.ReadBytes());
				Prime2 = new BigNumber(1, packet.ReadBytes());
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
