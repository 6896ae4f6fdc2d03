/*
 * Decodes a DER-encoded RSA public key, then calls ImportKey with no private data. The key is
 * either a bare sequence of modulus and exponent, or that sequence wrapped in an algorithm
 * identifier and a bit string.
 */
using System;

namespace App.Records
{
	internal sealed class RsaPublicKeyDecoder : RsaKey
	{
		public RsaPublicKeyDecoder(byte[] data, string provider)
		{
			GssContext reader = new GssContext(data);
			byte[] array = null;
			try
			{
				reader.ReadSequence();
				array = reader.ReadValue();
			}
			catch (Exception)
			{
				string text = "Error decoding key: password was incorrect.";
				throw new ProductException(280, text);
			}
			// For an algorithm identifier, the OID is read and the parameters skipped, moving on
			// to the next outer element.
			if ((reader.GetTag() & 0x10) == 16)
			{
				GssContext oidReader = new GssContext(array);
				string text = oidReader.ReadOid();
				int num2 = oidReader.SkipElement();
				array = reader.ReadValue();
			}
			// For a bit string, the leading unused-bits byte is dropped and the remainder is
			// parsed as the inner modulus-and-exponent sequence.
			if ((reader.GetTag() & 3) == 3)
			{
				int num3 = array[0];
				reader = new GssContext(EncodingHelper2.SubArray(array, 1, checked(array.Length - 1)));
				reader.ReadSequence();
				array = reader.ReadValue();
			}
			if ((reader.GetTag() & 2) != 2)
			{
				string text = "Unknown ASN.1 format for RSA key.";
				throw new ProductException(280, text);
			}
			try
			{
				Modulus = new BigNumber(1, array);
				Exponent = new BigNumber(1, reader.ReadValue());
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
