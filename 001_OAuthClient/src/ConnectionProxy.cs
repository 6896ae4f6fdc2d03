/*
 * Layers a set of script files over an underlying accessor E. Scripts come from a directory on
 * disk or from an embedded store, with .rsd scripts serving as tables or views and other scripts
 * as procedures. Catalog calls such as GetTables, GetViews, GetProcedures and
 * GetProcedureParameters build their lists through GetScriptItems, which merges ListScriptFiles
 * with GetEmbeddedScripts, and GetTables, GetViews and GetProcedures repeat each entry for every
 * catalog and schema from GetSchemaInfos before adding E's own results. ExecuteQuery first runs
 * CheckUpdatable, then runs a script named after the statement's table through x when one exists,
 * and otherwise hands the query to E. Connection, transaction and isolation calls forward to E,
 * and do nothing or return a default when E is null.
 */
using System;
using System.IO;
using System.Data.Common;
namespace OAuthClient
{
    /// <summary>
    /// E may be null, so every member checks it before forwarding and falls back to a default, an
    /// empty array or an exception.
    /// </summary>
    class ConnectionProxy : IDataAccessor
    {
        public ConnectionProxy(EvdeFen.Sql.IDataAccess dataAccess) : base(dataAccess)
        {
        }

        public override Boolean GetAutoCommit()
        {
            // With no underlying accessor, auto-commit is reported as on.
            return (this.E != null) ? this.E.GetAutoCommit() : true;
        }
        public override void SetAutoCommit(Boolean b)
        {
            if (this.E != null)
            {
                this.E.SetAutoCommit(b);
            }
        }
        public override void BeginTransaction()
        {
            if (this.E != null)
            {
                this.E.BeginTransaction();
            }
        }
        public override void CommitTransaction()
        {
            if (this.E != null)
            {
                this.E.CommitTransaction();
            }
        }
        public override void RollbackTransaction()
        {
            if (this.E != null)
            {
                this.E.RollbackTransaction();
            }
        }
        public override int GetIsolationLevel()
        {
            if (this.E != null)
            {
                return this.E.GetIsolationLevel();
            }
            // -1 is the value reported when there is no underlying accessor to ask.
            return -1;
        }
        public override void SetIsolationLevel(int i)
        {
            if (this.E != null)
            {
                this.E.SetIsolationLevel(i);
            }
        }

        public override string[] GetCatalogs()
        {
            if (this.E != null)
            {
                return this.E.GetCatalogs();
            }
            else
            {
                // Catalogs come only from the underlying accessor, so without one the call fails
                // instead of returning an empty list.
                throw CacheErrors.Q("ConnectionException", "Invalid object name '{0}'.", new Object[] { "Catalog" });
            }
        }
        public override EvdeFen.Sql.SchemaInfo[] GetSchemas(string s)
        {
            if (this.E != null)
            {
                return this.E.GetSchemas(s);
            }
            else
            {
                // As with GetCatalogs, schemas have no script source here, so a missing accessor
                // raises an error.
                throw CacheErrors.Q("ConnectionException", "Invalid object name '{0}'.", new Object[] { "Schema" });
            }
        }
        public override EvdeFen.Sql.TableInfo[] GetTables(string s, string s1)
        {
            // Tables and views share GetTableInfos and differ only in the object kind passed.
            return GetTableInfos(s, s1, CacheObjectKind.Table);
        }
        public override EvdeFen.Sql.TableInfo[] GetViews(string s, string s1)
        {
            return GetTableInfos(s, s1, CacheObjectKind.View);
        }
        public override EvdeFen.Sql.ColumnInfo[] GetColumns(string s, string s1, string s2)
        {
            // A missing or empty GenerateSchemaFiles property, or the _ignore_generateschemafiles
            // flag set to true, is treated as "Never".
            string genSchemaFilesOption = this.W.GetConnectionProperty("GenerateSchemaFiles");
            bool ignoreGenSchemaFiles = this.W.o("_ignore_generateschemafiles", false);
            if (StringHelper.IsNullOrEmpty(genSchemaFilesOption) || ignoreGenSchemaFiles)
            {
                genSchemaFilesOption = "Never";
            }
            bool manageFiles = false;
            // Any value other than "Never", compared without case, turns on the paired anu.r() and
            // anu.W() calls around the script lookup.
            if (!StringHelper.EqualsIgnoreCase("Never", genSchemaFilesOption))
            {
                manageFiles = true;
            }
            if (manageFiles)
            {
                IDataAccessor.anu.r();
            }
            // Only a Script match is answered from the script here; any other match falls through
            // to E, or to an empty array.
            MatchKind match = ColumnInfoFactory.t(this.W.eI(), this.G(), s2);
            try
            {
                if (match == MatchKind.Script)
                {
                    ParameterList<ResultRow> dc = this.y(s2, true);
                    return this.BuildColumns(s2, dc);
                }
            }
            finally
            {
                // The finally block makes sure anu.W() follows anu.r() even when reading the
                // script throws, but only when r() was called.
                if (manageFiles)
                {
                    IDataAccessor.anu.W();
                }
            }

            if (this.E != null)
            {
                return this.E.GetColumns(s, s1, s2);
            }
            else
            {
                // No script match and no accessor gives an empty column list, not null.
                return new EvdeFen.Sql.ColumnInfo[0];
            }
        }
        public override EvdeFen.Sql.IndexInfo[] GetIndexes(string s, string s1, string s2)
        {
            if (this.E != null)
            {
                return this.E.GetIndexes(s, s1, s2);
            }
            else
            {
                // Index data has no script source, so this is E's answer or an empty array.
                return new EvdeFen.Sql.IndexInfo[0];
            }
        }

