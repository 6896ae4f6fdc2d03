/*
 * Static helpers for a SQL-style data connection layer. They map type names, DbType values and
 * integer type codes onto one another. They parse booleans, integers and semicolon-separated
 * key=value strings, and copy connection properties (including cookies, custom headers and
 * "intconfig" entries) into a ResultRow. They also bind query parameters by position or by name,
 * and look up tables and columns through a connection, raising CacheException when nothing
 * matches. Finally, they build an XML script that describes a table's columns and per-method
 * operations; the static typeMap, filled once by the static constructor and read by ResolveType,
 * is the only shared state.
 */
using System;
using System.Data;
using System.Data.Common;
using System.IO;
using System.Collections.Generic;
using System.Text.RegularExpressions;

using EvdeFen;
using EvdeFen.Sql;
namespace OAuthClient {
	internal partial class ConnectionHelpers  {
		/// <summary>
		/// Matches a string made only of characters other than double or single quotes, '=', ';',
		/// whitespace and control characters; because of the '*' quantifier an empty string also
		/// matches.
		/// </summary>
		private static System.Text.RegularExpressions.Regex plainValuePattern = new System.Text.RegularExpressions.Regex("^[^\"'=;\\s\\p{Cc}]*$", System.Text.RegularExpressions.RegexOptions.Compiled);
		/// <summary>
		/// Keys are all lowercase because ResolveType lowercases its input before the lookup; a key
		/// added with capitals here would never be found.
		/// </summary>
		private static System.Collections.Generic.Dictionary<string, Type> typeMap = new System.Collections.Generic.Dictionary<string, Type> ();
		/// <summary>
		/// Runs once, before the first use of the class, so typeMap is complete before ResolveType
		/// can read it; several spellings, including "xs:"-prefixed ones, map onto the same CLR
		/// type.
		/// </summary>
		static ConnectionHelpers() {
		typeMap["string"] = typeof(string);
		typeMap["int"] = typeof(int);
		typeMap["int16"] = typeof(int);
		typeMap["xs:int"] = typeof(int);
		typeMap["integer"] = typeof(int);
		typeMap["xs:integer"] = typeof(int);
		typeMap["int32"] = typeof(int);
		typeMap["long"] = typeof(long);
		typeMap["xs:long"] = typeof(long);
		typeMap["int64"] = typeof(long);
		typeMap["bool"] = typeof(Boolean);
		typeMap["xs:bool"] = typeof(Boolean);
		typeMap["boolean"] = typeof(Boolean);
		typeMap["xs:boolean"] = typeof(Boolean);
		typeMap["datetime"] = typeof(System.DateTime);
		typeMap["xs:datetime"] = typeof(System.DateTime);
		typeMap["date"] = typeof(System.DateTime);
		typeMap["xs:date"] = typeof(System.DateTime);
		typeMap["decimal"] = typeof(decimal);
		typeMap["xs:decimal"] = typeof(decimal);
		typeMap["time"] = typeof(System.TimeSpan);
		typeMap["xs:time"] = typeof(System.TimeSpan);
		typeMap["double"] = typeof(double);
		typeMap["xs:double"] = typeof(double);
		typeMap["object"] = typeof(object);
		// The name "type" resolves to System.Type itself, not to a data type.
		typeMap["type"] = typeof(Type);
		}
		/// <summary>
		/// Converts a System.Type to its corresponding DbType value.
		/// </summary>
		/// <param name="type">The type to convert.</param>
		/// <returns>The corrsponding DbType value. </returns>
		/// <exception cref="SystemException">If the type could not be converted.</exception>
		public static DbType ToDbType (Type type) {
			DbType returnValue;
			
			// TimeSpan is tested before the switch because Type.GetTypeCode reports
			// TypeCode.Object for it, which would otherwise yield DbType.Object instead of
			// DbType.Time.
			if (type == typeof(System.TimeSpan)) {
				returnValue = DbType.Time;
			}
			else {
				switch (Type.GetTypeCode(type)) {
					
					case TypeCode.SByte:
						returnValue = DbType.SByte;
						break;
					
					case TypeCode.UInt16:
						returnValue = DbType.UInt16;
						break;
					
					case TypeCode.UInt32:
						returnValue = DbType.UInt32;
						break;
					
					case TypeCode.UInt64:
						returnValue = DbType.UInt64;
						break;
					
					// TypeCode.Object covers every non-primitive type, so types such as byte[] or
					// Guid all map to DbType.Object.
					case TypeCode.Object:
						returnValue = DbType.Object;
						break;
					
					case TypeCode.DBNull:
						returnValue = DbType.Object;
						break;
					
					case TypeCode.Boolean:
						returnValue = DbType.Boolean;
						break;
					
					case TypeCode.Byte:
						returnValue = DbType.Byte;
						break;
					
					case TypeCode.Int16:
						returnValue = DbType.Int16;
						break;
					
					case TypeCode.Int32:
						returnValue = DbType.Int32;
						break;
					
					case TypeCode.Int64:
						returnValue = DbType.Int64;
						break;
					
					case TypeCode.Single:
						returnValue = DbType.Single;
						break;
					
					case TypeCode.Double:
						returnValue = DbType.Double;
						break;
					
					case TypeCode.Decimal:
						returnValue = DbType.Decimal;
						break;
					
					case TypeCode.DateTime:
						returnValue = DbType.DateTime;
						break;
					
					case TypeCode.String:
						returnValue = DbType.String;
						break;
					
					// Char and any other unlisted code fall here, and so does TypeCode.Empty,
					// which Type.GetTypeCode returns for a null type; all of them throw.
					default:
					case TypeCode.Empty:
						throw new SystemException(CacheErrors.FormatMessage("Invalid data type", new object[]{}));
						
				}
			}
			
			return returnValue;
		}
		/// <summary>
		/// Converts a string to its corresponding System.Type value. Simply calls ResolveType
		/// with returnNullIfUnknown = false
		/// </summary>
		/// <param name="typeName">the string to convert</param>
		/// <returns>the corresponding type</returns>
		public static Type ParseType (string typeName) {
			// Null, empty and unrecognised names all come back as typeof(string) here, never null.
			Type returnValue = ResolveType (typeName, false);
			
			return returnValue;
		}
		/// <summary>
		/// Converts a string to its corresponding System.Type value. This may be either a string database
		/// type, like 'string' or a full CLI typename, or a simple base type name, etc.
		/// 
		/// Several examples:
		/// 
		///  ResolveType("string")		= typeof(string)
		///  ResolveType("int")			= typeof(int)
		///  ResolveType("System.String")	= typeof(System.String)
		///  ResolveType("object")		= typeof(object)
		///  ResolveType("xs:string")		= typeof(string)
		/// </summary>
		/// <param name="typeName">the string to convert</param>
		/// <param name="returnNullIfUnknown">if true, returns null for non-recognized types; otherwise assumes they are strings.</param>
		/// <returns>the corresponding type</returns>
		public static Type ResolveType (string typeName, bool returnNullIfUnknown) {
			string typeLower;
			Type returnValue;
			
			// Null or empty input yields string even when returnNullIfUnknown is true.
			if (String.IsNullOrEmpty(typeName)) {
				returnValue = typeof(string);
			}
			else {
				// Lowercasing makes the map lookup case-insensitive: "XS:Int" becomes "xs:int" and
				// resolves to int.
				typeLower = typeName.ToLower();
				
				Type type = typeMap.ContainsKey(typeLower) ? (Type)typeMap[typeLower] : null;
				
				if (type != null) {
					returnValue = type;
				}
				else {
					try {
						
						// The original casing is passed on because CLR type names are
						// case-sensitive; without an assembly-qualified name Type.GetType only
						// searches the calling assembly and the core library.
						type = Type.GetType(typeName);
						
						if (type != null) {
							return type;
						}
					}
					catch {}
					
					returnValue = returnNullIfUnknown ? null : typeof(string);
				}
			}
			
			return returnValue;
		}
		/// <summary>
		/// Produces a lowercase type name for a DbType; of the names it can return, "uint", "ulong"
		/// and "float" are not keys in typeMap.
		/// </summary>
		public static string ToTypeName (DbType dbType) {
			string returnValue;
			
			// SByte and Int16 widen to "int", while Byte is grouped with the unsigned types under
			// "uint".
			switch (dbType) {
				case DbType.SByte:
				case DbType.Int16:
				case DbType.Int32:					
					returnValue = "int";
					break;
				
				case DbType.UInt16:
				case DbType.UInt32:
				case DbType.Byte:
					returnValue = "uint";
					break;
				
				case DbType.UInt64:
					returnValue = "ulong";
					break;
				
				case DbType.Boolean:
					returnValue = "boolean";
					break;
				
				case DbType.Int64:
					returnValue = "long";
					break;
				
				case DbType.Single:
					returnValue = "float";
					break;
				
				case DbType.Double:
					returnValue = "double";
					break;
				
				case DbType.Decimal:
					returnValue = "decimal";
					break;
				
				case DbType.DateTime:
					returnValue = "datetime";
					break;
				
				case DbType.Time:
					returnValue = "time";
					break;
				
				// String and every DbType not listed above, such as Date, Guid or Binary, come out
				// as "string".
				default:
					returnValue = "string";
					break;
				
			}
			
			return returnValue;
		}
		/// <summary>
		/// A plain cast with no range check; because CommandBehavior is a flags enum, combined bits
		/// survive, so 3 becomes SingleResult | SchemaOnly.
		/// </summary>
		public static CommandBehavior ToCommandBehavior (int value) {
			CommandBehavior cb = (CommandBehavior)value;
			CommandBehavior returnValue = cb;
			
			
			return returnValue;
		}
		/// <summary>
		/// Inverse of ToCommandBehavior; combined flags come back as their summed integer.
		/// </summary>
		public static int ToInt (CommandBehavior behavior) {
			int i = (int) behavior;
			int returnValue = i;
			
			
			return returnValue;
		}
		/// <summary>
		/// Null or empty input gives false; otherwise the trimmed, lowercased text is compared with
		/// fixed spellings, so " Yes " gives true and any unrecognised word such as "on" gives
		/// false, the same result as an explicit "no".
		/// </summary>
		public static bool ParseBoolean (string value) {
			bool returnValue;
			
			if (value == null || value.Length <= 0) {
				returnValue = false;
			}
			else {
				
				//Clean the input
				value = value.Trim().ToLower();
				
				// Check for truth
				if (value.Equals("1") || value.Equals("y") || value.Equals("yes") || value.Equals("true")) {
					returnValue = true;
				}
				else {
					
					// Check for falsity
					if (value.Equals("0") || value.Equals("n") || value.Equals("no") || value.Equals("false")) {
						returnValue = false;
					}
					else {
	
						returnValue = false;
					}
				}
			}
			
			return returnValue;
		}
		/// <summary>
		/// Parses arguments separated by semicolons, where each argument contains a key=value string.
		/// This is very similar to the standard connection string format except that the initial
		/// attribute string does not need to be "attribute:" but may be "param:", "header:name#", etc.
		/// </summary>
		/// <param name="str">the string to parse</param>
		/// <returns>a map of the key=value pairs found</returns>
		public static ProviderParameter ParseKeyValues (string str) {
			ProviderParameter returnValue = new ProviderParameter();
			
			ConnectionStringPair next;
			ConnectionStringParser tok = new ConnectionStringParser(str);
			
			// ReadNextPair returns null once the input is exhausted, which ends the loop.
			while ((next = tok.ReadNextPair()) != null) {
				// Pairs whose key cannot be normalised are dropped.
				if (next.NormalizedKey != null) {
					// The first occurrence of a key wins, so with "a=1;a=2" the map keeps a = "1".
					if (!returnValue.ContainsKey(next.NormalizedKey)) {
						// A key given without a value is stored as an empty string rather than
						// null.
						returnValue.Put(next.NormalizedKey, next.ParsedValue == null ? "" : next.ParsedValue);
					}
				}
			}
			
			return returnValue;
		}
		/// <summary>
		/// Each connection property that is non-null and non-empty is copied to the row, usually
		/// under a different row key; empty properties are skipped, so the row keeps whatever it
		/// held before. Sections run in a fixed order, and an invalid "intconfig" entry stops the
		/// method before custom headers and custom URL params are applied.
		/// </summary>
		public static void ApplyConnectionProperties (ResultRow row, EvdeFen.Sql.IDataConnection connection) {
			
			// General connection info
			if (!StringHelper.IsNullOrEmpty(connection.GetConnectionProperty("SSLCert"))) {
				row.SetProperty("SSLCert", connection.GetConnectionProperty("SSLCert"));
			}
			// SSLServerCert writes the same row key "SSLCert" as the SSLCert property above and is
			// applied second.
			if (!StringHelper.IsNullOrEmpty(connection.GetConnectionProperty("SSLServerCert"))) {
				row.SetProperty("SSLCert", connection.GetConnectionProperty("SSLServerCert"));
			}
			if (!StringHelper.IsNullOrEmpty(connection.GetConnectionProperty("Logfile"))) {
				row.SetProperty("Logfile", connection.GetConnectionProperty("Logfile"));
			}
			if (!StringHelper.IsNullOrEmpty(connection.GetConnectionProperty("Verbosity"))) {
				row.SetProperty("Verbosity", connection.GetConnectionProperty("Verbosity"));
			}
			
			// Firewall info
			if (!StringHelper.IsNullOrEmpty(connection.GetConnectionProperty("FirewallServer"))) {
				row.SetProperty("firewall_server", connection.GetConnectionProperty("FirewallServer"));
			}
			// FirewallType is stored uppercased, and the value "none" in any letter case is not
			// written at all.
			string firewallType = connection.GetConnectionProperty("FirewallType");
			if (!StringHelper.IsNullOrEmpty(firewallType) && !firewallType.ToUpper().Equals("NONE")) {
				row.SetProperty("firewall_type", firewallType.ToUpper());
			}
			if (!StringHelper.IsNullOrEmpty(connection.GetConnectionProperty("FirewallUser"))) {
				row.SetProperty("firewall_user", connection.GetConnectionProperty("FirewallUser"));
			}
			if (!StringHelper.IsNullOrEmpty(connection.GetConnectionProperty("FirewallPassword"))) {
				row.SetProperty("firewall_password", connection.GetConnectionProperty("FirewallPassword"));
			}
			if (!StringHelper.IsNullOrEmpty(connection.GetConnectionProperty("FirewallPort"))) {
				row.SetProperty("firewall_port", connection.GetConnectionProperty("FirewallPort"));
			}
			
			// Proxy info
			if (!StringHelper.IsNullOrEmpty(connection.GetConnectionProperty("ProxyAutoDetect"))) {
				// ProxyAutoDetect and ProxyAuthScheme are uppercased before storing; the other
				// proxy values are passed through unchanged.
				row.SetProperty("proxy_auto", connection.GetConnectionProperty("ProxyAutoDetect").ToUpper());
			}
			if (!StringHelper.IsNullOrEmpty(connection.GetConnectionProperty("ProxyAuthScheme"))) {
				row.SetProperty("proxy_authscheme", connection.GetConnectionProperty("ProxyAuthScheme").ToUpper());
			}
			if (!StringHelper.IsNullOrEmpty(connection.GetConnectionProperty("ProxySSLType"))) {
				row.SetProperty("proxy_ssltype", connection.GetConnectionProperty("ProxySSLType"));
			}
			if (!StringHelper.IsNullOrEmpty(connection.GetConnectionProperty("ProxyServer"))) {
				row.SetProperty("proxy_server", connection.GetConnectionProperty("ProxyServer"));
			}
			if (!StringHelper.IsNullOrEmpty(connection.GetConnectionProperty("ProxyUser"))) {
				row.SetProperty("proxy_user", connection.GetConnectionProperty("ProxyUser"));
			}
			if (!StringHelper.IsNullOrEmpty(connection.GetConnectionProperty("ProxyPassword"))) {
				row.SetProperty("proxy_password", connection.GetConnectionProperty("ProxyPassword"));
			}
			if (!StringHelper.IsNullOrEmpty(connection.GetConnectionProperty("ProxyPort"))) {
				row.SetProperty("proxy_port", connection.GetConnectionProperty("ProxyPort"));
			}
			if (!StringHelper.IsNullOrEmpty(connection.GetConnectionProperty("ProxyExceptions"))) {
				row.SetProperty("proxy_exceptions", connection.GetConnectionProperty("ProxyExceptions"));
			}
			
			// Timeout
			if (!StringHelper.IsNullOrEmpty(connection.GetConnectionProperty("Timeout"))) {
				row.SetProperty("timeout", connection.GetConnectionProperty("Timeout"));
			}
			
			// HTTP Test/Debug file
			if (!StringHelper.IsNullOrEmpty(connection.GetConnectionProperty("HTTPTestFile"))) {
				// The HTTP test-file settings are stored under row keys that start with a double
				// underscore.
				row.SetProperty("__httptestfile", connection.GetConnectionProperty("HTTPTestFile"));
			}
			if (!StringHelper.IsNullOrEmpty(connection.GetConnectionProperty("GenerateHTTPTestFile"))) {
				row.SetProperty("__genhttptestfile", connection.GetConnectionProperty("GenerateHTTPTestFile"));
			}
			if (!StringHelper.IsNullOrEmpty(connection.GetConnectionProperty("GenerateHTTPTestFileParams"))) {
				row.SetProperty("__genhttptestfileparams", connection.GetConnectionProperty("GenerateHTTPTestFileParams"));
			}
			
			// HTTP light
			if (!StringHelper.IsNullOrEmpty(connection.GetConnectionProperty("UseHTTPLight"))) {
				// UseHTTPLight is stored under the row key "UsePlatformHTTP".
				row.SetProperty("UsePlatformHTTP", connection.GetConnectionProperty("UseHTTPLight"));
			}
			
			// Security APIs
			if (!StringHelper.IsNullOrEmpty(connection.GetConnectionProperty("UseManagedSecurityAPI"))) {
				row.SetProperty("usemanagedsecurityapi", connection.GetConnectionProperty("UseManagedSecurityAPI"));
			}
			if (!StringHelper.IsNullOrEmpty(connection.GetConnectionProperty("UseInternalSecurityAPI"))) {
				row.SetProperty("useinternalsecurityapi", connection.GetConnectionProperty("UseInternalSecurityAPI"));
			}
			
			// Keep-alive
			if (!StringHelper.IsNullOrEmpty(connection.GetConnectionProperty("UseHTTPKeepAlive"))) {
				row.SetProperty("usehttpkeepalive", connection.GetConnectionProperty("UseHTTPKeepAlive"));
			}
			
			// Record the whole request and response session to a file
			if (!StringHelper.IsNullOrEmpty(connection.GetConnectionProperty("RecordToFile"))) {
				row.SetProperty("recordtofile", connection.GetConnectionProperty("RecordToFile"));
			}
			
			// Other properties
			if (!StringHelper.IsNullOrEmpty(connection.GetConnectionProperty("OAuthTokenLeaseTime"))) {
				row.SetProperty("OAuthTokenLeaseTime", connection.GetConnectionProperty("OAuthTokenLeaseTime"));
			}
			if (!StringHelper.IsNullOrEmpty(connection.GetConnectionProperty("SSLClientCertType"))) {
				row.SetProperty("SSLClientCertType", connection.GetConnectionProperty("SSLClientCertType"));
			}
			if (!StringHelper.IsNullOrEmpty(connection.GetConnectionProperty("SSLClientCert"))) {
				row.SetProperty("SSLClientCert", connection.GetConnectionProperty("SSLClientCert"));
			}
			if (!StringHelper.IsNullOrEmpty(connection.GetConnectionProperty("SSLClientCertPassword"))) {
				row.SetProperty("SSLClientCertPassword", connection.GetConnectionProperty("SSLClientCertPassword"));
			}
			if (!StringHelper.IsNullOrEmpty(connection.GetConnectionProperty("SSLClientCertSubject"))) {
				row.SetProperty("SSLClientCertSubject", connection.GetConnectionProperty("SSLClientCertSubject"));
			}
			if (!StringHelper.IsNullOrEmpty(connection.GetConnectionProperty("SupportEnhancedSQL"))) {
				row.SetProperty("SupportEnhancedSQL", connection.GetConnectionProperty("SupportEnhancedSQL"));
			}
			if (!StringHelper.IsNullOrEmpty(connection.GetConnectionProperty("ReturnCatalog"))) {
				row.SetProperty("ReturnCatalog", connection.GetConnectionProperty("ReturnCatalog"));
			}
			if (!StringHelper.IsNullOrEmpty(connection.GetConnectionProperty("ReturnSchema"))) {
				row.SetProperty("ReturnSchema", connection.GetConnectionProperty("ReturnSchema"));
			}
			
			// Cookies
			if (!StringHelper.IsNullOrEmpty(connection.GetConnectionProperty("cookies"))) {
				// The raw cookie string is split and stored by index in ApplyCookies.
				ApplyCookies(connection.GetConnectionProperty("cookies"), row);
			}
			
			// OEM OAuth properties
			if (!StringHelper.IsNullOrEmpty(connection.GetConnectionProperty("OEMOAuthSuccess"))) {
				row.SetProperty("OEMOAuthSuccess", connection.GetConnectionProperty("OEMOAuthSuccess"));
			}
			if (!StringHelper.IsNullOrEmpty(connection.GetConnectionProperty("OEMOAuthFailure"))) {
				row.SetProperty("OEMOAuthFailure", connection.GetConnectionProperty("OEMOAuthFailure"));
			}
			
			// Internal Config properties
			using (ItemEnumerator<string> nameEnum = connection.ListConnectionPropertyNames().GetItemEnumerator()) {
				while (nameEnum.MoveNext()) {
					string name = nameEnum.Current;
					// The prefix test is case-sensitive against lowercase "intconfig", and the
					// first nine characters are stripped to get the config name, so "intconfigFoo"
					// with value "1" sets "internalconfig#" to "Foo=1".
					if (name.StartsWith("intconfig")) {
						string intConfigName = StringHelper2.Substring(name, "IntConfig".Length);
						string intConfigValue = connection.GetConnectionProperty(name);
						if (!StringHelper.IsNullOrEmpty(intConfigName) && !StringHelper.IsNullOrEmpty(intConfigValue)) {
							row.SetProperty("internalconfig#", intConfigName + "=" + intConfigValue);
						}
						else {
							// A matching property with nothing after the prefix, or with an empty
							// value, aborts the whole method with a CacheException.
							throw new CacheException("Connection Exception", "Internal config name and value cannot be empty.");
						}
					}
				}
			}
			
			// Custom headers
			if (!StringHelper.IsNullOrEmpty(connection.GetConnectionProperty("customheaders"))) {
				// Break 'em into separate headers
				string[] headers = StringHelper.Split(connection.GetConnectionProperty("customheaders"), '\n');
				// Lines are split on '\n' only; the '\r' of a CRLF pair is removed on the next
				// line.
				for (int i = 0; i < headers.Length; i++) {
					// Trim off the \r if there was an \r\n
					headers[i] = headers[i].Replace("\r", "");
					
					int colonIndex = headers[i].IndexOf(':');
					// colonIndex > 0 skips lines with no colon or a leading colon, and the length
					// test requires at least one character after the colon. For "X-A: b" the name
					// is "X-A" and the value is "b", while "X-A:" is skipped.
					if (colonIndex > 0 && headers[i].Length > (colonIndex + 1)) {
						// The name and value go to the row as a consecutive pair of '#' keys, name
						// first.
						row.SetProperty("header:name#", headers[i].Substring(0, colonIndex));
						
						// If there's a space after the colon, eat it
						if (headers[i][colonIndex + 1] == ' ') {
							// Only one space is removed, so "X-A:  b" keeps a single leading space
							// in the value.
							colonIndex++;
						}
						
						row.SetProperty("header:value#", headers[i].Substring(colonIndex + 1));
					}
				}
			}
			
			// Custom URL Params
			if (!StringHelper.IsNullOrEmpty(connection.GetConnectionProperty("customurlparams"))) {
				row.SetProperty("customurlparams", connection.GetConnectionProperty("customurlparams"));
			}
			
		}
		/// <summary>
		/// Splits on ';' and trims each entry. An entry without '=' is skipped but still uses up
		/// its index, because the index is the array position: "a=1; b; c=" stores a="1" at 0 and
		/// c="" at 2.
		/// </summary>
		public static void ApplyCookies (string cookies, ResultRow row) {
			string[] cookieArr = StringHelper.Split(cookies, ';');
			for (int i = 0; i < cookieArr.Length; i++) {
				string cookie = cookieArr[i].Trim();
				if (cookie.IndexOf('=') > -1) {
					string cookieName = StringHelper2.Substring(cookie, 0, cookie.IndexOf('='));
					string cookieValue = "";
					// Guards the substring when '=' is the last character, leaving the value
					// empty.
					if (cookie.IndexOf('=') < cookie.Length - 1) {
						cookieValue = StringHelper2.Substring(cookie, cookie.IndexOf('=') + 1);
					}
					SetCookie(row, cookieName, cookieValue, i);
				}
			}
		}
		/// <summary>
		/// A non-negative index writes indexed cookiename/cookievalue entries; a negative index
		/// writes the '#' keys instead.
		/// </summary>
		private static void SetCookie (ResultRow row, string name, string value, int index) {
			if (index > -1) {
				row.SetIndexedProperty("cookiename", name, index);
				row.SetIndexedProperty("cookievalue", value, index);
			}
			else {
				row.SetProperty("cookiename#", name);
				row.SetProperty("cookievalue#", value);
			}
		}
		/// <summary>
		/// Searches a condition tree breadth-first and returns the right-hand side of the first
		/// criterion whose left side is a general column equal to columnName, or null if there is
		/// none or node is null.
		/// </summary>
		internal static EvdeFen.Sql.SqlExpression FindMatchingExpression (SqlConditionNode node, string columnName) {
			EvdeFen.Sql.SqlExpression returnValue;
			
			if (node == null) {
				returnValue = null;
			}
			else {
				// Although called a stack, the list is used as a queue: index moves forward and
				// children are appended, so nodes are visited level by level.
				NodeList<SqlExpression> stack = new NodeList<SqlExpression>();
				stack.Add(node);
				returnValue = null;
				
				int index = 0;
				while (index < stack.Size()) {
					EvdeFen.Sql.SqlExpression expr = stack.Get(index);
					index++;
					if (expr is SqlCriteria) {
						EvdeFen.Sql.SqlCriteria crit = (EvdeFen.Sql.SqlCriteria)expr;
						// A criterion that does not match is not searched further; only condition
						// nodes have children.
						if (crit.GetLeft() is SqlGeneralColumn && ((SqlColumn)crit.GetLeft()).Equals(columnName)) {
							returnValue = crit.GetRight();
							break;
						}
					}
					else {
						// Every expression that is not an SqlCriteria is cast to SqlCondition, so
						// any other expression type in the tree throws InvalidCastException.
						EvdeFen.Sql.SqlCondition cond = (EvdeFen.Sql.SqlCondition)expr;
						stack.Add(cond.GetLeft());
						stack.Add(cond.GetRight());
					}
				}
			}
			
			return returnValue;
		}
		/// <summary>
		/// Replaces parameter locations (signified by parameter markers) in an SqlParser with values
		/// from a QueryParameterCollection.
		/// </summary>
		/// <param name="sqlp">SqlParser instance with parameters to bind.</param>
		/// <param name="coll">QueryParameterCollection containing the parameter values to bind.</param>
		/// <param name="markers">The array of patameter markers (usually '?' or ':param') used to denote parameters in the query.</param>
		/// <exception cref="CacheException">If a parameter in the query has no matching value in the collection.</exception>
		public static void BindParameters (SqlParser sqlp, QueryParameterCollection coll, string[] markers) {
			// A null parser, a null statement or a null parameter list leaves everything unbound
			// without error.
			if (sqlp != null && sqlp.GetStatement() != null) {
				SqlCollection<SqlValueExpression> paramList = sqlp.GetStatement().GetParameterList();
				
				if (paramList != null) {
					// Callable and exec statements bind by position: the i-th marker takes the
					// i-th collection item, and extra items are ignored.
					if (sqlp.GetCallable() != null || sqlp.GetExec() != null) {
						int i = 0;
						foreach (SqlValueExpression expr in paramList) {
							QueryParameter p = GetParameterAt(coll, i);
							if (p == null) {
								// The method throws on the first marker it cannot bind; markers
								// before it have already been updated.
								throw new CacheException("EvdeFenStatement", CacheErrors.FormatMessage("Unable to bind the parameter: {0}.", new object[]{expr.GetParameterName()}));
							}
							// The new value carries the parameter's declared data type and
							// original value, together with the marker strings.
							expr.UpdateValue(new SqlValue(p.GetDataType(), p.GetOriginalValue(), markers));
							i++;
						}
					}
					else {
						// Other statements bind by name, looking each marker up on its own, so two
						// markers with the same name get the same value.
						foreach (SqlValueExpression expr in paramList) {
							QueryParameter p = FindParameterByName(coll, expr.GetParameterName());
							if (p == null) {
								throw new CacheException("EvdeFenStatement", CacheErrors.FormatMessage("Unable to bind the parameter: {0}.", new object[]{expr.GetParameterName()}));
							}
							expr.UpdateValue(new SqlValue(p.GetDataType(), p.GetOriginalValue(), markers));
						}
					}
				}
			}
		}
		public static long GetAffectedRows (EvdeFen.Sql.IResultSet resultSet) {
			long returnValue;
			
			// Cached result sets report their base offset here instead of a rows-affected count.
			if (resultSet is CachedResultSetBase) {
				returnValue = ((CachedResultSetBase)resultSet).GetBaseOffset();
			}
			else {
				returnValue = resultSet.GetRowsAffected();
			}
			
			return returnValue;
		}
		/// <summary>
		/// Logs the successful completion of a page request (getNext).
		/// </summary>
		/// <param name="log">Log to write the message to.</param>
		/// <param name="nextPage">The new nextPage value.</param>
		/// <param name="results">The number of results returned.</param>
		/// <param name="start">The time in milliseconds when the original request began.</param>
		public static void LogPageResult (BaseDataConnection log, string nextPage, long results, long start) {
			SchemaXmlBuilder sb = new SchemaXmlBuilder();
			// Elapsed time is the current millisecond clock minus start, so start 1000 and now
			// 1250 logs 250 ms.
			sb.Append(MessageFormatter.Format("Page successful: {0} results ({1} ms).", new object[]{results, Timer2.CurrentTimeMillis() - start}));
			if (nextPage != null) {
				sb.Append(" ");
				sb.Append(MessageFormatter.Format("NextPage: [{0}].", new object[]{nextPage}));
			}
			log.LogMessage(sb.ToString(), 2);
		}
		/// <summary>
		/// Builds a one-line log entry for an executed query: the original SQL, an optional
		/// schema-only note, then either a result count with timing or timing alone.
		/// </summary>
		public static void LogQueryResult (BaseDataConnection log, SqlParser parser, int behavior, long results, long start) {
			SchemaXmlBuilder sb = new SchemaXmlBuilder();
			sb.Append(MessageFormatter.Format("Executed query: [{0}].", new object[]{parser.GetOriginal()}));
			if (ColumnFlagChecks.HasFlagTwo(behavior)) {
				sb.Append(" ").Append(MessageFormatter.Format("Mode: [Schema Only].", new object[]{}));
			}
			// A count is shown only for SELECT statements with a non-negative result; a negative
			// count such as -1, or any non-SELECT, logs only the elapsed time.
			if (parser.GetSelect() != null && results >= 0) {
				sb.Append(" ");
				sb.Append(MessageFormatter.Format("Success: {0} results ({1} ms).", new object[]{results, Timer2.CurrentTimeMillis() - start}));
			} else {
				sb.Append(" ");
				sb.Append(MessageFormatter.Format("Success: ({0} ms).", new object[]{Timer2.CurrentTimeMillis() - start}));
			}
			log.LogMessage(sb.ToString(), 1);
		}
		/// <summary>
		/// Given a QueryParameterCollection, returns the query parameter with a certain name.
		/// This method takes into account the parameter names possibility being prefixed with a '@'.
		/// </summary>
		/// <param name="coll">The QueryParameterCollection to search.</param>
		/// <param name="parameterName">The name of the QueryParameter being searched for.</param>
		/// <returns>The found QueryParameter instance, or null if not found.</returns>
		public static QueryParameter FindParameterByName (EvdeFen.Sql.QueryParameterCollection coll, string parameterName) {
			int i = 0;
			// Returns the first match in collection order; coll and parameterName must not be
			// null, since both are dereferenced without a check.
			while (i < coll.Size()) {
				QueryParameter queryParam = coll.Get(i);
				string name = parameterName.StartsWith("@") ? StringHelper2.Substring(parameterName, 1) : parameterName;
				string param = queryParam.GetName();
				// A leading '@' is stripped from both names and the comparison ignores case, so
				// "@Id" matches "id"; a null stored name is compared as null.
				param = (param != null && param.StartsWith("@")) ? StringHelper2.Substring(param, 1) : param;
				if (StringHelper.EqualsIgnoreCase(name, param)) {
					return queryParam;
				}
				i++;
			}
			return null;
		}
		/// <summary>
		/// Given a QueryParameterCollection, returns the query parameter at a certain position.
		/// </summary>
		/// <param name="coll">The QueryParameterCollection to search.</param>
		/// <param name="pos">The position of the QueryParameter being searched for.</param>
		/// <returns>The QueryParameter at the given position, or null if the position was out of bounds.</returns>
		public static QueryParameter GetParameterAt (EvdeFen.Sql.QueryParameterCollection coll, int pos) {
			QueryParameter returnValue;
			
			// Only the upper bound is checked; a negative pos is passed on to coll.Get.
			if (coll != null && pos < coll.Size()) {
				returnValue = coll.Get(pos);
			}
			else {
				returnValue = null;
			}
			
			return returnValue;
		}
		/// <summary>
		/// Adds the UTF-16 code units of value as numbers and returns the decimal sum, so "abc"
		/// gives "294". The sum ignores order, so "ab" and "ba" both give "195"; a long total
		/// cannot overflow for any realistic length.
		/// </summary>
		public static string SumCharCodes (string value) {
			long l = 0;
			for (int i = 0; i < value.Length; ++i) {
				var ch = value[i];
				l += ch;
			}
			string returnValue = l.ToString();
			
			return returnValue;
		}
		/// <summary>
		/// Joins the formula's name and arguments with '_' through AppendFormulaName; a result
		/// longer than 15 characters is replaced by "rsbexpr" followed by SumCharCodes of the
		/// joined text, so aliases stay short.
		/// </summary>
		public static string BuildFormulaAlias (EvdeFen.Sql.SqlFormulaColumn column) {
			SchemaXmlBuilder sb = new SchemaXmlBuilder();
			AppendFormulaName(column, sb);
			
			string returnValue = sb.ToString();
			if (returnValue.Length > 15) {
				returnValue = "rsbexpr" + SumCharCodes(returnValue);
			}
			
			return returnValue;
		}
		private static void AppendFormulaName (EvdeFen.Sql.SqlFormulaColumn column, SchemaXmlBuilder sb) {
			// The separator is written only when the builder already holds text, so the outermost
			// name comes first with no leading '_', and each nested formula is joined on with one.
			if (sb.Length() > 0) {
				sb.Append("_");
			}
			
			sb.Append(column.GetColumnName());
			foreach (SqlExpression expr in column.GetParameters()) {
				// A nested formula contributes its own name and arguments recursively, and
				// wildcard arguments contribute nothing, so COUNT(*) yields just the formula name.
				if (expr is SqlFormulaColumn) {
					AppendFormulaName((SqlFormulaColumn)expr, sb);
				}
				else if (!(expr is SqlWildcardColumn)) {
					
					string str = "";
					if (expr is SqlColumn) {
						str = ((SqlColumn) expr).GetColumnName();
					} else {
						// An argument that fails to evaluate leaves str empty, so it still adds a
						// bare '_'.
						try {
							str = expr.Evaluate().GetValueAsString("");
						} catch(Exception) {
						}
					}
					
					sb.Append("_" + SanitizeName(str));
				}
			}
		}
		private static string SanitizeName (string value) {
			string returnValue = StringHelper.ToSafeName(value);
			
			return returnValue;
		}
		/// <summary>
		/// True only for boxed values of the eleven listed numeric types; char, bool, null and
		/// numeric strings all give false.
		/// </summary>
		public static bool IsNumeric (object value) {
			bool returnValue = value is sbyte 
				|| value is byte 
				|| value is short 
				|| value is ushort 
				|| value is int
				|| value is uint
				|| value is long 
				|| value is ulong 
				|| value is float 
				|| value is double 
				|| value is decimal;
			
			
			return returnValue;
		}
		public static int ParseInt (string value) {
			try {
				// int.Parse uses the current culture. Null, badly formatted and out-of-range input
				// such as "2147483648" are all rethrown as one CacheException that quotes the
				// value.
				return int.Parse(value);
			}
			catch(Exception) {
				throw new CacheException("rsb:parseint", "Not a valid integer [" + value + "].");
			}
		}
		public static string GetSettingsPath () {
			System.Reflection.Assembly a = System.Reflection.Assembly.GetExecutingAssembly();
			// Only the first product attribute is read; when there is none, the assembly's simple
			// name is used.
			object[] attrs = a.GetCustomAttributes(typeof(System.Reflection.AssemblyProductAttribute), false);
			string product = null;
			if (attrs.Length > 0) {
				if (attrs[0] is System.Reflection.AssemblyProductAttribute) {
					product = ((System.Reflection.AssemblyProductAttribute)attrs[0]).Product;
				}
			}
			if (product == null) {
				product = a.GetName().Name;
			}
			// The result is the per-user roaming application data folder, then a fixed folder
			// name, then the product name, joined with FileHelper's separator.
			string returnValue = Path.Combine(System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData), "EvdeFen" + FileHelper.GetSeparator() + product);
			
