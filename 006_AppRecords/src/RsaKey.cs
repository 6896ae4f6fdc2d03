/*
 * Base for RSA key readers. Subclass constructors fill the modulus, the exponents and any prime
 * data. ImportKey then checks them, fills missing CRT values and builds public and private
 * encoders through an RSA factory.
 */
using System;

namespace App.Records
{
	internal abstract class RsaKey : AsymmetricKeyBase
	{
		protected internal RsaKey()
		{
            checked
            {
                KeySize = 1;
            }
        }

		/// <summary>
		/// The modulus and at least one exponent are required, otherwise error 280 is thrown.
		/// Factory failures become error 280 "Could not validate RSA key data."
		/// </summary>
		protected internal void ImportKey(string provider)
		{
			if ((object)Modulus == null)
			{
				string text = "RSA key data contained no modulus.";
				throw new ProductException(280, text);
			}
			if (Exponent == null && PrivateExponent == null)
			{
				string text = "RSA key data contained no public or private values.";
				throw new ProductException(280, text);
			}
			try
			{
				KeyEncoderFactory factory = AsymmetricKeyBase.CreateProvider("RSA", provider);
				if ((object)Exponent != null)
				{
					Transform = factory.CreatePublic(new RsaPublicKeyParameters(Modulus, Exponent));
				}
				if ((object)PrivateExponent != null)
				{
					// With the public exponent and both primes present, the full CRT form is
					// built. Otherwise only the modulus and private exponent are passed.
					if (Exponent != null && Prime1 != null && Prime2 != null)
					{
						if ((object)Exponent1 == null)
						{
							// Missing CRT values are derived from the primes. For p=11, q=3 and
							// d=7 this gives 7 mod 10 = 7 and 7 mod 2 = 1. The coefficient is 4,
							// since 3*4 = 12 ≡ 1 mod 11.
							Exponent1 = PrivateExponent.Mod(Prime1.Subtract(BigNumber.One));
						}
						if ((object)Exponent2 == null)
						{
							Exponent2 = PrivateExponent.Mod(Prime2.Subtract(BigNumber.One));
						}
						if ((object)Coefficient == null)
						{
							Coefficient = Prime2.ModInverse(Prime1);
						}
						Parameters = factory.CreatePrivate(new RsaKeyParameters(Modulus, Exponent, PrivateExponent, Prime1, Prime2, Exponent1, Exponent2, Coefficient));
					}
					else
					{
						Parameters = factory.CreatePrivate(new RsaPrivateExponentParameters(Modulus, PrivateExponent));
					}
				}
			}
			catch (Exception)
			{
				string text = "Could not validate RSA key data.";
				throw new ProductException(280, text);
			}
		}

		protected internal BigNumber Modulus = null;

		protected internal BigNumber Exponent = null;

		protected internal BigNumber PrivateExponent = null;

		protected internal BigNumber Prime1 = null;

		protected internal BigNumber Prime2 = null;

		protected internal BigNumber Exponent1 = null;

		protected internal BigNumber Exponent2 = null;

		protected internal BigNumber Coefficient = null;
	}
}
