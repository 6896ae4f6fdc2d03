/*
 * Decodes a DER-encoded DSA public key, then ImportKey builds the public encoder. The domain
 * parameters P, Q and G come bare or inside an algorithm-identifier sequence. The public value
 * comes bare or wrapped in a bit string.
 */
using System;

namespace App.Records
{
	internal sealed class DsaPublicKeyDecoder : DsaKey
	{
		internal DsaPublicKeyDecoder(byte[] data, string provider)
		{
			try
			{
				GssContext reader = new GssContext(data);
				GssContext paramReader = reader;
				byte[] array;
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
				int num = reader.GetTag();
				// Tag bit 0x10 marks an algorithm identifier. Its OID is skipped and its nested
				// sequence supplies P, Q and G.
				if ((num & 0x10) == 16)
				{
					GssContext oidReader = new GssContext(array);
					string text = oidReader.ReadOid();
					paramReader = new GssContext(oidReader.ReadValue());
					array = paramReader.ReadValue();
				}
				if ((paramReader.GetTag() & 2) != 2)
				{
					string text = "Unknown ASN.1 format for DSA key.";
					throw new ProductException(280, text);
				}
				P = new BigNumber(1, array);
				Q = new BigNumber(1, paramReader.ReadValue());
				G = new BigNumber(1, paramReader.ReadValue());
				array = reader.ReadValue();
				num = reader.GetTag();
				// Tag bits 3, as in a BIT STRING tag, mean the value is wrapped. The leading byte,
				// which in DER counts unused bits, is dropped and the rest is parsed.
				if ((num & 3) == 3)
				{
					int num2 = array[0];
					reader = new GssContext(EncodingHelper2.SubArray(array, 1, checked(array.Length - 1)));
					array = reader.ReadValue();
				}
				if ((reader.GetTag() & 2) != 2)
				{
					string text = "Unknown ASN.1 format for DSA key.";
					throw new ProductException(280, text);
				}
				PublicValue = new BigNumber(1, array);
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