        /// <summary>
        /// Procedure scripts are listed once and then repeated for every schema entry from
        /// GetSchemaInfos, so the same script can appear under several catalog and schema pairs.
        /// </summary>
        public override EvdeFen.Sql.SpInfo[] GetProcedures(string schema, string procedure)
        {
            ParameterList<EvdeFen.Sql.SpInfo> dd = new ParameterList<EvdeFen.Sql.SpInfo>();
            ParameterList<ResultRow> zc = GetScriptItems(CacheObjectKind.Procedure, null);

            // Both filter arguments are passed on to GetSchemaInfos, which uses the first to
            // filter catalogs and the second to filter schemas.
            EvdeFen.Sql.SchemaInfo[] schemas = GetSchemaInfos(schema, procedure);
            foreach (EvdeFen.Sql.SchemaInfo s in schemas)
            {
                string catalog = s.GetCatalogName();
                string sc = s.GetSchemaName();

                foreach (ResultRow item in zc)
                {
                    string catalogName = item.GetValue("BaseCatalogName");
                    // A script that names no base catalog or schema takes the catalog and schema
                    // of the SchemaInfo being walked.
                    if (StringHelper.IsNullOrEmpty(catalogName))
                    {
                        catalogName = catalog;
                    }
                    string schemaName = item.GetValue("BaseSchemaName");
                    if (StringHelper.IsNullOrEmpty(schemaName))
                    {
                        schemaName = sc;
                    }

                    string procedureName = item.GetValue("TableName");
                    string description = item.GetValue("Description");
                    
                    ProviderParameter config = new ProviderParameter();
                    config.Put("Properties", item.GetValue("Properties"));

                    // An item is kept when the first argument is null or catalogName is null or
                    // the two match without case, and when the second argument is null or
                    // schemaName is null or those two match. When both arguments are null, every
                    // item is kept.
                    bool found = ((schema == null || catalogName == null || StringHelper2.EqualsIgnoreCase(schema, catalogName)) && (procedure == null || schemaName == null || StringHelper2.EqualsIgnoreCase(procedure, schemaName)));
                    if (found)
                    {
                        dd.Add(new EvdeFen.Sql.SpInfo(catalogName, schemaName, procedureName, "PROCEDURE", description, config));
                    }
                }
            }

            // E's procedures are appended after the script ones with no duplicate check, unlike
            // GetTableInfos, which keys on names.
            if (this.E != null)
            {
                EvdeFen.Sql.SpInfo[] rds= this.E.GetProcedures(schema, procedure);
                if (rds!= null)
                {
                    foreach (EvdeFen.Sql.SpInfo rd in rds)
                    {
                        dd.Add(rd);
                    }
                }
            }

            // The list is turned into a typed array through y, using a throwaway SpInfo only for
            // its runtime type.
            return dd.y((new EvdeFen.Sql.SpInfo()).GetType());   
        }        
        public override EvdeFen.Sql.SpParameterInfo[] GetProcedureParameters(string schema, string procedure, string proc)
        {
            // Uppercased names of the procedure scripts decide below which of the two readers, y
            // or j, gets the procedure name.
            ParameterList<ResultRow> zc = GetScriptItems(CacheObjectKind.Procedure, null);
            ParameterList<string> procedureNames = new ParameterList<string>();
            foreach (ResultRow item in zc)
            {
                string tableName = item.GetValue("TableName");
                if (!StringHelper.IsNullOrEmpty(tableName))
                {
                    procedureNames.Add(tableName.ToUpper());
                }
            }

            ParameterList<ResultRow> lst;
            // Any failure while reading the parameter rows is swallowed and leaves an empty list,
            // so the call then falls back to E.
            try
            {
                if (procedureNames.Contains(proc.ToUpper()))
                {
                    lst = this.y(proc, false);
                }
                else
                {
                    lst = this.j(proc);
                }
            }
            catch (Exception)
            {
                lst = new ParameterList<ResultRow>();
            }

            ParameterList<EvdeFen.Sql.SpParameterInfo> lst1 = new ParameterList<EvdeFen.Sql.SpParameterInfo>();
            String procedureName = proc;
            int num = 0;
            foreach (ResultRow item in lst)
            { 
                String type = item.GetValue("info:type");
                // A "summary" row carries no parameter; its info:title replaces the procedure name
                // used for the parameters that follow it.
                if (type != null && StringHelper2.EqualsIgnoreCase(type, "summary"))
                {
                    procedureName = item.GetValue("info:title");
                }
                else
                {
                    String pname = item.GetValue("info:name");
                    String dname = item.GetValue("info:datatype");
                    String desc = item.GetValue("info:description");
                    // A parameter named "*" is skipped entirely and does not use up an ordinal.
                    if (pname.Equals("*"))
                    {
                        continue;
                    }
                    // A trailing '#' is stripped from the name, so "ids#" becomes "ids".
                    if (pname.EndsWith("#"))
                    {
                        pname = StringHelper2.Substring(pname, 0, pname.Length - 1);
                    }

                    string datasize = item.GetValue("info:columnsize");
                    // A missing or empty column size defaults to "2000".
                    if (datasize == null || datasize.Length <= 0)
                    {
                        datasize = "2000";
                    }
                    string direction = (type == null) ? null : type.ToUpper();
                    // Only a type of "input", compared without case, maps to IN. Every other type,
                    // including null, becomes OUT.
                    direction = StringHelper2.EqualsIgnoreCase(direction, "input") ? "IN" : "OUT";
                    ProviderParameter config = new ProviderParameter();
                    // Each "other:" value on the row is copied as-is into the parameter's extra
                    // configuration, under its full key.
                    string[] array = item.cx("other:*");
                    foreach (string text in array)
                    {
                        config.Put(text, item.GetValue(text));
                    }

                    // num is incremented only for parameters that are added, so ordinals run 0, 1,
                    // 2 with no gaps for skipped rows.
                    lst1.Add(ColumnInfoFactory.Q(this.W.GetCatalogName(), this.W.GetSchemaName(), procedureName, pname, direction,
                        dname, datasize, null, desc, num++, config));
                }
            }

            // Script parameters take precedence. E is asked only when the script reading produced
            // none.
            if (lst1.Count() > 0)
            {
                return lst1.y(typeof(EvdeFen.Sql.SpParameterInfo));
            }
            else if (this.E != null)
            {
                return this.E.GetProcedureParameters(schema, procedure, proc);
            }
            else
            {
                return new EvdeFen.Sql.SpParameterInfo[0];
            }
        }

