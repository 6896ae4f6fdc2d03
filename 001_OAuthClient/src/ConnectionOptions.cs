/*
 * Turns a connection string into a ConnectionOptions object of typed settings, each with a
 * default. ParseConnectionString first calls ExtractOptionsString, which looks for a CacheOptions
 * or SyncOptions entry, either at the top level or inside an "other" entry, and otherwise keeps
 * the whole string. ParsePairs then breaks that text into key/value pairs, and a loop maps each
 * recognised key, including several alias spellings, onto a setter. Values go through
 * ParseIntOption or ParseBoolOption, or are stored as strings. The static optionKeys list is
 * shared by all instances and is filled on first use, and the two identifier-case setters also
 * record in setFlags that they were called.
 */
using System;

namespace OAuthClient
{
    internal class ConnectionOptions
    {
        /// <summary>
        /// Reports whether a recording setter has been called, not the value that setter stored.
        /// Bit 1 is set by SetStoresUpperCaseIdentifiers and bit 2 by
        /// SetStoresLowerCaseIdentifiers, so after SetStoresUpperCaseIdentifiers(false) HasFlag(1)
        /// is true while GetStoresUpperCaseIdentifiers returns false. A mask with several bits,
        /// such as 3, is true when any one of them is set.
        /// </summary>
        public bool HasFlag(int bit)
        {
            return ((this.setFlags & bit) != 0);
        }

        // *** StoresUpperCaseIdentifiers ***
		
		public bool GetStoresUpperCaseIdentifiers()
		{
			return this.storesUpperCase;
		}

		public void SetStoresUpperCaseIdentifiers(bool storesUpperCase)
		{
            this.storesUpperCase = storesUpperCase;
            // Recording bit 1 lets callers tell an explicit false apart from the default false.
            this.setFlags |= 1;
		}

        // *** StoresLowerCaseIdentifiers ***

        public bool GetStoresLowerCaseIdentifiers()
        {
            return this.storesLowerCase;
        }

        public void SetStoresLowerCaseIdentifiers(bool storesLowerCase)
        {
            this.storesLowerCase = storesLowerCase;
            // Bit 2 is recorded for the same reason as bit 1 above, so an explicit false stays
            // distinguishable from the default.
            this.setFlags |= 2;
        }

        // *** AlterSchema ***

        public bool GetAlterSchema()
        {
            return this.alterSchema;
        }

        public void SetAlterSchema(bool alterSchema)
        {
            this.alterSchema = alterSchema;
        }

        // *** SkipDeleted ***

        public bool GetSkipDeleted()
        {
            return this.skipDeleted;
        }

        public void SetSkipDeleted(bool skipDeleted)
        {
            this.skipDeleted = skipDeleted;
        }

        // *** AutoCommit ***

        public bool GetAutoCommit()
        {
            return this.autoCommit;
        }

        public void SetAutoCommit(bool autoCommit)
        {
            this.autoCommit = autoCommit;
        }

        // *** AutoTruncateStrings ***

        public bool GetAutoTruncateStrings()
        {
            return this.truncateStrings;
        }

        public void SetAutoTruncateStrings(bool truncateStrings)
        {
            this.truncateStrings = truncateStrings;
        }

        // *** WithTruncate ***

        public bool GetWithTruncate()
        {
            return this.truncateTable;
        }

        public void SetWithTruncate(bool truncateTable)
        {
            this.truncateTable = truncateTable;
        }

        // *** DropExisting ***

        public void SetDropExisting(bool dropExisting)
        {
            this.dropExisting = dropExisting;
        }

        public bool GetDropExisting()
        {
            return this.dropExisting;
        }

        // *** ColumnNameIncludeVowels ***

        public void SetColumnNameIncludeVowels(bool includeVowels)
        {
            this.includeVowels = includeVowels;
        }

        public bool GetColumnNameIncludeVowels()
        {
            return this.includeVowels;
        }

        // *** ColumnNameMaxSize ***

        public void SetColumnNameMaxSize(int maxSize)
        {
            this.columnNameMaxSize = maxSize;
        }

