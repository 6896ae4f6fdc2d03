/*
 * Declares only a private constructor, so no code outside this class can create an instance.
 */
using System;
using System.IO;
using System.Security.Cryptography;
using Stream = System.IO.Stream;
using Exception = System.Exception;
using System.Net.Sockets;
using System.Resources;
namespace OAuthClient
{
	internal class OAuthHelpers
	{
		private OAuthHelpers()
		{
		}
	}
}