        public override EvdeFen.Sql.IResultSet ExecuteQuery(EvdeFen.Sql.SQLQuery query, EvdeFen.Sql.QueryParameterCollection pl, int limit)
        {
            EvdeFen.Sql.SqlParser cr = query.GetQuery();
            // This check runs before any binding, so a write aimed at a GET-only script fails
            // before the script or E is touched.
            CheckUpdatable(cr);
            // Parameters are bound into the parsed statement only when HasFlagTwo reports false
            // for limit, using the PreferredDateFormats option, or an empty array when it is not
            // set.
            if (!ColumnFlagChecks.HasFlagTwo(limit))
            {
                ConnectionHelpers.BindParameters(cr, pl, OnlineOperations.OptionBuilder.GetConfigAsStringArray(EvdeFen.Sql.DbOptions.PreferredDateFormats, new string[0]));
            }
            int cd = query.GetCommandType();
            string t1 = IDataAccessor.T(cr, cd);
            // Names that SqlUtilities.IsDeletedTable flags are passed through ColumnInfoFactory.L
            // before the script file name is built from them.
            if (EvdeFen.Sql.SqlUtilities.IsDeletedTable(t1))
            {
                t1 = ColumnInfoFactory.L(t1);
            }

            // Command type 1 that is not a stored procedure looks for an .rsd script. Everything
            // else looks for .rsb. For example, table Orders with type 1 gives "Orders.rsd".
            bool method_execute = cd == 1 && !cr.IsStoredProcedure();

            string fn = t1 + "." + (method_execute ? "rsd" : "rsb");
            string fullpath = StringHelper.e(this.W.eI(), fn);
            bool fileExists = StringHelper.B(fullpath);
            // A script counts as found either as a file under the eI() directory or through G().e
            // with the bare file name.
            bool cd1 = fileExists || this.G().e(fn);
            if (cd1)
            {
                bool useConfig = true;
                // Only a plain .rsd execute whose file exists on disk is inspected. Embedded
                // scripts and .rsb scripts always go through x.
                if (method_execute && fileExists)
                {
                    try
                    {
                        ResultRow ci = this.ReadScriptInfo(fullpath);
                        if (ci != null)
                        {
                            // A script that declares methods in its metadata keeps useConfig true.
                            // One with no methods switches to applying its set: parameters as
                            // query settings and does not run through x.
                            useConfig = !StringHelper.IsNullOrEmpty(ci.GetValue("rsb:methods"));
                        }
                        if (!useConfig)
                        {
                            CacheDictionary<string, object> cu = new CacheDictionary<string, object>();
                            string[] dr = ci.cx("set:*");
                            foreach (string dw in dr)
                            {
                                string ef = dw;
                                Object eg;
                                // The "set:" prefix is removed from the key, so "set:timeout" is
                                // stored as "timeout".
                                int eh = dw.IndexOf(":");
                                if (eh > -1)
                                {
                                    ef = StringHelper2.Substring(dw, eh + 1);
                                }
                                // A key with one value is stored as a string. A key with several
                                // values is stored as a string array in value order.
                                if (ci.GetCount(dw) <= 1)
                                {
                                    eg = ci.GetValue(dw);
                                }
                                else
                                {
                                    string[] arr = new string[ci.GetCount(dw)];
                                    for (int g = 0; g < ci.GetCount(dw); g++)
                                    {
                                        arr[g] = ci.GetValueAt(dw, g);
                                    }
                                    eg = arr;
                                }
                                cu.Put(ef, eg);
                            }
                            query.SetSettings(cu);
                        }
                    }
                    catch (Exception)
                    {
                    }
                }
                // If reading the script throws before useConfig is set to false, the exception is
                // swallowed and the query still goes through x.
                if (useConfig)
                {
                    ParameterBuilder dz = new ParameterBuilder(this.W);
                    ProviderParameter ea = dz.BuildParameters(cr, cd, pl);
                    // Parameters are rebuilt by ParameterBuilder from the statement, command type
                    // and bound list, then passed with the script path to x.
                    return this.x(query, pl, limit, fullpath, ea);
                }
            }

            if (this.E != null)
            {
                return this.E.ExecuteQuery(query, pl, limit);
            }
            else
            {
                // With no script and no accessor, the query returns null, not an empty result.
                return null;
            }
        }
        public override void TestConnection()
        {
            if (this.E != null)
            {
                this.E.TestConnection();
            }
        }

        public override void Connect()
        {
            if (this.E != null)
            {
                this.E.Connect();
            }
        }

        public override void Disconnect()
        {
            if (this.E != null)
            {
                this.E.Disconnect();
            }
        }
        /// <summary>
        /// Refuses insert, upsert, update and delete against a table whose .rsd script lists only
        /// the "get" method.
        /// </summary>
        void CheckUpdatable(EvdeFen.Sql.SqlParser cr)
        {
            if ((cr.GetInsert() != null || cr.GetUpsert() != null || cr.GetUpdate() != null || cr.GetDelete() != null))
            {
                String methods = "";
                try
                {
                    String tableName = cr.GetStatement().GetTableName();
                    String fn = tableName + ".rsd";
                    string fullpath = StringHelper.e(this.W.eI(), fn);
                    bool cry = StringHelper.B(fullpath);
                    // y reads the first row of the script's info. Any failure here leaves methods
                    // empty, so the statement is allowed through.
                    if (cry || this.G().e(fn))
                    {
                        ResultRow db = this.y(fn, true).Get(0);
                        methods = db.GetValue("info:methods");
                    }
                }
                catch (Exception)
                {
                }
                // Only an exact "get", compared without case, blocks the write. "GET" throws, but
                // "GET,POST" passes.
                if (methods != null && methods.Length > 0 && "get".Equals(methods.ToLower()))
                {
                    throw CacheErrors.Q("ExecutionException", "Views cannot be updated.", new Object[0]);
                }
            }
        }

