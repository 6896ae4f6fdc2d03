/*
 * Checks that the connection string builder reads Other when spaces surround its equals sign and
 * its quoted value itself contains equals signs and semicolons.
 */
using System.Data.CData.QuickBooksOnline;
using Xunit;

namespace OAuthClient.Tests
{
	public class ConnectionStringParserTests
	{
		[Fact]
		public void ReadsAQuotedValueAfterSpacesAroundTheEqualsSign()
		{
			QuickBooksOnlineConnectionStringBuilder builder = new QuickBooksOnlineConnectionStringBuilder();
			builder.ConnectionString = "Other = \"BaseUrl=http://127.0.0.1:8089;AuthUrl=http://127.0.0.1:8089/Connect/Begin\"";
			Assert.Equal("BaseUrl=http://127.0.0.1:8089;AuthUrl=http://127.0.0.1:8089/Connect/Begin", builder.Other);
		}
	}
}
