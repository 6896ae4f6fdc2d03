// The check of a command's behaviour flags that ConnectionHelpers.LogQueryResult calls, as the class's
// definition in OAuthClient.cs (out of the build with the statement classes) has it. This part holds
// only that member; it goes when OAuthClient.cs comes into the build.
namespace OAuthClient
{
	internal partial class ColumnFlagChecks
	{
		/// <summary>Whether bit 2 is set (a schema-only command).</summary>
		public static bool HasFlagTwo(int value)
		{
			bool result = (value & 2) > 0;
			return result;
		}
	}
}