        /// <summary>
        /// Turns the info rows read from a script into column metadata. The script name passed in
        /// becomes the table name of each column.
        /// </summary>
        private EvdeFen.Sql.ColumnInfo[] BuildColumns(string catalog, ParameterList<ResultRow> cu)
        {
            ParameterList<EvdeFen.Sql.ColumnInfo> dd = new ParameterList<EvdeFen.Sql.ColumnInfo>();
            // sp is the column ordinal and advances only for rows that become columns.
            int sp = 0;
            bool normalize = this.W.o("Normalizeschema", false);
            for (int g = 0; g < cu.Count(); g++)
            {
                String islist = "false";
                ResultRow en = cu.Get(g); bool pseudoColumn = false;
                String eo = en.GetValue("info:type").ToUpper();
                // Summary rows describe the script itself. Only OUTPUT, DATA and INPUT rows become
                // columns, and rows of any other type are dropped without notice.
                if (eo.Equals("SUMMARY"))
                {
                    continue;
                }
                else if (eo.Equals("OUTPUT") || eo.Equals("DATA") || eo.Equals("INPUT"))
                {
                    if (eo.Equals("INPUT"))
                    {
                        // INPUT rows are still listed as columns but are tagged IsPseudoColumn in
                        // their configuration.
                        pseudoColumn = true;
                    }
                    string name = en.GetValue("info:name");
                    // The "rows@next" row is left out of the column list.
                    if (StringHelper2.EqualsIgnoreCase(name, "rows@next"))
                    {
                        continue;
                    }
                    else if (name.EndsWith("#"))
                    {
                        name = StringHelper2.Substring(name, 0, name.Length - 1);
                        islist = "true";
                    }
                    string datatype = en.GetValue("info:datatype");
                    // An empty or missing data type defaults to "string" before being mapped
                    // through a.
                    if (datatype == null || datatype.Equals(""))
                    {
                        datatype = "string";
                    }
                    datatype = this.a(datatype);

                    bool isKeyColumn = StringHelper.ToBool(en.GetValue("info:iskey"), false);
                    bool isReadOnly = StringHelper.ToBool(en.GetValue("info:isreadonly"), false);
                    
                    String isNullable = en.GetValue("info:isnullable");
                    String description = en.GetValue("info:description");
                    // A column with no description uses its own name as the description.
                    if (description == null || description.Length <= 0)
                    {
                        description = name;
                    }
                    String stc_name1 = en.GetValue("info:properties");
                    string colsize = en.GetValue("info:columnsize");
                    // Column size is derived from the raw size and mapped data type through P, and
                    // scale from both through IDataAccessor.H, so the order of these two calls
                    // matters.
                    colsize = this.P(colsize, datatype);
                    string scale = en.GetValue("info:scale");
                    scale = IDataAccessor.H(colsize, scale, datatype);
 
                    if (normalize)
                    {
                        String stc_name = en.GetValue("info:normalized");
                        // With Normalizeschema on, a column is skipped only when info:normalized
                        // is present and parses to false. An empty value keeps the column.
                        if (!(StringHelper.IsNullOrEmpty(stc_name) || StringHelper.ToBool(stc_name, true)))
                        {
                            continue;
                        }
                    }
                                       
                    // When W.er() is true, column names are uppercased, matching how
                    // GetScriptItems treats table names.
                    if (this.W.er())
                    {
                        name = name.ToUpper();
                    }

                    ProviderParameter config = new ProviderParameter();
                    config.Put("islist", islist);
                    config.Put("info:type", eo);
                    if (pseudoColumn)
                    {
                        config.Put("IsPseudoColumn", "true");
                    }
                    String stc_name2 = en.GetValue("info:other");
                    if (stc_name2 != null)
                    {
                        config.Put("other", stc_name2);
                    }
                    stc_name2 = en.GetValue("info:alias");
                    if (stc_name2 != null)
                    {
                        config.Put("alias", stc_name2);
                    }
                    stc_name2 = en.GetValue("info:required");
                    if (stc_name2 != null)
                    {
                        config.Put("required", stc_name2);
                    }

                    // Every "info:" key is also copied into the configuration. A key with several
                    // values is joined with commas, so values "a" and "b" become "a,b".
                    string[] array = en.cx("info:*");
                    foreach (string text in array)
                    {
                        String val;
                        int ct = en.GetCount(text);
                        if (ct > 1)
                        {
                            SchemaXmlBuilder db = new SchemaXmlBuilder();
                            for (int sq = 0; sq < ct; sq++)
                            {
                                if (db.Length() > 0)
                                {
                                    db.Append(",");
                                }
                                db.Append(en.GetValueAt(text, sq));
                            }
                            val = db.ToString();
                        }
                        else
                        {
                            val = en.GetValue(text);
                        }
                        config.Put(text, val);
                    }
                    // "other:" keys are copied with only their first value, unlike the
                    // comma-joined info keys above.
                    string[] cy = en.cx("other:*");
                    foreach (string xa in cy)
                    {
                        config.Put(xa, en.GetValue(xa));
                    }

                    String references = en.GetValue("info:references");
                    EvdeFen.Sql.ColumnInfo item = ColumnInfoFactory.w(this.W.GetCatalogName(), this.W.GetSchemaName(), 
                        catalog, name, colsize, sp++, datatype, isKeyColumn, isReadOnly, isNullable, description, stc_name1, scale
                        , false, null, false, false, references, config);
                    dd.Add(item);
                }
            }
            
            return dd.y((new EvdeFen.Sql.ColumnInfo()).GetType());
        }
        
