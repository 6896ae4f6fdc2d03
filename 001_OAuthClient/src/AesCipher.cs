/*
 * Sets up a 128-bit-block AES algorithm object whose defaults are a 256-bit key, CBC mode and no
 * padding, and hands its current mode and padding to separate encryptor and decryptor transforms.
 */
using System.Security.Cryptography;
namespace OAuthClient
{
	internal class AesCipher : AesAlgorithmBase
	{
		public AesCipher()
		{
			AesCipher  cipher = this;
			KeySizes[] sizes = new KeySizes[1];
			// Minimum 128, maximum 256 and step 64, so the legal key sizes are 128, 192 and 256
			// bits.
			sizes[0] = new KeySizes(128, 256, 64);
			cipher.LegalKeySizesValue = sizes;
			AesCipher  blockCipher = this;
			sizes = new KeySizes[1];
			sizes[0] = new KeySizes(128, 128, 0);
			blockCipher.LegalBlockSizesValue = sizes;
			this.BlockSizeValue = 128;
			this.FeedbackSizeValue = 128;
			this.KeySizeValue = 256;
			this.ModeValue = System.Security.Cryptography.CipherMode.CBC;
			this.PaddingValue = System.Security.Cryptography.PaddingMode.None;
		}
		public override void GenerateKey()
		{
			// Asks CryptoUtilities.W for KeySizeValue / 8 bytes, which is 32 for the default
			// 256-bit key. GenerateIV likewise asks for FeedbackSizeValue / 8 bytes, which is 16.
			this.SetKey(CryptoUtilities.W(this.KeySizeValue / 8));
		}

		public override void GenerateIV()
		{
			this.SetIV(CryptoUtilities.W(this.FeedbackSizeValue / 8));
		}

		public override ICryptoTransform CreateDecryptor(byte[] key, byte[] iv)
		{
			ICryptoTransform  transform = new AesDecryptorTransform(key, iv, this.ModeValue, this.PaddingValue);
			return transform;
		}

		public override ICryptoTransform CreateEncryptor(byte[] key, byte[] iv)
		{
			ICryptoTransform transform = new AesEncryptorTransform(key, iv, this.ModeValue, this.PaddingValue);
			return transform;
		}
	}
}
