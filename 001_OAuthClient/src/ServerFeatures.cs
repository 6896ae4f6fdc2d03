/*
 * Answers feature checks from a fixed switch in which only ids 1 and 9 depend on the host.
 * IsDesktopServer tests the host's SERVER_SOFTWARE value against a fixed prefix. Feature 1 is on
 * exactly when that test fails, and feature 9 exactly when it succeeds.
 */
using System;

namespace OAuthClient
{
	/// <summary>
	/// Tells which features are available on the hosting server.
	/// </summary>
	internal sealed class ServerFeatures
	{
		/// <summary>
		/// Returns true when running inside the desktop server.
		/// </summary>
		internal static bool IsDesktopServer()
		{
			HostContext host = HostRuntime.v();
			bool result;
			// A null host counts as not being the desktop server.
			bool flag = host == null || !host.e().G("SERVER_SOFTWARE").StartsWith("MelmeTro Desktop Server");
			if (flag)
			{
				result = false;
			}
			else
			{
				result = true;
			}
			return result;
		}

		internal static bool IsEnabledFor(int feature)
		{
			bool result = false;
			bool flag;
			int num = feature;
			switch (num)
			{
			case 1:
				flag = !ServerFeatures.IsDesktopServer();
				if (flag)
				{
					result = true;
				}
				else
				{
					result = false;
				}
				break;
			case 2:
				result = true;
				break;
			case 8:
				result = true;
				break;
			case 3:
				result = true;
				break;
			case 4:
				result = true;
				break;
			case 5:
				result = true;
				break;
			case 7:
				result = true;
				break;
			case 10:
				result = true;
				break;
			case 12:
				result = true;
				break;
			case 9:
				flag = !ServerFeatures.IsDesktopServer();
				if (flag)
				{
					result = false;
				}
				else
				{
					result = true;
				}
				break;
			default:
				// Ids not listed, such as 0, 6 and 11, are reported as disabled.
				result = false;
				break;
			}
			return result;
		}
	}
}
