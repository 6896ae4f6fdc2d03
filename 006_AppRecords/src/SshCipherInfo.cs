/*
 * Maps SSH cipher and HMAC algorithm names to byte sizes by comparing them with SshAlgorithms
 * constants. Each lookup throws ProductException 1005, with the name in the message, for any name
 * it does not list.
 */
using System;
namespace App.Records
{
	using nsoftware.Ipworkssh;
	using nsoftware.Sys.Internal.Public;
	internal sealed class SshCipherInfo
	{
		/// <summary>
		/// Returns 16 for the AES modes, 8 for triple DES, CAST-128 and Blowfish, and 0 for the
		/// ArcFour variants. Matching is exact and case-sensitive, and a null name throws
		/// NullReferenceException.
		/// </summary>
		public static int GetBlockSize(string algorithm)
		{
			string message;
			if ((new bool[]
			{
				(algorithm.Equals(SshAlgorithms.Aes256Cbc) || algorithm.Equals(SshAlgorithms.Aes256Ctr)) || algorithm.Equals(SshAlgorithms.Aes192Cbc) || algorithm.Equals(SshAlgorithms.Aes192Ctr) || algorithm.Equals(SshAlgorithms.Aes128Cbc) || algorithm.Equals(SshAlgorithms.Aes128Ctr)
			})[0])
			{
				return 16;
			}
			if ((new bool[]
			{
				(algorithm.Equals(SshAlgorithms.TripleDesCbc) || algorithm.Equals(SshAlgorithms.TripleDesCtr)) || algorithm.Equals(SshAlgorithms.Cast128Cbc) || algorithm.Equals(SshAlgorithms.BlowfishCbc)
			})[0])
			{
				return 8;
			}
			if ((new bool[]
			{
				(algorithm.Equals(SshAlgorithms.ArcFour) || algorithm.Equals(SshAlgorithms.ArcFour128)) || algorithm.Equals(SshAlgorithms.ArcFour256)
			})[0])
			{
				return 0;
			}
			message = "Cipher algorithm \"" + algorithm + "\" not supported.";
			throw new ProductException(1005, message);
		}
		/// <summary>
		/// Key length follows the name. For example, Aes192Ctr gives 24 and ArcFour256 gives 32,
		/// while plain ArcFour and ArcFour128 both give 16. Triple DES gives 24, and CAST-128 and
		/// Blowfish give 16.
		/// </summary>
		public static int GetKeySize(string algorithm)
		{
			string message;
			if ((new bool[]
			{
				algorithm.Equals(SshAlgorithms.Aes256Cbc) || algorithm.Equals(SshAlgorithms.Aes256Ctr)
			})[0])
			{
				return 32;
			}
			if ((new bool[]
			{
				algorithm.Equals(SshAlgorithms.Aes192Cbc) || algorithm.Equals(SshAlgorithms.Aes192Ctr)
			})[0])
			{
				return 24;
			}
			if ((new bool[]
			{
				algorithm.Equals(SshAlgorithms.Aes128Cbc) || algorithm.Equals(SshAlgorithms.Aes128Ctr)
			})[0])
			{
				return 16;
			}
			if ((new bool[]
			{
				algorithm.Equals(SshAlgorithms.TripleDesCbc) || algorithm.Equals(SshAlgorithms.TripleDesCtr)
			})[0])
			{
				return 24;
			}
			if ((new bool[]
			{
				algorithm.Equals(SshAlgorithms.Cast128Cbc) || algorithm.Equals(SshAlgorithms.BlowfishCbc)
			})[0])
			{
				return 16;
			}
			if ((new bool[]
			{
				algorithm.Equals(SshAlgorithms.ArcFour) || algorithm.Equals(SshAlgorithms.ArcFour128)
			})[0])
			{
				return 16;
			}
			if ((new bool[]
			{
				algorithm.Equals(SshAlgorithms.ArcFour256)
			})[0])
			{
				return 32;
			}
			message = "Cipher algorithm \"" + algorithm + "\" not supported.";
			throw new ProductException(1005, message);
		}
		/// <summary>
		/// Uses a prefix match, so any name that starts with the HmacSha1 constant is treated as
		/// SHA-1: 16 when truncated, otherwise 20. MD5 names give 16 either way, and SHA-1 is
		/// tested first.
		/// </summary>
		public static int GetHmacSize(string algorithm, bool truncated)
		{
			string message;
			if ((new bool[]
			{
				algorithm.StartsWith(SshAlgorithms.HmacSha1)
			})[0])
			{
				return truncated ? 16 : 20;
			}
			if ((new bool[]
			{
				algorithm.StartsWith(SshAlgorithms.HmacMd5)
			})[0])
			{
				return 16;
			}
			message = "HMAC algorithm \"" + algorithm + "\" not supported.";
			throw new ProductException(1005, message);
		}
	}
}