        /// <summary>
        /// The QueryRequest is built from the path and X() is called before it is returned, and the
        /// readers below always use it in that state.
        /// </summary>
        QueryRequest LoadScript(string s)
        {
            QueryRequest webClient = new QueryRequest(s);
            webClient.X();
            
            return webClient;
        }
        /// <summary>
        /// Collects a single script's metadata into one row: its methods, properties and
        /// description under "rsb:", its extra options under "other:", and its parameter tags under
        /// "set:".
        /// </summary>
        ResultRow ReadScriptInfo(string fullpath)
        {
            ResultRow configuration = RowFactory.j();
            QueryRequest webClient = this.LoadScript(fullpath);
            ScriptMetadata paso = webClient.E.X();
            if (paso != null)
            {
                configuration.SetValue("rsb:methods", paso.bbz);
                configuration.SetValue("rsb:properties", paso.E);
                configuration.SetValue("rsb:description", paso.V);
                // Each key of the metadata's g map is copied under an "other:" prefix, with its
                // value cast to a string.
                if (paso.g != null && paso.g.GetCount() > 0)
                {
                    KeyIterator ate;
                    for (ate = paso.g.GetKeys();
                        ate.HasNext();)
                    {
                        string opts = (String)ate.Next();
                        configuration.SetValue("other:" + opts, (String)paso.g.Get(opts));
                    }
                }
            }
            if (webClient.b != null)
            {
                
                for (int fc = 0; fc < webClient.b.B(); fc++)
                {
                    Element blh = webClient.b.e(fc);
                    // Only ScriptParamTag elements directly inside ScriptTableTag elements are
                    // read; other tags and deeper nesting are ignored.
                    if (blh != null && blh.q is ScriptTableTag)
                    {
                        for (int sp = 0; sp < blh.B(); sp++)
                        {
                            Element bmd = blh.e(sp);
                            if (bmd != null && bmd.q is ScriptParamTag)
                            {
                                String attr = null, val = null;
                                // The attributes named attr and value are matched without case. If
                                // one is repeated, the last occurrence wins.
                                foreach (Object temp in bmd.blj)
                                {
                                    if (temp is ElementAttribute)
                                    {
                                        ElementAttribute blf = (ElementAttribute)temp;
                                        if (StringHelper.EqualsIgnoreCase("attr", blf.r()))
                                        {
                                            attr= blf.B();
                                        } else if (StringHelper.EqualsIgnoreCase("value", blf.r()))
                                        {
                                            val = blf.B();
                                        }
                                    }
                                }
                                // A parameter needs a non-empty attr and a non-null value; an
                                // empty string value is still recorded.
                                if (!StringHelper.IsNullOrEmpty(attr) && val != null)
                                {
                                    configuration.SetValue("set:" + attr, val);
                                }
                            }
                        }
                    }
                }
            }
            return configuration;
        }
        /// <summary>
        /// Lists script files from one directory and loads each to attach its metadata. It returns
        /// an empty list when no directory is configured.
        /// </summary>
        ParameterList<ResultRow> ListScriptFiles()
        {
            String pathToServices = this.W.eV();
            string fullpath = "";
            // A non-empty eV() selects the eI() directory. Otherwise eu() is used, both passed
            // through StringHelper.@do.
            if (!StringHelper.IsNullOrEmpty(pathToServices))
            {
                fullpath = StringHelper.@do(this.W.eI());
            }
            else
            {
                fullpath = StringHelper.@do(this.W.eu());
            }

            ParameterList<ResultRow> configurations = new ParameterList<ResultRow>();
            if (fullpath != null && !fullpath.Equals(""))
            {
                DirectoryInfo rootdir = new DirectoryInfo(fullpath);
                // Only the top directory is scanned. File names are lowercased before the checks,
                // so "Orders.RSD" qualifies and "SYS_Log.rsd" is excluded.
                foreach (FileInfo fi in rootdir.GetFiles("*.*"))
                {
                    string fn = fi.Name.ToLower();
                    if ((fn.EndsWith(".rsb") || fn.EndsWith(".rsd")) && !fn.StartsWith("sys_"))
                    {
                        ResultRow configuration = RowFactory.j();
                        configuration.SetValue("rsb:fullpath", fi.FullName);
                        configuration.SetValue("rsb:filename", fi.Name);

                        configurations.Add(configuration);
                    }
                }
                // A second pass loads every collected file, so one unreadable script fails the
                // whole listing.
                foreach (ResultRow item in configurations)
                {
                    String k= item.GetValue("rsb:fullpath");
                    QueryRequest webClient = this.LoadScript(k);
                    ScriptMetadata paso = webClient.E.X();
                    if (paso != null)
                    {
                        item.SetValue("rsb:methods", paso.bbz);
                        item.SetValue("rsb:properties", paso.E);
                        item.SetValue("rsb:description", paso.V);
                        if (paso.g != null && paso.g.GetCount() > 0)
                        {
                            KeyIterator ate;
                            for (ate = paso.g.GetKeys();
                                ate.HasNext();)
                            {
                                string opts = (String)ate.Next();
                                item.SetValue("other:" + opts, (String)paso.g.Get(opts));
                            }
                        }
                    }
                }
            }

            return configurations;
        }

        String GetBaseName(String fullpath)
        {
            // Drops both the folder and the last extension: "scripts/Orders.rsd" gives "Orders".
            return System.IO.Path.GetFileNameWithoutExtension(fullpath);
        }

