/*
 * Decrypts a Base64 string with AES in ECB mode and PKCS7 padding. The password is space-padded to
 * sixteen characters and used as UTF-8 key bytes.
 */
using System;
using System.Data;
using TIO = System.IO;
using TEncoding = System.Text.Encoding;

namespace OAuthClient
{
	internal class AesHelper
	{
		public static byte[] Decrypt(string password, string encryptedValue)
		{
			byte[] keyBytes;
			
			System.Security.Cryptography.AesCryptoServiceProvider  aes;
			System.Security.Cryptography.ICryptoTransform  decryptor;
			byte[] cipherBytes, plainBytes, result;
			// Passwords longer than 16 characters are rejected. Shorter ones are padded with
			// spaces, so a 6-character password gains ten spaces.
			bool valid = password.Length <= 16;
			if (!valid)
			{
				throw new Exception("The password of decrypt should be less than 16 bit.");
			}
			valid = password.Length >= 16;
			if (!valid)
			{
				password = PadKey(password, ' ', 16);
			}
			try
			{
				// An all-ASCII padded password gives a 16-byte AES-128 key. A byte count AES does
				// not accept makes the Key setter throw, and the catch below rewraps that like any
				// Base64 or padding failure.
				keyBytes = System.Text.Encoding.UTF8.GetBytes(password);
				aes = new System.Security.Cryptography.AesCryptoServiceProvider();
				aes.Key = keyBytes;
				aes.Mode = System.Security.Cryptography.CipherMode.ECB;
				aes.Padding = System.Security.Cryptography.PaddingMode.PKCS7;
				decryptor = aes.CreateDecryptor();
				cipherBytes = System.Convert.FromBase64String(encryptedValue);
				plainBytes = decryptor.TransformFinalBlock(cipherBytes, 0, cipherBytes.Length);
				result = plainBytes;
			}
			catch (Exception ex)
			{
				throw new Exception("Unable to decrypt value: " + ex.Message);
			}
			return result;
		}

		public static string PadKey(string value, char padding, int length)
		{
			string padded = value;
			int current = value.Length;
			// Appends one padding character per pass until the length is reached. PadKey("abc", '
			// ', 5) gives "abc  ", and a value already that long comes back unchanged.
			while (current < length)
			{
				padded = string.Concat(padded, padding);
				current++;
			}
			string  result = padded;
			return result;
		}
        public AesHelper() { }
	}
}
