/*
 * Base for DSA key readers. Subclass constructors fill P, Q, G and the public and private values,
 * then call ImportKey. ImportKey checks them, derives a missing public value and builds the
 * encoders through a DSA factory.
 */
using System;

namespace App.Records
{
	internal abstract class DsaKey : AsymmetricKeyBase
	{
		protected internal DsaKey()
		{
            checked
            {
                KeySize = 2;
            }
        }

		/// <summary>
		/// P, Q, G and at least one of the two values are required, otherwise error 280 is thrown.
		/// Any factory failure becomes error 280 "Could not validate DSA key data."
		/// </summary>
		protected internal void ImportKey(string provider)
		{
			if ((object)P == null || (object)Q == null || (object)G == null)
			{
				string text = "DSA key data is missing one or more parameters.";
				throw new ProductException(280, text);
			}
			if ((object)PublicValue == null && (object)PrivateValue == null)
			{
				string text = "DSA key data contained no public or private values.";
				throw new ProductException(280, text);
			}
			if ((object)PublicValue == null)
			{
				// The public value is G raised to the private value, mod P; for example G=2,
				// private 3 and P=11 give 8.
				PublicValue = G.ModPow(PrivateValue, P);
			}
			try
			{
				KeyEncoderFactory factory = AsymmetricKeyBase.CreateProvider("DSA", provider);
				if ((object)PublicValue != null)
				{
					Transform = factory.CreatePublic(new DsaPublicKeyParameters(PublicValue, P, Q, G));
				}
				if ((object)PrivateValue != null)
				{
					Parameters = factory.CreatePrivate(new DsaKeyParameters(PrivateValue, P, Q, G));
				}
			}
			catch (Exception)
			{
				string text = "Could not validate DSA key data.";
				throw new ProductException(280, text);
			}
		}

		protected internal BigNumber PrivateValue = null;

		protected internal BigNumber P = null;

		protected internal BigNumber Q = null;

		protected internal BigNumber G = null;

		protected internal BigNumber PublicValue = null;
	}
}
