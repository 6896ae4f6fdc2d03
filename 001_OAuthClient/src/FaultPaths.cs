/*
 * Holds fixed slash-separated paths to the error message, code attribute and detail in fault
 * replies, plus the error names counted as throttling; it exposes only static arrays and has a
 * private constructor.
 */
using System.Data.Common;
using System.Security.Cryptography;

namespace OAuthClient
{
	#region Implementation Classes : Private
	internal class FaultPaths
	{

      //Class definition : start
		#region PROPERTIES : Static
      public static string[] ErrorMessagePaths = new string[]{"/IntuitResponse/Fault/Error/Message", "/IntuitResponse/Fault/Error/Detail"};
		public static string[] ErrorCodePaths = new string[]{"/IntuitResponse/Fault/Error@code"};
		public static string[] ErrorMessageDetailPaths = new string[]{"/IntuitResponse/Fault/Error/Message"};

		public static string[] ThrottleErrors = new string[]{"ThrottleExceeded"};
		#endregion
		//Class definition : end

		private FaultPaths()
		{
		}
	}
	#endregion
}
