/*
 * Holds one name/value pair with a secret flag. The no-argument and two-argument constructors mark
 * the entry secret, and only the value can change after construction.
 */
using TIO = System.IO;
using TEncoding = System.Text.Encoding;
namespace OAuthClient
{
	internal class NameValueEntry
	{
		private string name;

		private string value;

		private bool secret;


		public NameValueEntry() : this("", "", true)
		{
		}

		public NameValueEntry(string entryName, string entryValue) : this(entryName, entryValue, true)
		{
		}

		public NameValueEntry(string entryName, string entryValue, bool isSecret)
		{
			name = entryName;
			value = entryValue;
			secret = isSecret;
		}


		public string GetName()
		{
			string result = name;
			return result;
		}

		public string GetValue()
		{
			string result = value;
			return result;
		}

		public bool IsSecret()
		{
			bool result = secret;
			return result;
		}


		public void SetValue(string entryValue)
		{
			value = entryValue;
		}
	}
}
