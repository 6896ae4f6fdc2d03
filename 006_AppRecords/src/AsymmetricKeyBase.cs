/*
 * Holds what importing key material produces: a private-key encoder, a public-key encoder and a
 * KeySize value. RsaKey sets KeySize to 1 and DsaKey sets it to 2. Subclasses fill all three
 * through their ImportKey methods.
 */
namespace App.Records
{
	internal abstract class AsymmetricKeyBase
	{
		public PrivateKeyEncoder GetParameters() {
			return Parameters;
		}

		public PublicKeyEncoder GetTransform() {
			return Transform;
		}

		public int GetKeySize() {
			return KeySize;
		}

		/// <summary>
		/// A non-empty provider name selects that provider's factory. A null or empty name falls
		/// back to the default factory for the algorithm.
		/// </summary>
		protected internal static KeyEncoderFactory CreateProvider(string algorithm, string provider)
		{
            checked
            {
                if ((object)provider != null && provider.Length > 0)
                {
                    return KeyEncoderFactory.Create(algorithm, provider);
                }

                return KeyEncoderFactory.Create(algorithm);
            }
        }

		protected internal PrivateKeyEncoder Parameters = null;

		protected internal PublicKeyEncoder Transform = null;

		protected internal int KeySize = 0;
	}
}