        /// <summary>
        /// Builds the table or view list from scripts first, then adds E's entries whose key is not
        /// yet taken, so a script always wins over a source object with the same key.
        /// </summary>
        private EvdeFen.Sql.TableInfo[] GetTableInfos(string c, string d, CacheObjectKind ft)
        {
            ParameterList<EvdeFen.Sql.TableInfo> dd = new ParameterList<EvdeFen.Sql.TableInfo>();
            EvdeFen.Sql.SchemaInfo[] schemas = this.GetSchemaInfos(c, d);
            CacheDictionary<String, EvdeFen.Sql.TableInfo> tableMap = new CacheDictionary<String, EvdeFen.Sql.TableInfo>();
            // When listing tables, view scripts are entered into the map but not into the result.
            // This keeps E's same-named tables from showing up as tables too.
            if (ft == CacheObjectKind.Table)
            {
                ParameterList<ResultRow> cu = GetScriptItems(CacheObjectKind.View, null);
                foreach (EvdeFen.Sql.SchemaInfo s in schemas)
                {
                    String f = s.GetCatalogName();
                    String e = s.GetSchemaName();

                    foreach (ResultRow m in cu)
                    {
                        String f1 = m.GetValue("BaseCatalogName");
                        if (StringHelper.IsNullOrEmpty(f1))
                        {
                            f1 = f;
                        }
                        String f2 = m.GetValue("BaseSchemaName");
                        if (StringHelper.IsNullOrEmpty(f2))
                        {
                            f2 = e;
                        }
                        
                        String n = m.GetValue("TableName");

                        EvdeFen.Sql.TableInfo item = new EvdeFen.Sql.TableInfo(f1, f2, n, null, null, null,false, null);

                        tableMap.Put(GetTableKey(item), item);
                    }
                }
            }

            // Script items of the requested kind are repeated for every schema entry that matches
            // the filters.
            ParameterList<ResultRow> t = GetScriptItems(ft, null);

            foreach (EvdeFen.Sql.SchemaInfo t1 in schemas)
            {
                String f = t1.GetCatalogName();
                String e = t1.GetSchemaName();

                foreach (ResultRow m in t)
                {
                    String f1 = m.GetValue("BaseCatalogName");
                    if (StringHelper.IsNullOrEmpty(f1))
                    {
                        f1 = f;
                    }
                    String f2 = m.GetValue("BaseSchemaName");
                    if (StringHelper.IsNullOrEmpty(f2))
                    {
                        f2 = e;
                    }

                    String n = m.GetValue("TableName");
                    String ty = m.GetValue("Properties");
                    String desc = m.GetValue("Description");
                    
                    String[] names = m.cx("other:*");
                    ProviderParameter config = new ProviderParameter();
                    foreach (string text in names)
                    {
                        config.Put(text, m.GetValue(text));
                    }

                    bool hz = StringHelper.ToBool(m.GetValue("IsHidden"), false);

                    // A null filter or a null base name matches anything. Otherwise the catalog
                    // and schema compare without case.
                    bool vc1 = (c == null || f1 == null || StringHelper2.EqualsIgnoreCase(c, f1));
                    bool vc2 = (d == null || f2 == null || StringHelper2.EqualsIgnoreCase(d, f2));
                    if (vc1 && vc2)
                    {
                        String vt_type = (ft == CacheObjectKind.Table) ? "TABLE" : "VIEW";
                        EvdeFen.Sql.TableInfo item = new EvdeFen.Sql.TableInfo(f1, f2, n, vt_type, ty, desc, hz, config);
                        dd.Add(item);

                        tableMap.Put(GetTableKey(item), item);
                    }
                }
            }

            if (this.E != null)
            {
                // E's list is deduplicated against the map by key, and the map is updated as
                // entries are added, so repeats within E's own list are dropped as well.
                EvdeFen.Sql.TableInfo[] tables = (ft == CacheObjectKind.View) ? this.E.GetViews(c, d) : this.E.GetTables(c, d);
                if (tables != null)
                {
                    foreach (EvdeFen.Sql.TableInfo g in tables)
                    {
                        if (!tableMap.ContainsKey(GetTableKey(g)))
                        {
                            dd.Add(g);
                            tableMap.Put(GetTableKey(g), g);
                        }
                    }
                }
            }

            return dd.y((new EvdeFen.Sql.TableInfo()).GetType());
        }

        /// <summary>
        /// Builds a lowercase key from catalog, schema and table name joined with dots, skipping
        /// empty parts. Catalog "Main", schema "dbo" and table "Orders" give "main.dbo.orders".
        /// </summary>
        private static string GetTableKey(EvdeFen.Sql.TableInfo c)
        {
            SchemaXmlBuilder c1 = new SchemaXmlBuilder();
            if (!StringHelper.IsNullOrEmpty(c.GetCatalogName()))
            {
                c1.Append(c.GetCatalogName() + ".");
            }
            if (!StringHelper.IsNullOrEmpty(c.GetSchemaName()))
            {
                c1.Append(c.GetSchemaName() + ".");
            }
            // An InternalTableName extra value, when present, replaces the table name in the key.
            String internalName = c.GetExtraInfo("InternalTableName");
            if (internalName == null)
            {
                internalName = c.GetTableName();
            }
            c1.Append(internalName);
            return c1.ToString().ToLower();
        }

        /// <summary>
        /// Returns the text from the last dot onward, dot included: "a.b.RSD" gives ".RSD". A name
        /// with no dot gives "", and null gives null.
        /// </summary>
        private static String GetExtension(String s)
        {
            if (s == null) return null;
            int n = s.LastIndexOf('.');
            String extension = (n == (-1)) ? "" : StringHelper2.Substring(s, n, s.Length);
            
            return extension;
        }

        private static String GetLowerExtension(String s)
        {
            string extension = ConnectionProxy.GetExtension(s);

            return extension != null ? extension.ToLower() : extension;
        }

        private static Boolean IsRsdFile(String fn)
        {
            // A null name leaves a null extension here, so callers pass a non-null file name.
            bool fu = ConnectionProxy.GetLowerExtension(fn).Equals(".rsd");
            return fu; 
        }

