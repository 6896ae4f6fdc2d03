/*
 * Holds one private static object, created once for the class.
 */
namespace OAuthClient
{
	class SyncObjects
	{
		private static object syncRoot = new object();
	}
}