        public int GetColumnNameMaxSize()
        {
            return this.columnNameMaxSize;
        }

        // *** ClockSkewInterval ***

        public void SetClockSkewInterval(int value)
        {
            // A negative interval is stored as its magnitude, so -120 becomes 120; zero and
            // positive values are stored unchanged.
            if (value < 0)
            {
                value *= -1;
            }
            this.clockSkewInterval = value;
        }

        public int GetClockSkewInterval()
        {
            return this.clockSkewInterval;
        }

        // *** BatchSize ***

        public void SetBatchSize(int value)
        {
            this.batchSize = value;
        }

        public int GetBatchSize()
        {
            return this.batchSize;
        }

        // *** TransactionSize ***

        public void SetTransactionSize(int value)
        {
            this.transactionSize = value;
        }

        public int GetTransactionSize()
        {
            return this.transactionSize;
        }

        // *** ReplaceInvalidDatesWithNull ***

        public bool GetReplaceInvalidDatesWithNull()
        {
            return this.replaceInvalidDates;
        }

        public void SetReplaceInvalidDatesWithNull(bool value)
        {
            this.replaceInvalidDates = value;
        }

        // *** EnforcePrimaryKeys ***

        public bool GetEnforcePrimaryKeys()
        {
            return this.enforcePrimaryKeys;
        }

        public void SetEnforcePrimaryKeys(bool value)
        {
            this.enforcePrimaryKeys = value;
        }

        // *** ContinueOnError ***

        public void SetContinueOnError(bool value)
        {
            this.continueOnError = value;
        }

        // *** ReplicateInterval ***

        public int GetReplicateInterval()
        {
            return this.replicateInterval;
        }

        public void SetReplicateInterval(int value)
        {
            this.replicateInterval = value;
        }

        // *** ReplicateIntervalUnit ***

        public void SetReplicateIntervalUnit(string value)
        {
            this.replicateIntervalUnit = value;
        }

        public string GetReplicateIntervalUnit()
        {
            return this.replicateIntervalUnit;
        }

        // *** ContinueOnError ***

        public bool GetContinueOnError()
        {
            return (this.continueOnError);
        }

        // *** UseTempTable ***

        public void SetUseTempTable(bool value)
        {
            this.useTempTable = value;
        }

        public bool GetUseTempTable()
        {
            return this.useTempTable;
        }

        // *** Counter ***

        public int GetCounter()
        {
            return this.counter;
        }

        // *** CommandTimeout ***

        public int GetCommandTimeout()
        {
            return this.commandTimeout;
        }

        public void SetCommandTimeout(int value)
        {
            this.commandTimeout = value;
        }

        // *** BytesPerCharacter ***

        public int GetBytesPerCharacter()
        {
            return this.bytesPerCharacter;
        }

        public void SetBytesPerCharacter(int value)
        {
            this.bytesPerCharacter = value;
        }

        // *** ConvertDateToDateTime ***

        public bool GetConvertDateToDateTime()
        {
            return this.useDateTime;
        }

        public void SetConvertDateToDateTime(bool value)
        {
            this.useDateTime = value;
        }

        // *** IgnoreDeletedErrors ***

        public bool GetIgnoreDeletedErrors()
        {
            return this.ignoreDeletedErrors;
        }

        public void SetIgnoreDeletedErrors(bool value)
        {
            this.ignoreDeletedErrors = value;
        }

        // *** ReplicateStartDate ***

        public string GetReplicateStartDate()
        {
            return this.replicateStartDate;
        }

        public void SetReplicateStartDate(string value)
        {
            this.replicateStartDate = value;
        }