        /// <summary>
        /// Maps a script's method list to a kind: empty or a lone "GET" gives View, GET with other
        /// methods gives Table, and any list without GET throws.
        /// </summary>
        private static CacheObjectKind ParseMethods(String fw)
        {
            StringList fy = new StringList();
            if (fw == null || fw == "")
            {
                return CacheObjectKind.View;
            }
            else if (fw.Contains(","))
            {
                // A comma list is split and uppercased. "GET,POST" contains GET with two entries
                // and gives Table, while "POST,PUT" throws.
                string[] fs = StringHelper.u(fw, true, ", ");
                foreach (string gc in fs)
                {
                    fy.Add(gc.ToUpper());
                }
                if (fy.Contains("GET"))
                {
                    if (fy.Count > 1)
                    {
                        return CacheObjectKind.Table;
                    }
                    else
                    {
                        return CacheObjectKind.View;
                    }
                }
                else
                {
                    throw CacheErrors.Q("ConnectionException", "Invalid method {0} found in the script.", new Object[] { fw });
                }
            }
            else
            {
                if (StringHelper2.EqualsIgnoreCase(fw, "GET"))
                {
                    return CacheObjectKind.View;
                }
                else
                {
                    throw CacheErrors.Q("ConnectionException", "Invalid method {0} found in the script.", new Object[] { fw });
                }
            }
        }

        /// <summary>
        /// The first argument filters catalogs and the second filters schemas. Which filters apply
        /// depends on which of the two multiple-catalog and multiple-schema options are on.
        /// </summary>
        private EvdeFen.Sql.SchemaInfo[] GetSchemaInfos(string s, string s1)
        {
            ParameterList<EvdeFen.Sql.SchemaInfo> dd = new ParameterList<EvdeFen.Sql.SchemaInfo>();

            String u = this.W.GetCatalogName();
            String ez = this.W.GetSchemaName();

            if (OnlineOperations.OptionBuilder.GetConfigAsBoolean(EvdeFen.Sql.DbOptions.SupportsMultipleCatalogs) && OnlineOperations.OptionBuilder.GetConfigAsBoolean(EvdeFen.Sql.DbOptions.SupportsMultipleSchemas))
            {
                String[] fs = this.W.I();
                // A null catalog list still runs the loop once, with a null catalog, so W.W is
                // asked for schemas without a catalog.
                int length = (fs == null) ? 1 : fs.Length;

                for (int i = 0; i < length; i++)
                {
                    String catalog = null;
                    if (fs != null)
                    {
                        catalog = fs[i];
                        if (!(s == null || StringHelper.EqualsIgnoreCase(s, catalog)))
                        {
                            continue;
                        }
                    }
                    EvdeFen.Sql.SchemaInfo[] schemas = this.W.W(catalog);
                    for (int j = 0; schemas != null && j < schemas.Length; j++)
                    {
                        EvdeFen.Sql.SchemaInfo ga = schemas[j];
                        // Schemas that come back without a catalog are rebuilt with the catalog
                        // they were requested for.
                        if (ga.GetCatalogName() == null)
                        {
                            ga = new EvdeFen.Sql.SchemaInfo(catalog, ga.GetSchemaName(), ga.GetExtraInfo());
                        }
                        dd.Add(ga);
                    }
                }
            }
            else if (OnlineOperations.OptionBuilder.GetConfigAsBoolean(EvdeFen.Sql.DbOptions.SupportsMultipleCatalogs))
            {
                String[] fty = this.W.I();
                if (fty != null && fty.Length > 0)
                {
                    // With multiple catalogs only, each matching catalog is paired with the
                    // default schema name.
                    foreach (String k in fty)
                    {
                        if (s == null || StringHelper.EqualsIgnoreCase(s, k))
                        {
                            dd.Add(new EvdeFen.Sql.SchemaInfo(k, ez, null));
                        }
                    }
                }
            }
            else if (OnlineOperations.OptionBuilder.GetConfigAsBoolean(EvdeFen.Sql.DbOptions.SupportsMultipleSchemas))
            {
                String catalog = u;
                EvdeFen.Sql.SchemaInfo[] schemas = this.W.W(u);
                for (int j = 0; schemas != null && j < schemas.Length; j++)
                {
                    EvdeFen.Sql.SchemaInfo ga = schemas[j];
                    if (ga.GetCatalogName() == null)
                    {
                        ga = new EvdeFen.Sql.SchemaInfo(catalog, ga.GetSchemaName(), ga.GetExtraInfo());
                    }
                    // With multiple schemas only, the default catalog's schemas are filtered by
                    // the second argument, compared without case.
                    if (s1 == null || StringHelper.EqualsIgnoreCase(s1, ga.GetSchemaName()))
                    {
                        dd.Add(ga);
                    }
                }
            }
            else
            {
                // With neither option on, the result is a single entry for the default catalog and
                // schema, and the filters are not applied.
                dd.Add(new EvdeFen.Sql.SchemaInfo(u, ez, null));
            }

            return dd.ToArray();
        }
        /// <summary>
        /// Reads the info row of each embedded script, or of only the one whose base name matches
        /// the given name without case.
        /// </summary>
        ParameterList<ResultRow> GetEmbeddedScripts(string procedurename)
        {
            ProviderParameter lh = new ProviderParameter();
            String[] ts = this.G().X();
            ParameterList<ResultRow> lmn = new ParameterList<ResultRow>();

            // Each embedded script is run through U with "@info" set to "1". Its first returned
            // row is taken as the script's info, and a script that returns no rows throws.
            lh.Put("@info", "1");
            bool usingProcedureName = !StringHelper.IsNullOrEmpty(procedurename);

            foreach (string mr in ts)
            {
                String mu = this.GetBaseName(mr);
                if (usingProcedureName && !mu.ToLower().Equals(procedurename.ToLower()))
                {
                    continue;
                }
                ParameterList<ResultRow> no = this.U(null, null, 0, mr, lh, 1, PagingMode.Disabled);
                ResultRow np;

                if (no.Count() > 0)
                {
                    np = no.Get(0);
                }
                else
                {
                    throw CacheErrors.Q("ConnectionException", "Unable to get the info item.", new Object[0]);
                }

                string fileName = np.GetValue("info:name");
                // The display name has its spaces removed and gets an extension from the embedded
                // name's case-sensitive suffix: "Order Items" from "x.RSD" becomes
                // "OrderItems.RSD".
                fileName = fileName.Replace(" ", "");
                if (mr.EndsWith(".RSD"))
                {
                    fileName += ".RSD";
                }
                else
                {
                    fileName += ".RSB";
                }

                np.SetValue("embeddedname", fileName);

                lmn.Add(np);
                // When a name is given, the loop stops after the first matching script.
                if (usingProcedureName)
                {
                    break;
                }
            }

            return lmn;
        }

