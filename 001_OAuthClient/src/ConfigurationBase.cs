/*
 * Overridable Configure hook for a connection; the base version does nothing.
 */
namespace OAuthClient
{
	class ConfigurationBase
	{
		public virtual void Configure(BaseDataConnection Connection)
		{
		}
	}
}