        /// <summary>
        /// Each key is tested against the names below in a fixed order, and the continue after a
        /// match means each key drives at most one setter. Keys matching none of the names are
        /// ignored, and any option the string does not mention keeps its field default.
        /// </summary>
        public static ConnectionOptions ParseConnectionString(string str)
        {
            ConnectionOptions options = new ConnectionOptions();
            string optionsString = ExtractOptionsString(str);

            CacheDictionary<string, string> pairs = ParsePairs(optionsString);

            KeyIterator keys = pairs.GetKeys();
            while (keys.HasNext())
            {
                string key = (string)keys.Next();
                string value = pairs.Get(key);
                // For AutoCommit and several other keys below, the presence of the key alone sets
                // the option to true and its value is not read, so the string can switch these
                // options on but not off.
                if (StringHelper.EqualsIgnoreCase(key, "AutoCommit"))
                {
                    options.SetAutoCommit(true);
                    continue;
                }
                if (StringHelper.EqualsIgnoreCase(key, "AutoTruncateStrings"))
                {
                    options.SetAutoTruncateStrings(true);
                    continue;
                }
                if (StringHelper.EqualsIgnoreCase(key, "AlterSchema"))
                {
                    // Options read through ParseBoolOption treat a bare key as true, so
                    // "AlterSchema" alone has the same effect as "AlterSchema=true".
                    options.SetAlterSchema(ParseBoolOption(value));
                    continue;
                }
                if (StringHelper.EqualsIgnoreCase(key, "DropExisting") || StringHelper.EqualsIgnoreCase(key, "DropTable"))
                {
                    options.SetDropExisting(true);
                    continue;
                }
                if (StringHelper.EqualsIgnoreCase(key, "SkipDeleted") || StringHelper.EqualsIgnoreCase(key, "ArchiveMode"))
                {
                    options.SetSkipDeleted(true);
                    continue;
                }
                if (StringHelper.EqualsIgnoreCase(key, "WithTruncate") || StringHelper.EqualsIgnoreCase(key, "TruncateTableData"))
                {
                    options.SetWithTruncate(true);
                    continue;
                }
                if (StringHelper.EqualsIgnoreCase(key, "EnforcePrimaryKeys"))
                {
                    options.SetEnforcePrimaryKeys(ParseBoolOption(value));
                    continue;
                }
                if (StringHelper.EqualsIgnoreCase(key, "ReplicateIgnoreDeletedErrors") || StringHelper.EqualsIgnoreCase(key, "IgnoreDeletedErrors"))
                {
                    options.SetIgnoreDeletedErrors(true);
                    continue;
                }
                if (StringHelper.EqualsIgnoreCase(key, "BatchSize"))
                {
                    options.SetBatchSize(ParseIntOption(value));
                    continue;
                }
                if (StringHelper.EqualsIgnoreCase(key, "ColumnNameMaxSize"))
                {
                    options.SetColumnNameMaxSize(ParseIntOption(value));
                    continue;
                }
                if (StringHelper.EqualsIgnoreCase(key, "TransactionSize"))
                {
                    options.SetTransactionSize(ParseIntOption(value));
                    continue;
                }
                if (StringHelper.EqualsIgnoreCase(key, "ColumnNameIncludeVowels"))
                {
                    options.SetColumnNameIncludeVowels(ParseBoolOption(value));
                    continue;
                }
                if (StringHelper.EqualsIgnoreCase(key, "CommandTimeout"))
                {
                    options.SetCommandTimeout(ParseIntOption(value));
                    continue;
                }
                if (StringHelper.EqualsIgnoreCase(key, "BytesPerCharacter"))
                {
                    options.SetBytesPerCharacter(ParseIntOption(value));
                    continue;
                }
                if (StringHelper.EqualsIgnoreCase(key, "ReplaceInvalidDatesWithNull"))
                {
                    options.SetReplaceInvalidDatesWithNull(true);
                    continue;
                }
                if (StringHelper.EqualsIgnoreCase(key, "StoresUpperCaseIdentifiers") || StringHelper.EqualsIgnoreCase(key, "StoreUpperCaseIdentifiers"))
                {
                    options.SetStoresUpperCaseIdentifiers(true);
                    continue;
                }
                if (StringHelper.EqualsIgnoreCase(key, "StoresLowerCaseIdentifiers") || StringHelper.EqualsIgnoreCase(key, "StoreLowerCaseIdentifiers"))
                {
                    options.SetStoresLowerCaseIdentifiers(true);
                    continue;
                }
                if (StringHelper.EqualsIgnoreCase(key, "ContinueOnError"))
                {
                    options.SetContinueOnError(ParseBoolOption(value));
                    continue;
                }
                // ReplicateInterval and StartInterval feed the same setter, so if both appear, the
                // one the key iterator yields later wins.
                if (StringHelper.EqualsIgnoreCase(key, "ReplicateInterval") || StringHelper.EqualsIgnoreCase(key, "StartInterval"))
                {
                    options.SetReplicateInterval(ParseIntOption(value));
                    continue;
                }
                if (StringHelper.EqualsIgnoreCase(key, "ClockSkewInterval"))
                {
                    // A zero from ParseIntOption already arrives here as -1, so
                    // SetClockSkewInterval stores 1.
                    options.SetClockSkewInterval(ParseIntOption(value));
                    continue;
                }
                if (StringHelper.EqualsIgnoreCase(key, "ReplicateIntervalUnit") || StringHelper.EqualsIgnoreCase(key, "StartIntervalUnit"))
                {
                    // The unit text is stored exactly as given and is not checked against any list
                    // of units; the default is "days".
                    options.SetReplicateIntervalUnit(value);
                    continue;
                }
                if (StringHelper.EqualsIgnoreCase(key, "temp") || StringHelper.EqualsIgnoreCase(key, "temporary") || StringHelper.EqualsIgnoreCase(key, "UseTempTable"))
                {
                    options.SetUseTempTable(ParseBoolOption(value));
                    continue;
                }
                if (StringHelper.EqualsIgnoreCase(key, "ConvertDateToDateTime"))
                {
                    options.SetConvertDateToDateTime(true);
                    continue;
                }
                if (StringHelper.EqualsIgnoreCase(key, "ReplicateStartDate"))
                {
                    // The start date stays a raw string here and is not parsed.
                    options.SetReplicateStartDate(value);
                    continue;
                }
            }
            return options;
        }

