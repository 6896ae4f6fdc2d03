/*
 * Reads and writes a connection's properties by name. Reads add a few computed names, writes are
 * limited to names starting with an underscore, and the listed names gain "connectionobject".
 */
namespace OAuthClient
{
	using System;

	internal class ConnectionPropertyAccessor : ConnectionPropertyHandler
	{
		internal BaseDataConnection connection;

		public ConnectionPropertyAccessor(BaseDataConnection a)
		{
			connection = a;
		}

		public string ReadProperty(string a)
		{
			string b = null;
			string d;
			// "_hashcode" and "_defaultlocation" must match exactly, while "connectionobject" is
			// compared without regard to case.
			bool e = !a.Equals("_hashcode");
			if (!e)
			{
				b = connection.GetInstanceId();
			}
			else
			{
				e = !StringHelper2.EqualsIgnoreCase(a, "connectionobject");
				if (!e)
				{
					b = connection.GetConnectionString(false);
				}
				else
				{
					e = !a.Equals("_defaultlocation");
					if (!e)
					{
						b = connection.GetConnectionProperty("Location");
						e = b != null && b.Length > 0;
						if (!e)
						{
							// If there is no non-empty Location property, a value built from the
							// metadata location is tried instead. Any failure is ignored, and b
							// keeps the Location value.
							try
							{
								b = new FileHelper(connection.GetMetadataLocation()).r();
							}
							catch (System.Exception)
							{
							}
						}
					}
					else
					{
						b = connection.GetConnectionProperty(a);
					}
				}
			}

			d = b;
			return d;
		}

		public string WriteProperty(string a, string b)
		{
			string c;
			// Only names starting with "_", other than "_hashcode", are stored, and the value is
			// handed back. Any other name returns null and stores nothing.
			bool d = a.StartsWith("_") && !a.Equals("_hashcode");
			if (!d)
			{
				c = null;
			}
			else
			{
				connection.StoreConnectionProperty(a, (object) b);
				c = b;
			}

			return c;
		}

		public string[] ListPropertyNames()
		{
			ParameterList<string> a = connection.ListConnectionPropertyNames();
			a.Add("connectionobject");
			string[] b = a.y(typeof (string));
			return b;
		}

		public string GetConnectionMarker()
		{
			string a = "_connection";
			return a;
		}
	}
}
