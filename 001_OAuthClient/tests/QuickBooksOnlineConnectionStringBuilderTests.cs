/*
 * Checks that assigning ConnectionString replaces the earlier keys rather than merging with them,
 * so the old Timeout of 30 is gone.
 */
using System.Data.CData.QuickBooksOnline;
using Xunit;

namespace OAuthClient.Tests
{
	public class QuickBooksOnlineConnectionStringBuilderTests
	{
		[Fact]
		public void ANewConnectionStringDropsTheKeysOfTheOldOne()
		{
			QuickBooksOnlineConnectionStringBuilder builder = new QuickBooksOnlineConnectionStringBuilder("Company Id=123146096291789;Timeout=30");
			builder.ConnectionString = "Company Id=123146096291790";

			Assert.False(builder.ContainsKey("Timeout"));
			// Once the key is gone, the test expects the default value.
			Assert.Equal("60", builder.Timeout);
			Assert.DoesNotContain("30", builder.ToString());
		}
	}
}
