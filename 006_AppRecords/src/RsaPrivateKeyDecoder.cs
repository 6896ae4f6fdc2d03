/*
 * Decodes a DER-encoded RSA private key, then reads eight integers and calls ImportKey. The key
 * may be a bare key sequence or wrapped in an outer sequence with an algorithm identifier and an
 * octet string.
 */
using System;

namespace App.Records
{
	internal sealed class RsaPrivateKeyDecoder : RsaKey
	{
		public RsaPrivateKeyDecoder(byte[] data, string provider)
		{
			GssContext reader = new GssContext(data);
			try
			{
				reader.ReadSequence();
				reader.ReadInt();
			}
			catch (Exception)
			{
				string text = "Error decoding key: password was incorrect.";
				throw new ProductException(280, text);
			}
			byte[] array = reader.ReadValue();
			int num = reader.GetTag();
			// Tag bit 0x10 marks an algorithm identifier. Its OID is read and its parameters
			// skipped. An octet-string payload (bit 4) is then opened as the inner key sequence,
			// whose version is read and discarded.
			if ((num & 0x10) == 16)
			{
				GssContext oidReader = new GssContext(array);
				string text = oidReader.ReadOid();
				int num2 = oidReader.SkipElement();
				array = reader.ReadValue();
				num = reader.GetTag();
				if ((num & 4) == 4)
				{
					reader = new GssContext(array);
					reader.ReadSequence();
					int version = reader.ReadInt();
					array = reader.ReadValue();
				}
			}
			// The steps before this check lie outside any catch, so reader errors there leave the
			// constructor as thrown.
			if ((reader.GetTag() & 2) != 2)
			{
				string text = "Unknown ASN.1 format for RSA key.";
				throw new ProductException(280, text);
			}
			// Integers are read in this order: modulus, public exponent, private exponent, the two
			// primes, the two prime exponents, then the coefficient.
			try
			{
				Modulus = new BigNumber(1, array);
				Exponent = new BigNumber(1, reader.ReadValue());
				PrivateExponent = new BigNumber(1, reader.ReadValue());
				Prime1 = new BigNumber(1, reader.ReadValue());
				Prime2 = new BigNumber(1, reader.ReadValue());
				Exponent1 = new BigNumber(1, reader.ReadValue());
				Exponent2 = new BigNumber(1, reader.ReadValue());
				Coefficient = new BigNumber(1, reader.ReadValue());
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
