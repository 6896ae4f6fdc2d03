/*
 * Decodes a DER-encoded DSA private key, then calls ImportKey. P, Q and G may follow the version
 * directly or sit inside an algorithm-identifier sequence after an OID. The key integers may be
 * bare or wrapped in an octet string.
 */
using System;

namespace App.Records
{
	internal sealed class DsaPrivateKeyDecoder : DsaKey
	{
		internal DsaPrivateKeyDecoder(byte[] data, string provider)
		{
			try
			{
				GssContext reader = new GssContext(data);
				GssContext paramReader = reader;
				// A failure reading the outer sequence or the version is reported as error 280.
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
				// Tag bit 0x10 is set, as in a SEQUENCE tag, so this is an algorithm identifier.
				// Its OID is read and discarded, and P, Q and G come from the nested parameter
				// sequence.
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
				// Tag bit 4 is set, as in an OCTET STRING tag, so the key integers are nested and
				// reading continues inside it.
				if ((num & 4) == 4)
				{
					reader = new GssContext(array);
					array = reader.ReadValue();
				}
				if ((reader.GetTag() & 2) != 2)
				{
					string text = "Unknown ASN.1 format for DSA key.";
					throw new ProductException(280, text);
				}
				// If another element follows, the current integer is the public value and the next
				// one is the private value. Otherwise the current integer is the private value and
				// ImportKey derives the public one.
				if (reader.HasMore())
				{
					PublicValue = new BigNumber(1, array);
					array = reader.ReadValue();
					if ((reader.GetTag() & 2) != 2)
					{
						string text = "Unknown ASN.1 format for DSA key.";
						throw new ProductException(280, text);
					}
				}
				PrivateValue = new BigNumber(1, array);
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
