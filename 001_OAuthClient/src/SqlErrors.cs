/*
 * Turns numeric error codes into fixed messages and plain System.Exception instances.
 */
namespace OAuthClient
{
	internal sealed class SqlErrors
	{
		/// <summary>
		/// The message comes from GetErrorMessage alone, and no inner exception is attached.
		/// </summary>
		internal static System.Exception CreateException(int a)
		{
			System.Exception b = new System.Exception(GetErrorMessage(a));
			return b;
		}

		internal static System.Exception CreateExceptionWithMessage(int a, string b)
		{
			// The base message and the detail are joined with a colon. For example, code 201 with
			// "x" gives "Cannot execute a command on a closed connection.:x".
			System.Exception c = new System.Exception(GetErrorMessage(a) + ":" + b);
			return c;
		}

		/// <summary>
		/// An unknown code returns an empty string. So CreateException(999) has an empty message,
		/// and CreateExceptionWithMessage(999, "x") gives ":x".
		/// </summary>
		internal static string GetErrorMessage(int a)
		{
			string b;
			switch (a)
			{
				case 101:
					b = "The command could not be executed within the specified timeout.";
					break;
				case 200:
					b = "The connection is already open.";
					break;
				case 201:
					b = "Cannot execute a command on a closed connection.";
					break;
				case 240:
					b = "You must specify a connection object before executing the command.";
					break;
				case 301:
					b = "Cannot access values on result set without calling Read() at least once.";
					break;
				case 300:
					b = "Cannot read a closed data reader.";
					break;
				case 302:
					b = "Cannot read past the last record in the result set.";
					break;
				case 450:
					b = "The specified command cannot be executed when offline.";
					break;
				case 401:
					b = "Unable to resolve the function name.";
					break;
				case 402:
					b = "Cannot execute the command. SQL join is not supported.";
					break;
				case 403:
					b = "SQL Server requires OrderBy clause to be set when Limit is used.";
					break;
				case 404:
					b = "The cache database selected does not support for renaming a table.";
					break;
				case 405:
					b = "The primary key must be specified to make changes.";
					break;
				case 406:
					b = "The auto-increment field must be a primary key.";
					break;
				case 407:
					b = "The table can only have one auto-increment field.";
					break;
				case 408:
					b = "The auto-increment field must be an integer.";
					break;
				case 409:
					b = "The table can only have one primary key when there is a auto-increment field.";
					break;
				default:
					b = "";
					break;
			}

			return b;
		}

		/// <summary>
		/// Returns the given exception unchanged, without wrapping it.
		/// </summary>
		internal static System.Exception AsException(System.Exception a)
		{
			System.Exception b = a;
			return b;
		}
	}
}