        /// <summary>
        /// Fills the shared optionKeys list once, and the Count check stops later calls from adding
        /// the two names again. Their order sets priority in ExtractOptionsString: CacheOptions is
        /// tried before SyncOptions.
        /// </summary>
        private static void EnsureOptionKeys()
        {
            if (optionKeys.Count() == 0)
            {
                optionKeys.Add("CacheOptions");
                optionKeys.Add("SyncOptions");
            }
        }

        /// <summary>
        /// Converts an option value to an int and turns a result of 0 into -1, so "BatchSize=0"
        /// stores -1 rather than 0. That is the same value columnNameMaxSize starts with.
        /// StringHelper.ParseInt receives -1 as its second argument.
        /// </summary>
        private static int ParseIntOption(string value)
        {
            int result = StringHelper.ParseInt(value, -1);
            if (result == 0)
            {
                result = -1;
            }

            return result;
        }

        private static bool ParseBoolOption(string value)
        {
            // A missing or empty value counts as true, which is how a bare key with no '='
            // switches an option on. Any other text goes to StringHelper.ToBool with false as its
            // second argument.
            if (StringHelper.IsNullOrEmpty(value))
            {
                return true;
            }

            return StringHelper.ToBool(value, false);
        }

        /// <summary>
        /// Picks the part of the connection string that holds the options. Each name in optionKeys
        /// is looked up in lower case, first among the top-level pairs and then among the pairs
        /// parsed again from the value of an "other" entry. A hit inside "other" overwrites a
        /// top-level hit for the same name.
        /// </summary>
        private static string ExtractOptionsString(string str)
        {
            EnsureOptionKeys();

            string value = null;

            try
            {
                if (str != null)
                {
                    ProviderParameter ht = ConnectionHelpers.ParseKeyValues(str);
                    int i = 0;
                    // The loop runs at least once and moves to the next name only while nothing
                    // non-empty has been found, so a CacheOptions value ends the search before
                    // SyncOptions is tried.
                    do
                    {
                        string key = optionKeys.Get(i).ToLower();
                        if (ht.ContainsKey(key))
                        {
                            value = (string)ht.Get(key);
                        }

                        if (ht.ContainsKey("other"))
                        {
                            ProviderParameter ht2 = ConnectionHelpers.ParseKeyValues((string)ht.Get("other"));
                            if (ht2.ContainsKey(key))
                            {
                                value = (string)ht2.Get(key);
                            }
                        }
                        i++;
                    }
                    while (i < optionKeys.Count() && StringHelper.IsNullOrEmpty(value));
                }
            }
            catch (Exception) { }
            finally
            {
                // If no non-empty entry was found, or parsing threw and the catch above swallowed
                // the exception, the whole input is returned so its own pairs are read as options.
                // A null input comes back as null.
                if (StringHelper.IsNullOrEmpty(value))
                {
                    value = str;
                }
            }
            return value;
        }

