/*
 * Declares an empty class with no fields, properties or methods.
 */
namespace OAuthClient
{
	#pragma warning disable 0168, 1591
	class ConnectionStringOptions
	{
	}
	#pragma warning restore 0168, 1591
}