			return returnValue;
		}
		public static string GetAppDataFolder () {
			// SpecialFolder.ApplicationData is the current user's roaming application data folder.
			string returnValue = System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData);
			
			return returnValue;
		}
		/// <summary>
		/// Maps integer type codes to value categories. These codes are shared with
		/// ToDbTypeFromCode and BuildSizeAttributes, so adding or changing a code means updating
		/// all three switches.
		/// </summary>
		public static SqlValueType ToSqlValueType (int dataType) {
			SqlValueType returnValue;
			
			switch (dataType) {
				case(3):
					// BOOLEAN
					returnValue = SqlValueType.BOOLEAN;
					break;
				case(2):
				// SMALLINT
				case(7):
				// DECIMAL
				case(8):
				// DOUBLE
				case(10):
				// INTEGER
				case(11):
				case(12):
				// INT64 (INTEGER)
				case(15):
					// FLOAT
					returnValue = SqlValueType.NUMBER;
					break;
				case(5):
				// DATE
				case(6):
				// DATETIME
				case(17):
					// TIME
					returnValue = SqlValueType.DATETIME;
					break;
				case(1):
				// CHAR
				case(13):
				// OBJECT
				case(16):
					// VARCHAR
					returnValue = SqlValueType.STRING;
					break;
				// Codes 1, 13 and 16, and any code not listed, such as 99, all give STRING.
				default: // string
					returnValue = SqlValueType.STRING;
					break;
			}
			
			return returnValue;
		}
		/// <summary>
		/// A finer mapping of the same codes: 8 and 15 both give Double, 2 and 10 give Int16, 11
		/// gives Int32 and 12 gives Int64.
		/// </summary>
		public static DbType ToDbTypeFromCode (int dataType) {
			DbType returnValue;
			
			switch (dataType) {
				case(3):
					// BOOLEAN
					returnValue = DbType.Boolean;
					break;
				
				case(7):
					// DECIMAL
					returnValue = DbType.Decimal;
					break;
				
				case(8):
				// DOUBLE
				case(15):
					// FLOAT
					returnValue = DbType.Double;
					break;
				
				case(2):
				// SMALLINT
				case(10):
					// INTEGER
					returnValue = DbType.Int16;
					break;
				
				case(11):
					returnValue = DbType.Int32;
					break;
				
				case(12):
					// INT64 (INTEGER)
					returnValue = DbType.Int64;
					break;
				
				case(5):
					// DATE
					returnValue = DbType.Date;
					break;
				
				case(6):
					// DATETIME
					returnValue = DbType.DateTime;
					break;
				
				case(17):
					// TIME
					returnValue = DbType.Time;
					break;
				
				case(13):
					// OBJECT
					returnValue = DbType.Object;
					break;
				
				// Codes with no case, including 1 and 16, give DbType.String.
				default: // string
					returnValue = DbType.String;
					break;
				
			}
			
			return returnValue;
		}
		/// <summary>
		/// Collects, in column order, the alias of each formula column whose name equals
		/// functionName ignoring case; duplicates are kept, and the list is empty when nothing
		/// matches.
		/// </summary>
		public static ParameterList<string> FindColumnAliases (string functionName, SqlStatement statement) {
			ParameterList<string> returnValue = new ParameterList<string>();
			SqlColumn column;
			
			foreach (SqlColumn column_currentValue in statement.GetColumns()) {
				column = column_currentValue;
				if (column is SqlFormulaColumn && StringHelper.EqualsIgnoreCase(column.GetColumnName(), functionName)) {
					returnValue.Add(column.GetAlias());
				}
			}
			
			return returnValue;
		}
		/// <summary>
		/// Writes the same value under every key; a null value writes nothing, while an empty
		/// string is still written.
		/// </summary>
		public static void SetAllProperties (ParameterList<string> keys, string value, ResultRow row) {
			if (value != null) {
				using (ItemEnumerator<string> keyEnum = keys.GetItemEnumerator()) {
					while (keyEnum.MoveNext()) {
						row.SetProperty(keyEnum.Current, value);
					}
				}
			}
		}
		public static EvdeFen.Sql.ColumnInfo[] GetColumnInfos (IRequestContext context, string table) {
			EvdeFen.Sql.ColumnInfo[] returnValue = GetColumnInfosFromConnection(context, (string)null, (string)null, table);
			
			return returnValue;
		}
		public static EvdeFen.Sql.ColumnInfo[] GetColumnInfosFromConnection (IRequestContext context, string catalog, string schema, string table) {
			// The "connection" context item is cast to BaseDataConnection, so an item of another
			// type throws InvalidCastException. A null item reaches FetchColumns, where the call
			// on it fails inside the try and comes back as a ListColumns CacheException.
			EvdeFen.Sql.ColumnInfo[] returnValue = FetchColumns((BaseDataConnection)context.GetItem("connection"), catalog, schema, table);
			
			return returnValue;
		}
		public static EvdeFen.Sql.ColumnInfo[] GetColumnInfosForTable (EvdeFen.Sql.IDataConnection connection, string table) {
			EvdeFen.Sql.ColumnInfo[] returnValue = FetchColumns(connection, null, null, table);
			
			return returnValue;
		}
		/// <summary>
		/// Any exception from the connection is rewrapped as a ListColumns CacheException that
		/// carries only its message.
		/// </summary>
		public static EvdeFen.Sql.ColumnInfo[] FetchColumns (EvdeFen.Sql.IDataConnection connection, string catalog, string schema, string table) {
			EvdeFen.Sql.ColumnInfo[] rs = null;
			try {
				rs = connection.GetColumns(catalog, schema, table);
			} catch (Exception ex) {
				throw new CacheException("ListColumns", StringHelper.GetMessage(ex));
			}
			// A null or empty column array is reported as "table not found", so a table with no
			// columns cannot be told apart from a missing one.
			if (rs == null || rs.Length == 0) {
				throw CacheErrors.CreateException("ListColumns", "A table could not be found that matches {0}.", new object[]{table});
			}
			
			EvdeFen.Sql.ColumnInfo[] returnValue = rs;
			return returnValue;
		}
		public static ColumnInfoList GetColumnList (IRequestContext context, string table) {
			ColumnInfoList returnValue = GetColumnListFromConnection(context, (string)null, (string)null, table);
			
			return returnValue;
		}
		public static ColumnInfoList GetColumnListFromConnection (IRequestContext context, string catalog, string schema, string table) {
			ColumnInfoList returnValue = CreateColumnList((BaseDataConnection)context.GetItem("connection"), catalog, schema, table);
			
			return returnValue;
		}
		public static ColumnInfoList CreateColumnList (EvdeFen.Sql.IDataConnection connection, string catalog, string schema, string table) {
			// FetchColumns throws before an empty array could reach the list, so the list is never
			// empty.
			ColumnInfoList returnValue = new ColumnInfoList(FetchColumns(connection, catalog, schema, table));
			
			return returnValue;
		}
		public static EvdeFen.Sql.TableInfo GetTableInfo (IRequestContext context, string table, bool includeViews) {
			// This wrapper casts the context item only to IDataConnection and never asks for
			// hidden tables.
			EvdeFen.Sql.TableInfo returnValue = FindTableInfo((EvdeFen.Sql.IDataConnection)context.GetItem("connection"), null, null, table, includeViews, false);
			
			return returnValue;
		}
		/// <summary>
		/// Looks up one table or view by name; with includeHidden the connection must be a
		/// BaseDataConnection, the listing is filtered by table name, and its exceptions are not
		/// rewrapped.
		/// </summary>
		public static EvdeFen.Sql.TableInfo FindTableInfo (EvdeFen.Sql.IDataConnection connection, string catalog, string schema, string table, bool includeViews, bool includeHidden) {
			TableInfoList tables = new TableInfoList();
			TableInfoList views = new TableInfoList();
			if (includeHidden) {
				BaseDataConnection conn = (BaseDataConnection)connection;
				tables = conn.ListTablesIncludingHidden(catalog, schema, table, true);
				views = includeViews ? conn.ListViewsIncludingHidden(catalog, schema, table, true) : new TableInfoList();
			} else {
				try {
					// Without includeHidden, every table and view for the catalog and schema is
					// listed and then searched by name; listing errors become a ListTables
					// CacheException.
					tables = new TableInfoList(connection.GetTables(catalog, schema));
					views = includeViews ? new TableInfoList(connection.GetViews(catalog, schema)) : new TableInfoList();
				} catch (Exception ex) {
					throw new CacheException("ListTables", StringHelper.GetMessage(ex));
				}
			}
			// The name must appear among the tables, or among the views when includeViews is set.
			if (!tables.ContainsName(table) && !(includeViews && views.ContainsName(table))) {
				// The table wasn't found
				throw CacheErrors.CreateException("ListTables", "A table could not be found that matches {0}.", new object[]{table});
			}
			
			// A name present in both lists is an error; when includeViews is false, views is empty
			// and this check cannot trigger.
			if (tables.ContainsName(table) && views.ContainsName(table)) {
				// We asked for only a single table, should not be here
				throw CacheErrors.CreateException("ListTables", "Only one table was requested, yet information for multiple tables was returned when searching for {0}", new object[]{table});
			}
			
			EvdeFen.Sql.TableInfo returnValue;
			
			if (tables.ContainsName(table)) {
				returnValue = tables.GetByName(table);
			} else {
				returnValue = views.GetByName(table);
			}
			
			return returnValue;
		}
		/// <summary>
		/// Returns null without any lookup for a null or empty list. Any exception from
		/// GetColumnByName becomes an "Unrecognized column" error that names the list's first
		/// table.
		/// </summary>
		public static EvdeFen.Sql.ColumnInfo FindColumn (string columnName, ColumnInfoList columns) {
			EvdeFen.Sql.ColumnInfo returnValue = null;
			
			try {
				if (columns != null && !columns.IsEmpty()) {
					returnValue = columns.GetColumnByName(columnName);
				}
			} catch(Exception)
			{
				throw CacheErrors.CreateException("SQLParser", "Unrecognized column [{0}] in query for table [{1}].", new object[]{columnName, columns.GetTableNameAt(0)});
			}
			
			return returnValue;
		}
		public static ValueWriter AppendValue (EvdeFen.Sql.SqlValueExpression expression, ValueWriter writer) {
			// The expression is evaluated only once. Each value category sets at most one writer
			// kind, and a category not listed, other than NULL, leaves the writer's kind
			// unchanged.
			EvdeFen.Sql.SqlValue val = expression.Evaluate();
			
			if (val.GetValueType() == EvdeFen.Sql.SqlValueType.STRING) {
				writer.SetValueType(ValueKind.String);
			}
			if (val.GetValueType() == EvdeFen.Sql.SqlValueType.DATETIME) {
				writer.SetValueType(ValueKind.DateTime);
			} else {
				if (val.GetValueType() == EvdeFen.Sql.SqlValueType.NUMBER) {
					writer.SetValueType(ValueKind.Number);
				} else {
					if (val.GetValueType() == EvdeFen.Sql.SqlValueType.BOOLEAN) {
						writer.SetValueType(ValueKind.Boolean);
					}
				}
			}
			writer.SetValue(val.GetValueAsString((string) null));
			// This runs after SetValue, so a NULL value ends with kind Null and a null value
			// whatever text was set before.
			if (val.GetValueType() == EvdeFen.Sql.SqlValueType.NULL) {
				writer.SetValueType(ValueKind.Null);
				writer.SetValue(null);
			}
			
			ValueWriter returnValue = writer;
			
			return returnValue;
		}
		public static ValueWriter AppendExpressionList (EvdeFen.Sql.SqlExpressionList list, ValueWriter writer) {
			ParameterList<string> strings = new ParameterList<string>();
			EvdeFen.Sql.SqlExpression[] l = list.GetExprList();
			
			for (int i = 0; i < l.Length; i++) {
				EvdeFen.Sql.SqlExpression expr = l[i];
				
				try {
					// Expressions that fail to evaluate are dropped, so the list can be shorter
					// than the input and later values shift forward.
					strings.Add(expr.Evaluate().GetValueAsString(""));
				} catch(Exception) {
				}
			}
			
			writer.SetValues(strings);
			writer.SetValueType(ValueKind.List);
			ValueWriter returnValue = writer;
			
			return returnValue;
		}
		/// <summary>
		/// Assembles the table's XML script in this order: an info element with the safe table
		/// name, the escaped remark and table "other:" attributes; regular columns as attr
		/// elements, then pseudo-columns as input elements; a fixed Rows@Next input; an rsb:set
		/// line per row property; and one script block per supplied operation. The string ends with
		/// a closing rsb:script tag; no opening tag is written in this method.
		/// </summary>
		public static string BuildScriptXml (EvdeFen.Sql.TableInfo table, EvdeFen.Sql.ColumnInfo[] columns, ResultRow row, string getOperation, string postOperation, string mergeOperation, string deleteOperation, string getDeletedOperation, bool sanitizeNames) {
			string tableName = StringHelper.ToSafeName(table.GetTableName());
			// This buffer is reused: it holds the table's extra attributes for the info line, and
			// each BuildColumnElement call then clears and refills it with that column's extras.
			// The info line must therefore be written before the column loop.
			SchemaXmlBuilder stableProperties = new SchemaXmlBuilder();
			AppendTableExtraInfo(table, stableProperties);
			
			// Reserves roughly 200 characters per column as a capacity hint.
			SchemaXmlBuilder sb = new SchemaXmlBuilder(columns.Length * 200);
			SchemaXmlBuilder pseudo = new SchemaXmlBuilder();
			sb.Append("");
			sb.Append("  <rsb:info title=\"" + tableName + "\" description=\"" + StringHelper.XmlEscape(table.GetRemark()) + "\"" + stableProperties.ToString() + ">\r\n");
			foreach (EvdeFen.Sql.ColumnInfo ci in columns) {
				bool isPseudoColumn = false;
				try {
					// A missing or unparseable IsPseudoColumn flag counts as false.
					isPseudoColumn = StringHelper.ToBool(ci.GetExtraInfo("IsPseudoColumn"), false);
				} catch (Exception) {
				}
				
				if (!isPseudoColumn) {
					sb.Append("    " + BuildColumnElement(ci, table.GetTableType(), stableProperties, sanitizeNames, isPseudoColumn) + "\r\n");
				} else {
					pseudo.Append("    " + BuildColumnElement(ci, table.GetTableType(), stableProperties, sanitizeNames, isPseudoColumn) + "\r\n");
				}
			}
			// Pseudo-columns are collected separately so they follow all regular columns.
			sb.Append(pseudo);
			sb.Append("\r\n    <input name=\"Rows@Next\"            desc=\"Identifier for the next page of results. Do not set this value manually.\" />\r\n");
			sb.Append("  </rsb:info>\r\n\r\n");
			
			if (row != null) {
				string[] names = row.GetPropertyNames();
				for (int ii = 0; ii < names.Length; ii++) {
					string propName = names[ii];
					// "NULL" is written only when GetProperty throws a CacheException; other
					// exceptions propagate. Property names are written unescaped, while values are
					// escaped.
					string propVal = "NULL";
					try {
						propVal = row.GetProperty(propName);
					} catch (CacheException) {
					}
					sb.Append("  <rsb:set attr=\"").Append(propName).Append("\" value=\"").Append(StringHelper.XmlEscape(propVal)).Append("\" />\r\n");
				}
			}
			
			sb.Append(BuildMethodScript("GET", getOperation));
			
			// Views, matched ignoring case, get only the GET block.
			if (!StringHelper.EqualsIgnoreCase(table.GetTableType(), "VIEW")) {
				sb.Append(BuildMethodScript("POST", postOperation));
				sb.Append(BuildMethodScript("MERGE", mergeOperation));
				sb.Append(BuildMethodScript("DELETE", deleteOperation));
				sb.Append(BuildMethodScript("GETDELETED", getDeletedOperation));
			}
			
			sb.Append("</rsb:script>");
			string returnValue = sb.ToString();
			
			return returnValue;
		}
		/// <summary>
		/// Builds one self-closing element, input for pseudo-columns and attr otherwise, filling
		/// the name, type, key, size, readonly, description and extra-attribute placeholders; the
		/// shared properties buffer is reset here, so each element carries only its own column's
		/// extras.
		/// </summary>
		private static string BuildColumnElement (EvdeFen.Sql.ColumnInfo column, string tableType, SchemaXmlBuilder properties, bool sanitizeNames, bool isPseudoColumn) {
			string type = ColumnInfoFactory.GetTypeName(column.GetDataType());
			string keyAttr = column.GetIsKey() ? " key=\"true\"" : "";
			string colSize = "";
			string precision = BuildSizeAttributes(column);
			string readOnly = BuildReadOnlyAttribute(column, tableType);
			
			AppendColumnExtraInfo(column, properties);
			
			// Construct the String 
			String format = "<" + (isPseudoColumn ? "input" : "attr") + " name=\"{0}\" xs:type=\"{1}\"{2}{3}{4}{5} description=\"{6}\"{7}/>";
			return string.Format(format, sanitizeNames ? StringHelper.ToSafeName(column.GetColumnName()) : column.GetColumnName(), type, keyAttr, colSize, precision, readOnly, StringHelper.XmlEscape(column.GetDescription()), properties.ToString());
		}
		private static string BuildSizeAttributes (EvdeFen.Sql.ColumnInfo column) {
			string returnValue = "";
			// These codes get no size attribute; 7, 8 and 15 get precision and scale, so precision
			// 10 with scale 2 gives ` columnsize="10"  scale="2"`; any other code gets its column
			// size, such as ` columnsize="255"`.
			if (column.GetDataType() == 12 || column.GetDataType() == 5 || column.GetDataType() == 6 || column.GetDataType() == 3 || column.GetDataType() == 11 || column.GetDataType() == 10 || column.GetDataType() == 2) {
				// don't do anything
			} else if (column.GetDataType() == 7 || column.GetDataType() == 8 || column.GetDataType() == 15) {
					returnValue = " columnsize=\"" + column.GetPrecision() + "\"" + "  scale=\"" + column.GetScale() + "\"";
				} else {
					returnValue = " columnsize=\"" + column.GetColumnSize() + "\"";
				}
			
			return returnValue;
		}
		private static string BuildReadOnlyAttribute (EvdeFen.Sql.ColumnInfo column, string tableType) {
			string returnValue = "";
			// Views get no readonly attribute at all; every other table type always gets an
			// explicit true or false.
			if (!StringHelper.EqualsIgnoreCase(tableType, "VIEW")) {
				if (column.GetIsReadonly()) {
					returnValue = " readonly=\"true\"";
				}
				else {
					returnValue = " readonly=\"false\"";
				}
			}
			
			return returnValue;
		}
		private static void AppendColumnExtraInfo (EvdeFen.Sql.ColumnInfo column, SchemaXmlBuilder sb) {
			// Clears the buffer, then adds each extra-info key that starts with "other:" in any
			// case, lowercased, as an attribute with its escaped value: "Other:Label" with value
			// "x" gives ` other:label="x"`. The values are cast to string, so a non-string value
			// throws InvalidCastException.
			sb.SetLength(0);
			KeyIterator it = column.GetExtraInfo().GetKeys();
			while (it.HasNext()) {
				string propName = (string) it.Next();
				if (propName.ToLower().StartsWith("other:")) {
					string propVal = (string) column.GetExtraInfo().Get(propName);
					sb.Append(" " + propName.ToLower() + "=\"" + StringHelper.XmlEscape(propVal) + "\"");
				}
			}
		}
		private static void AppendTableExtraInfo (EvdeFen.Sql.TableInfo table, SchemaXmlBuilder sb) {
			// Same as AppendColumnExtraInfo but for the table's extra info; it also clears the
			// buffer first.
			sb.SetLength(0);
			KeyIterator it = table.GetExtraInfo().GetKeys();
			while (it.HasNext()) {
				string propName = (string) it.Next();
				if (propName.ToLower().StartsWith("other:")) {
					string propVal = (string) table.GetExtraInfo().Get(propName);
					sb.Append(" " + propName.ToLower() + "=\"" + StringHelper.XmlEscape(propVal) + "\"");
				}
			}
		}
		private static string BuildMethodScript (string method, string operation) {
			string format = "";
			// A null or empty method or operation yields an empty string, so operations that are
			// not supplied produce no script block.
			if (!(StringHelper.IsNullOrEmpty(method) || StringHelper.IsNullOrEmpty(operation))) {
				format = "\r\n  <rsb:script method=\"{0}\">\r\n    <rsb:call op=\"{1}\">\r\n      <rsb:push/>\r\n    </rsb:call>\r\n  </rsb:script>\r\n";
				format = string.Format(format, method, operation);
			}
			
			return format;
		}
		/// <summary>
		/// Every other member is static; this instance constructor has an empty body.
		/// </summary>
		public ConnectionHelpers () {
		}
	}
}
