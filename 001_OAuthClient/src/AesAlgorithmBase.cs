/*
 * Wraps the key, IV and size properties of SymmetricAlgorithm in overridable get and set methods.
 * Arrays are copied before they reach the base class, and the set of cipher modes that can be
 * assigned is widened.
 */
using System.Security.Cryptography;
namespace OAuthClient
{
	internal abstract class AesAlgorithmBase : System.Security.Cryptography.SymmetricAlgorithm
	{
		public virtual int GetKeySize()
		{
			int result = base.KeySize;
			return result;
		}

		public virtual void SetKeySize(int value)
		{
			base.KeySize = value;
		}


		public virtual int GetBlockSize()
		{
			int result = base.BlockSize;
			return result;
		}

		public virtual void SetBlockSize(int value)
		{
			base.BlockSize = value;
		}


		public virtual int GetFeedbackSize()
		{
			int result = base.FeedbackSize;
			return result;
		}

		public virtual void SetFeedbackSize(int value)
		{
			base.FeedbackSize = value;
		}


		public virtual byte[] GetIV()
		{
			byte[] result = base.IV;
			return result;
		}

		public virtual void SetIV(byte[] value)
		{
			// Cloning means later writes to the caller's array do not change the array passed to
			// base.IV. SetKey does the same for the key.
			base.IV = (byte[])value.Clone();
		}


		public virtual byte[] GetKey()
		{
			byte[] result = base.Key;
			return result;
		}

		public virtual void SetKey(byte[] value)
		{
			base.Key = (byte[])value.Clone();
		}


		public override System.Security.Cryptography.CipherMode Mode
		{
			get
			{
				System.Security.Cryptography.CipherMode  result = base.Mode;
				return result;
			}
			set
			{
				// The five listed modes are stored straight into ModeValue. Any other value first
				// goes through base.Mode, so whatever check the base setter makes runs before
				// ModeValue is also assigned.
				bool  supported = value == System.Security.Cryptography.CipherMode.CTS || value == System.Security.Cryptography.CipherMode.CBC || value == System.Security.Cryptography.CipherMode.ECB || value == System.Security.Cryptography.CipherMode.OFB || value == System.Security.Cryptography.CipherMode.CFB;
				if (!supported)
				{
					base.Mode = value;
				}
				this.ModeValue = value;
			}
		}
		
		protected AesAlgorithmBase()
		{
		}
	}
}