        /// <summary>
        /// Returns one row per script of the requested kind, with TableName, Properties and
        /// optionally Description and other: values. Disk scripts are taken first and embedded ones
        /// added after.
        /// </summary>
        ParameterList<ResultRow> GetScriptItems(CacheObjectKind whichType, String procedure)
        {
            // Tables and views come only from .rsd scripts whose methods parse to that kind.
            // Procedures come only from scripts that are not .rsd.
            bool tableOnly = !(whichType == CacheObjectKind.Procedure);   

            // cf holds uppercased names already taken from disk, so an embedded script with the
            // same base name is skipped.
            ParameterList<string> cf = new ParameterList<string>();
            ParameterList<ResultRow> lst = new ParameterList<ResultRow>();

            ParameterList<ResultRow> lmn = new ParameterList<ResultRow>();

            bool usingProcedureName = false;

            // Disk scripts are listed only when eu() is non-empty.
            if (!StringHelper.IsNullOrEmpty(this.W.eu()))
            {
                lmn = this.ListScriptFiles();
            }

            bool matched = false;
            usingProcedureName = !StringHelper.IsNullOrEmpty(procedure);
            
            for (int n = 0; n < lmn.Count(); n++)
            {
                ResultRow p = lmn.Get(n);
                String mu = this.GetBaseName(p.GetValue("rsb:filename"));
                if (usingProcedureName && !mu.ToLower().Equals(procedure.ToLower()))
                {
                    continue;
                }
                if (mu != null && this.W.er())
                {
                    mu = mu.ToUpper();
                }
                bool rsdFileOnly = ConnectionProxy.IsRsdFile(p.GetValue("rsb:filename"));
                String methods;
                if (tableOnly && rsdFileOnly)
                {
                    methods = p.GetValue("rsb:methods");
                    // An .rsd script with an invalid method list makes ParseMethods throw, and
                    // that exception leaves this method.
                    CacheObjectKind oc = ConnectionProxy.ParseMethods(methods);
                    if (whichType == oc)
                    {
                        cf.Add(mu.ToUpper());
                        ResultRow item = RowFactory.j();
                        item.SetValue("TableName", mu);
                        item.SetValue("Properties", p.GetValue("rsb:properties"));
                        item.SetValue("Description", p.GetValue("rsb:description"));
                        String [] names = p.cx("other:*");
                        foreach (String st in names)
                        {
                            item.SetValue(st, p.GetValue(st));
                        }
                        
                        lst.Add(item);
                    }
                }
                else if (!(tableOnly || rsdFileOnly))
                {
                    ResultRow item = RowFactory.j();
                    cf.Add(mu.ToUpper());
                    item.SetValue("TableName", mu);
                    item.SetValue("Properties", p.GetValue("rsb:properties"));
                    item.SetValue("Description", p.GetValue("rsb:description"));
                    String[] names = p.cx("other:*");
                    foreach (String st in names)
                    {
                        item.SetValue(st, p.GetValue(st));
                    }
                    lst.Add(item);
                }
                // With a name given, the first file whose base name matches ends the search and
                // skips the embedded scripts, even when that file was not of the requested kind.
                if (usingProcedureName)
                {
                    matched = true;
                    break;
                }
            }
            // Embedded scripts are added unless a named disk script was matched or
            // ExcludeEmbeddedSchemas is true.
            if (!(matched || this.W.o("ExcludeEmbeddedSchemas", false)))
            {
                String ConfigStr;
                ParameterList<ResultRow> eN = this.GetEmbeddedScripts(procedure);
                for (int n = 0; n < eN.Count(); n++)
                {
                    ConfigStr = eN.Get(n).GetValue("embeddedname");
                    String tableName = this.GetBaseName(ConfigStr);
                    if (tableName != null && this.W.er())
                    {
                        tableName = tableName.ToUpper();
                    }
                    if (cf.Contains(this.GetBaseName(ConfigStr.ToUpper())))
                    {
                        continue;
                    }
                    // Embedded scripts whose names start with "SYS_" are left out, mirroring the
                    // sys_ filter on disk files.
                    if (ConfigStr.ToUpper().StartsWith("SYS_"))
                    {
                        continue;
                    }
                    // The ".RSD" test is case-sensitive and relies on the uppercase extension
                    // appended in GetEmbeddedScripts.
                    if (tableOnly && ConfigStr.EndsWith(".RSD"))
                    {
                        ResultRow item = RowFactory.j();
                        String re = eN.Get(n).GetValue("info:methods");
                        CacheObjectKind cy = ConnectionProxy.ParseMethods(re);
                        if (whichType == cy)
                        {
                            cf.Add(this.GetBaseName(ConfigStr).ToUpper());
                            item.SetValue("TableName", tableName);
                            item.SetValue("Properties", eN.Get(n).GetValue("info:properties"));
                            lst.Add(item);
                        }
                    }
                    else if (!(tableOnly || ConfigStr.EndsWith(".RSD")))
                    {
                        ResultRow item = RowFactory.j();
                        cf.Add(this.GetBaseName(ConfigStr).ToUpper());
                        item.SetValue("TableName", tableName);
                        item.SetValue("Properties", eN.Get(n).GetValue("info:properties"));
                        lst.Add(item);
                    }
                }
            }
            return lst;
        }
    }
}