        /// <summary>
        /// Builds the key/value map from the pieces that StringHelper.sg returns for the text and
        /// ','. Both the key and the value pass through StringHelper.da before being stored.
        /// </summary>
        private static CacheDictionary<string, string> ParsePairs(string value)
        {
            CacheDictionary<string, string> pairs = new CacheDictionary<string, string>();

            string[] strArray = StringHelper.sg(value, ',');
            // A null result leaves the map empty, so no option is set and every default stands.
            if (strArray != null)
            {
                for (int i = 0; i < strArray.Length; i++)
                {
                    string pair = strArray[i];
                    // Only the first '=' splits a piece, so "Name=a=b" gives the value "a=b". A
                    // piece with no '=' gets a null value, which ParseBoolOption reads as true.
                    int equalsIndex = pair.IndexOf('=');
                    string value2 = null;

                    string text;
                    if (equalsIndex == -1)
                    {
                        text = pair;
                    }
                    else
                    {
                        text = StringHelper2.Substring(pair, 0, equalsIndex);
                        value2 = StringHelper2.Substring(pair, equalsIndex + 1);
                    }

                    pairs.Put(StringHelper.da(text), StringHelper.da(value2));
                }
            }

            return pairs;
        }

        /// <summary>
        /// These are the defaults for options the string does not name. Most flags start false, but
        /// enforcePrimaryKeys, alterSchema, includeVowels, continueOnError and useTempTable start
        /// true.
        /// </summary>
        private bool storesUpperCase = false;
        private bool storesLowerCase = false;
        private bool enforcePrimaryKeys = true;
        private bool replaceInvalidDates = false;
        private bool autoCommit = false;
        private bool skipDeleted = false;
        private bool truncateStrings = false;
        private bool alterSchema = true;
        private bool truncateTable = false;
        private bool dropExisting = false;
        private bool includeVowels = true;
        private bool continueOnError = true;
        private bool useTempTable = true;
        private bool useDateTime = false;
        private bool ignoreDeletedErrors = false;
        /// <summary>
        /// -1 is also the value ParseIntOption produces for 0.
        /// </summary>
        private int columnNameMaxSize = -1;
        private int batchSize = 100;
        private int transactionSize = 50000;
        private int counter = 0;
        private int commandTimeout = 300;
        /// <summary>
        /// This interval is paired with replicateIntervalUnit below; the defaults are 180 and
        /// "days".
        /// </summary>
        private int replicateInterval = 180;
        private int clockSkewInterval = 300;
        private int bytesPerCharacter = 1;
        private string replicateIntervalUnit = "days";
        private string replicateStartDate = null;
        /// <summary>
        /// Holds one bit per recording setter that has been called: 1 for upper-case identifiers
        /// and 2 for lower-case identifiers. HasFlag reads it.
        /// </summary>
        private int setFlags = 0;
        /// <summary>
        /// Being static, this one list is shared by every instance and by every call to
        /// ExtractOptionsString.
        /// </summary>
        static private ParameterList<string> optionKeys = new ParameterList<string>();

    }
}
