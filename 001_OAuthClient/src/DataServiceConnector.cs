/*
 * Turns configured column lists and indexed properties into an indented XML body, and sends
 * requests through an OAuth-backed client. AddPath splits column paths on underscores into a tree
 * of ElementNode objects, where a node's prefix carries its value and its comment carries its
 * kind. Names ending in Aggregate are expanded into fixed column lists, and aggregate property
 * values are parsed and spliced in by ReplaceAggregate. MergeNodes folds existing entries or
 * property trees into the column tree after StripIndexSuffixes removes #n instance markers, and
 * WriteNodes serializes the result. ValidateAuthSettings must run before SendRequest, because it
 * creates RequestClient.
 */
using System;
using System.Collections.Generic;

namespace OAuthClient
{
    internal class DataServiceConnector
    {
        /// <summary>
        /// Option source read by the auth, column and aggregate builders; nothing in this class
        /// assigns it.
        /// </summary>
        protected internal IRequestContext Settings;

        /// <summary>
        /// Reads useoauth into UseOAuth only when the option is present, so an absent option keeps
        /// the field's current value. When b is true and OAuth is on, a token is required, and
        /// secret_key is also required if useoauth1 is true; a missing credential throws
        /// OperationNotFoundException. Both branches assign RequestClient.
        /// </summary>
        protected internal void ValidateAuthSettings(bool b)
        {
            string c, e;
            bool g;
            // h is reused as a negated test flag throughout; here it is true when useoauth is
            // blank.
            bool h = StringHelper.IsEmpty(Settings.GetOption("useoauth"));
            if (!h)
            {
                // The current UseOAuth is the default value handed to ToBool.
                this.UseOAuth = StringHelper.ToBool(Settings.GetOption("useoauth"), this.UseOAuth);
            }
            // h is false, so the credential checks run, only when validation is requested and
            // OAuth is enabled.
            h = !b || !this.UseOAuth;
            if (!h)
            {
                c = Settings.GetOption("token");
                e = Settings.GetOption("secret_key");
                g = StringHelper.ToBool(Settings.GetOption("useoauth1"), false);
                // The loader is built before the checks, so RequestClient is already assigned even
                // when a check below throws.
                RequestClient = new OAuthSettingsLoader(Settings);
                h = !g;
                if (!h)
                {
                    // With useoauth1 on, both credentials are needed; a token with a blank
                    // secret_key throws.
                    if (StringHelper.IsEmpty(c) || StringHelper.IsEmpty(e))
                    {
                        throw new OperationNotFoundException("A token/secret_key must be specified.");
                    }
                }
                else
                {
                    // Without useoauth1 only the token is checked, and secret_key may be blank.
                    if (StringHelper.IsEmpty(c))
                    {
                        throw new OperationNotFoundException("A token must be specified.");
                    }
                }
            }
            else
            {
                // With validation off or OAuth disabled, the loader is created with no credential
                // checks.
                RequestClient = new OAuthSettingsLoader(Settings);
            }
        }

        /// <summary>
        /// Tells whether a path segment names a repeating entity listed in EntityNames. A #suffix
        /// is dropped first, but only when # is not the first character, so Line#2 tests as Line.
        /// The comparison is exact and case-sensitive, so line or Lines gives false.
        /// </summary>
        protected internal bool IsEntityName(string b)
        {
            if (b.IndexOf("#") > 0)
            {
                b = StringHelper2.Substring(b, 0, b.IndexOf("#"));
            }
            bool c = false;
            string[] e = StringHelper2.Split(EntityNames, ",");
            for (int g = 0; g < e.Length; g++)
            {
                if (b.Equals(e[g]))
                {
                    c = true;
                    break;
                }
            }
            return c;
        }

        /// <summary>
        /// Expands an aggregate base name c into its fixed comma-separated column list, with every
        /// column prefixed by e. For example, c = Email and e = Primary_ gives
        /// Primary_Email_Id,Primary_Email_Address and so on through Primary_Email_Tag. Any other c
        /// returns an empty string.
        /// </summary>
        protected internal string BuildEntityColumns(string b, string c, string e)
        {
            string g = "";
            if (c.Equals("Address"))
            {
                g = e + "Address_Id," + e + "Address_Line1," + e + "Address_Line2," + e + "Address_Line3," + e + "Address_Line4," + e + "Address_Line5," + e + "Address_City," + e + "Address_Country," + e + "Address_CountryCode," + e + "Address_CountrySubDivisionCode," + e + "Address_PostalCode," + e + "Address_PostalCodeSuffix," + e + "Address_GeoCode," + e + "Address_DateLastVerified," + e + "Address_Default," + e + "Address_Tag";
            }
            else if (c.Equals("CustomField"))
            {
                g = e + "CustomField_DefinitionId," + e + "CustomField_Name";
            }
            else if (c.Equals("Email"))
            {
                g = e + "Email_Id," + e + "Email_Address," + e + "Email_DateLastVerified," + e + "Email_Default," + e + "Email_Tag";
            }
            else if (c.Equals("Phone"))
            {
                g = e + "Phone_Id," + e + "Phone_DeviceType," + e + "Phone_CountryCode," + e + "Phone_AreaCode," + e + "Phone_ExchangeCode," + e + "Phone_Extension," + e + "Phone_FreeFormNumber," + e + "Phone_PIN," + e + "Phone_DateLastVerified," + e + "Phone_Default," + e + "Phone_Tag";
            }
            else if (c.Equals("Offering"))
            {
                g = e + "Offering_OfferingId," + e + "Offering_OfferingName," + e + "Offering_ActivationDate," + e + "Offering_TrialExpiryDate," + e + "Offering_CancelationDate," + e + "Offering_Seats," + e + "Offering_SeatType";
            }
            else if (c.Equals("TaxLine"))
            {
                g = e + "TaxLine_Id," + e + "TaxLine_LineNum," + e + "TaxLine_Description," + e + "TaxLine_Amount," + e + "TaxLine_DetailType," + e + "TaxLine_CustomField_DefinitionId," + e + "TaxLine_CustomField_Name," + e + "TaxLine_TaxLineDetail_TaxRateRef," + e + "TaxLine_TaxLineDetail_PercentBased," + e + "TaxLine_TaxLineDetail_TaxPercent," + e + "TaxLine_TaxLineDetail_TaxInclusiveAmount," + e + "TaxLine_TaxLineDetail_OverrideDeltaAmount," + e + "TaxLine_TaxLineDetail_NetAmountTaxable";
            }
            else if (c.Equals("WebSite"))
            {
                g = e + "WebSite_Id," + e + "WebSite_URI," + e + "WebSite_DateLastVerified," + e + "WebSite_Default," + e + "WebSite_Tag";
            }
            return g;
        }

        /// <summary>
        /// Deep copy used by MergeNodes to stamp out one repeated entity per source row. Name,
        /// prefix, uri, value and isEmpty are copied, and children are cloned recursively, so
        /// merging into the copy leaves the template's children untouched. Attributes and comment
        /// are not copied by this method.
        /// </summary>
        private ElementNode CloneNode(ElementNode b)
        {
            ElementNode c = new ElementNode(b.name, b.prefix, b.uri, b.value);
            c.isEmpty = b.isEmpty;
            for (int e = 0; e < b.children.Count(); e++)
            {
                c.children.Add(CloneNode(b.children.GetAt(e)));
            }
            return c;
        }

        /// <summary>
        /// Merges source list c into target list b in place, matching nodes by name. Mode e = 0
        /// turns a run of same-named repeating source nodes into clones of the target template, one
        /// per source node. Mode e = 1 matches each repeating source node to an existing target by
        /// its first child's name and value. Non-repeating containers merge recursively, leaf
        /// values and kinds are copied over, and a source node with no same-named target is
        /// appended.
        /// </summary>
        private void MergeNodes(NodeList<ElementNode> b, NodeList<ElementNode> c, int e)
        {
            for (int g = 0; g < c.Count(); g++)
            {
                // h records whether any target node shares this source node's name; if none does,
                // the source node itself is appended below, not a copy.
                bool h = false;
                for (int i = 0; i < b.Count(); i++)
                {
                    // j is re-read on every inner pass because the mode-0 branch advances g.
                    ElementNode j = c.GetAt(g);
                    ElementNode n = b.GetAt(i);
                    if (!j.name.Equals(n.name))
                    {
                        continue;
                    }
                    h = true;
                    // A non-repeating node with content merges its children and attributes
                    // recursively. The prefix is carried over only for reference nodes, or when
                    // the source has a value and no kind.
                    if ((j.children.Count() > 0 || j.attributes.Count() > 0) && !j.isEmpty)
                    {
                        MergeNodes(n.children, j.children, e);
                        MergeNodes(n.attributes, j.attributes, e);
                        if (j.comment.Equals("reference"))
                        {
                            n.prefix = j.prefix;
                            n.comment = j.comment;
                        }
                        else if (StringHelper.IsEmpty(j.comment) && !StringHelper.IsEmpty(j.prefix))
                        {
                            n.prefix = j.prefix;
                        }
                        break;
                    }
                    if (j.children.Count() > 0 && j.isEmpty)
                    {
                        // Mode 0 merges each consecutive same-named source node into a fresh clone
                        // of target n and inserts it just before n, so n stays at index i as the
                        // template. With sources R1 and R2 and template T, the list becomes R1',
                        // R2', T.
                        if (e == 0)
                        {
                            while (j.name.Equals(n.name))
                            {
                                ElementNode r = CloneNode(n);
                                MergeNodes(r.children, j.children, e);
                                b.InsertAt(i++, r);
                                // Once the last source node is used, i is pushed to the end of b
                                // so the inner search loop ends too.
                                if (g + 1 < c.Count())
                                {
                                    g++;
                                }
                                else
                                {
                                    i = b.Count();
                                    break;
                                }
                                j = c.GetAt(g);
                            }
                        }
                        else if (e == 1)
                        {
                            // In mode 1, s is the source entry's first child; both its name and
                            // its prefix value must equal the candidate target's first child.
                            ElementNode s = j.children.ItemAt(0);
                            bool t = false;
                            // Walks forward through consecutive same-named target nodes until one
                            // matches on that first child.
                            while (j.name.Equals(n.name))
                            {
                                ElementNode u = n.children.ItemAt(0);
                                if (s.name.Equals(u.name) && s.prefix.Equals(u.prefix))
                                {
                                    MergeNodes(n.children, j.children, e);
                                    i = b.Count();
                                    t = true;
                                    break;
                                }
                                // Reaching the end of b without a match throws CacheException
                                // rather than adding a new entry.
                                if (i + 1 < b.Count())
                                {
                                    i++;
                                }
                                else
                                {
                                    throw new CacheException("500", "Unable to match Id " + s.prefix + " with an existing Id in QuickBooks!");
                                }
                                n = b.GetAt(i);
                            }
                            // t stays false only when the walk reached a target with a different
                            // name; the source node is then inserted at that position.
                            if (!t)
                            {
                                b.Insert(j, i++);
                            }
                        }
                    }
                    else
                    {
                        // For a leaf or childless node, the source value and kind overwrite the
                        // target's and the search stops.
                        n.prefix = j.prefix;
                        n.comment = j.comment;
                        break;
                    }
                }
                if (!h)
                {
                    b.Add(c.GetAt(g));
                }
            }
        }

        /// <summary>
        /// Recursively cuts every node name at #, children first, so Line#2 becomes Line; names
        /// with no # or with # at position 0 are kept. Callers run it on property trees after the
        /// suffix has kept separate instances apart and before MergeNodes matches by name.
        /// </summary>
        private void StripIndexSuffixes(NodeList<ElementNode> b)
        {
            for (int c = 0; c < b.Count(); c++)
            {
                ElementNode e = b.GetAt(c);
                StripIndexSuffixes(e.children);
                if (e.name.IndexOf("#") > 0)
                {
                    string g = e.name;
                    e.name = StringHelper2.Substring(g, 0, g.IndexOf("#"));
                }
            }
        }

        /// <summary>
        /// Walks segment list c down from list b, reusing a node whose name equals the segment (the
        /// last match wins when several do) and creating one otherwise. New nodes take kind g and
        /// are marked repeating when IsEntityName accepts the segment. Only the final node gets
        /// value e. For example, c = [BillAddr, City] with e = X yields BillAddr &gt; City holding
        /// X.
        /// </summary>
        private void AddPath(NodeList<ElementNode> b, string[] c, string e, string g)
        {
            // If c is empty, e lands on this detached node and b is unchanged.
            ElementNode h = new ElementNode();
            for (int i = 0; i < c.Length; i++)
            {
                h = new ElementNode();
                for (int j = 0; j < b.Count(); j++)
                {
                    if (c[i].Equals(b.GetAt(j).name))
                    {
                        h = b.GetAt(j);
                    }
                }
                // A blank name means no existing node matched this segment.
                if (StringHelper.IsEmpty(h.name))
                {
                    h = new ElementNode();
                    h.name = c[i];
                    h.isEmpty = IsEntityName(c[i]);
                    h.comment = g;
                    b.Add(h);
                }
                // With kind attr, the last segment goes into the parent's attributes, so
                // [CustomerRef, name] makes name an attribute of CustomerRef.
                if (g.Equals("attr") && i == c.Length - 2)
                {
                    b = h.attributes;
                }
                else
                {
                    b = h.children;
                }
            }
            h.prefix = e;
        }

        /// <summary>
        /// Builds the XML body starting from the existing entry held by parser b. The
        /// includecolumns tree is filled from b's entries in mode 0, and aggregate properties are
        /// spliced in from their parsed XML values. The remaining properties form a second tree
        /// that is merged in mode 1, so repeating entries are matched to existing ones by their
        /// first child.
        /// </summary>
        protected internal string BuildAggregateRequest(IntuitResponseParser b)
        {
            var c = new SchemaXmlBuilder();
            string[] e = StringHelper.Split(Settings.GetOption("includecolumns"), ",");
            var g = new SchemaXmlBuilder();
            for (int h = 0; h < e.Length; h++)
            {
                // A column such as Primary_EmailAggregate is cut to Primary_Email and split at its
                // last underscore into prefix Primary_ and base Email. It is then replaced by the
                // expanded list from BuildEntityColumns.
                if (e[h].EndsWith("Aggregate"))
                {
                    string i = e[h];
                    i = StringHelper2.Substring(i, 0, e[h].IndexOf("Aggregate"));
                    string j = "";
                    if (i.IndexOf("_") > 0)
                    {
                        j = StringHelper2.Substring(i, 0, i.LastIndexOf("_") + 1);
                        i = StringHelper2.Substring(i, i.LastIndexOf("_") + 1, i.Length);
                    }
                    e[h] = BuildEntityColumns(Settings.GetOption("entityname"), i, j);
                }
                g.Append(e[h] + ",");
            }
            // The joined string is re-split so every expanded column becomes its own path.
            e = StringHelper.Split(g.ToString(), ",");
            NodeList<ElementNode> n = new NodeList<ElementNode>();
            for (int h = 0; h < e.Length; h++)
            {
                AddPath(n, StringHelper.Split(e[h], "_"), "", "");
            }
            NodeList<ElementNode> r = b.GetEntries();
            // Existing entry values fill the column tree, and repeating entities are cloned once
            // per existing row.
            MergeNodes(n, r, 0);
            NodeList<ElementNode> s = new NodeList<ElementNode>();
            for (int h = 0; h < Settings.GetOptionCount("property"); h++)
            {
                string t = Settings.GetIndexedOption("property", h);
                string u = Settings.GetIndexedOption("propertyvalue", h);
                string x = Settings.GetIndexedOption("propertytype", h);
                // Aggregate properties carry an XML fragment that replaces a whole subtree instead
                // of setting a single value.
                if (x.ToUpper().Equals("AGGREGATE"))
                {
                    string z = t;
                    // Aggregate is removed and the name is split on underscores. The last segment
                    // renames each Row tag, and the earlier segments wrap the value, innermost
                    // first. For t = A_BAggregate and value <Row>..</Row>, the result is
                    // <Root><A><B>..</B></A></Root>.
                    if (t.IndexOf("Aggregate") > 0)
                    {
                        t = StringHelper2.Substring(t, 0, t.IndexOf("Aggregate"));
                        string[] ac = StringHelper.SplitChars(t, true, '_');
                        for (int ae = ac.Length - 1; ae > -1; ae--)
                        {
                            if (ae == ac.Length - 1)
                            {
                                z = ac[ae];
                            }
                            else
                            {
                                u = "<" + ac[ae] + ">" + u + "</" + ac[ae] + ">";
                            }
                        }
                    }
                    u = u.Replace("<Row>", "<" + z + ">");
                    u = u.Replace("</Row>", "</" + z + ">");
                    u = "<Root>" + u + "</Root>";
                    // Keeps only the last top-level node named t. Each earlier duplicate is
                    // removed when a later one is found, and ag steps back to match the shifted
                    // list. The survivor then has its children and value cleared.
                    int af = -1;
                    for (int ag = 0; ag < n.Count(); ag++)
                    {
                        ElementNode ah = n.GetAt(ag);
                        if (ah.name.Equals(t))
                        {
                            if (af > -1)
                            {
                                n.RemoveAt(af);
                                ag--;
                            }
                            af = ag;
                        }
                    }
                    if (af > -1)
                    {
                        ElementNode ah = n.GetAt(af);
                        ah.children.Clear();
                        ah.prefix = "";
                    }
                    // A fresh parser reads the wrapped fragment, and its entries replace the node
                    // at path t.
                    IntuitResponseParser ai = new IntuitResponseParser(Settings);
                    ai.Parse("", "Root", u);
                    NodeList<ElementNode> aj = ai.GetEntries();
                    ReplaceAggregate(n, aj, t);
                }
                // Each segment before # that is an entity name gets the text from # onward
                // appended, and the path built so far is added to s with kind aggregate, so every
                // instance gets its own node. Line#2_Amount yields node Line#2 with child Amount,
                // and t becomes that built path.
                if (t.IndexOf("#") > 0)
                {
                    string[] ak = StringHelper.Split(StringHelper2.Substring(t, 0, t.IndexOf("#")), "_");
                    string am = "";
                    for (int ag = 0; ag < ak.Length; ag++)
                    {
                        if (ag > 0)
                        {
                            am += "_";
                        }
                        am += ak[ag];
                        if (IsEntityName(ak[ag]))
                        {
                            am += StringHelper2.SubstringFrom(t, t.IndexOf("#"));
                            AddPath(s, StringHelper2.Split(am, "_"), "", "aggregate");
                        }
                    }
                    t = am;
                }
                // Ordinary properties set their value at the path, creating nodes whose kind is
                // the property type.
                if (!x.ToUpper().Equals("AGGREGATE"))
                {
                    AddPath(s, StringHelper2.Split(t, "_"), u, x);
                }
            }
            // Suffixes are cut only now, after instances were kept apart, before the mode-1 merge.
            StripIndexSuffixes(s);
            MergeNodes(n, s, 1);
            c.Append(WriteNodes(n, "    "));
            string an = c.ToString();
            return an;
        }

        /// <summary>
        /// Removes from b's entries the first top-level entry containing path e, split on
        /// underscores, that ends at a node whose value equals c. It then serializes what remains.
        /// Only that one entry is dropped, and if none matches, every entry is written.
        /// </summary>
        protected internal string FilterColumnXml(IntuitResponseParser b, string c, string e)
        {
            var g = new SchemaXmlBuilder();
            NodeList<ElementNode> h = b.GetEntries();
            string[] i = StringHelper.SplitPath(e, true, "_");
            for (int j = 0; j < h.Count(); j++)
            {
                if (MatchesPath(h.ItemAt(j), i, 0, c))
                {
                    h.Remove(j);
                    break;
                }
            }
            g.Append(WriteNodes(h, "    "));
            return g.ToString();
        }

        /// <summary>
        /// Depth-first match of path c from index e against node b. Every segment must equal the
        /// node name at its depth, and only the last node's prefix is compared with g. The child
        /// search stops at the first branch that matches.
        /// </summary>
        private bool MatchesPath(ElementNode b, string[] c, int e, string g)
        {
            bool h = false;
            if (c[e].Equals(b.name))
            {
                if (e == c.Length - 1)
                {
                    if (g.Equals(b.prefix))
                    {
                        h = true;
                    }
                }
                else
                {
                    for (int i = 0; i < b.children.Count() && !h; i++)
                    {
                        h = MatchesPath(b.children.ItemAt(i), c, e + 1, g);
                    }
                }
            }
            return h;
        }

        /// <summary>
        /// Builds the XML body from includecolumns and indexed properties alone, with no existing
        /// entry. Dotted columns become attribute paths, GUID values are trimmed and aggregate
        /// values are spliced in. The property tree is merged in mode 0, so repeated entries are
        /// cloned from templates rather than matched by first child.
        /// </summary>
        protected internal string BuildColumnXml()
        {
            var b = new SchemaXmlBuilder();
            string[] c = StringHelper.Split(Settings.GetOption("includecolumns"), ",");
            var e = new SchemaXmlBuilder();
            for (int g = 0; g < c.Length; g++)
            {
                if (c[g].EndsWith("Aggregate"))
                {
                    string h = c[g];
                    h = StringHelper2.Substring(h, 0, c[g].IndexOf("Aggregate"));
                    string i = "";
                    if (h.IndexOf("_") > 0)
                    {
                        i = StringHelper2.Substring(h, 0, h.LastIndexOf("_") + 1);
                        h = StringHelper2.Substring(h, h.LastIndexOf("_") + 1, h.Length);
                    }
                    c[g] = BuildEntityColumns(Settings.GetOption("entityname"), h, i);
                }
                e.Append(c[g] + ",");
            }
            c = StringHelper.Split(e.ToString(), ",");
            NodeList<ElementNode> j = new NodeList<ElementNode>();
            for (int g = 0; g < c.Length; g++)
            {
                string n = "";
                // A dot marks the last part as an attribute, so CustomerRef.name becomes path
                // CustomerRef_name with kind attr.
                if (c[g].Contains("."))
                {
                    n = "attr";
                    c[g] = c[g].Replace(".", "_");
                }
                AddPath(j, StringHelper.Split(c[g], "_"), "", n);
            }
            NodeList<ElementNode> r = new NodeList<ElementNode>();
            for (int g = 0; g < Settings.GetOptionCount("property"); g++)
            {
                string s = Settings.GetIndexedOption("property", g);
                string t = Settings.GetIndexedOption("propertyvalue", g);
                string u = Settings.GetIndexedOption("propertytype", g);
                // A GUID value keeps only the text before its first bar, so 12|Sample becomes 12.
                // A value with the bar at position 0 or at the end is kept whole.
                if (u.ToUpper().Equals("GUID"))
                {
                    if (t.IndexOf("|") > 0 && !t.EndsWith("|"))
                    {
                        t = StringHelper2.Substring(t, 0, t.IndexOf("|"));
                    }
                }
                else if (u.ToUpper().Equals("AGGREGATE"))
                {
                    // Unlike BuildAggregateRequest, this branch does no duplicate removal or
                    // clearing of the existing node before ReplaceAggregate.
                    if (s.IndexOf("Aggregate") > 0)
                    {
                        s = StringHelper2.Substring(s, 0, s.IndexOf("Aggregate"));
                    }
                    // Wrapping follows the same scheme as BuildAggregateRequest: the last segment
                    // renames Row, and the earlier segments wrap the value.
                    string x = s;
                    string[] z = StringHelper.SplitChars(s, true, '_');
                    for (int ac = z.Length - 1; ac > -1; ac--)
                    {
                        if (ac == z.Length - 1)
                        {
                            x = z[ac];
                        }
                        else
                        {
                            t = "<" + z[ac] + ">" + t + "</" + z[ac] + ">";
                        }
                    }
                    t = t.Replace("<Row>", "<" + x + ">");
                    t = t.Replace("</Row>", "</" + x + ">");
                    t = "<Root>" + t + "</Root>";
                    IntuitResponseParser ae = new IntuitResponseParser(Settings);
                    ae.Parse("", "Root", t);
                    NodeList<ElementNode> af = ae.GetEntries();
                    ReplaceAggregate(j, af, s);
                }
                // Indexed names are split into per-instance aggregate paths the same way as in
                // BuildAggregateRequest.
                if (s.IndexOf("#") > 0)
                {
                    string[] ag = StringHelper.Split(StringHelper2.Substring(s, 0, s.IndexOf("#")), "_");
                    string ah = "";
                    for (int ai = 0; ai < ag.Length; ai++)
                    {
                        if (ai > 0)
                        {
                            ah += "_";
                        }
                        ah += ag[ai];
                        if (IsEntityName(ag[ai]))
                        {
                            ah += StringHelper2.SubstringFrom(s, s.IndexOf("#"));
                            AddPath(r, StringHelper2.Split(ah, "_"), "", "aggregate");
                        }
                    }
                    s = ah;
                }
                if (!u.ToUpper().Equals("AGGREGATE"))
                {
                    AddPath(r, StringHelper2.Split(s, "_"), t, u);
                }
            }
            StripIndexSuffixes(r);
            // Mode 0 here means repeating property nodes are cloned from the column templates.
            MergeNodes(j, r, 0);
            b.Append(WriteNodes(j, "    "));
            string aj = b.ToString();
            return aj;
        }

        /// <summary>
        /// Serializes nodes to indented XML, adding two spaces per level. An attribute's prefix is
        /// its value. An element with a prefix is written on one line with its encoded text;
        /// otherwise its children go between the tags. An element with no value and no non-empty
        /// children is dropped entirely, attributes included, and a nameless node writes its
        /// content without tags.
        /// </summary>
        private string WriteNodes(NodeList<ElementNode> b, string c)
        {
            var e = new SchemaXmlBuilder();
            for (int g = 0; g < b.Count(); g++)
            {
                var h = new SchemaXmlBuilder();
                ElementNode i = b.GetAt(g);
                if (!StringHelper.IsEmpty(i.name))
                {
                    h.Append(c + "<" + i.name);
                    for (int j = 0; j < i.attributes.Count(); j++)
                    {
                        ElementNode n = i.attributes.GetAt(j);
                        h.Append(" " + n.name + "=\"" + StringHelper.XmlEncode(n.prefix) + "\"");
                    }
                    h.Append(">");
                }
                // A value takes precedence, so the children of a node that has a prefix are not
                // written.
                if (!StringHelper.IsEmpty(i.prefix))
                {
                    h.Append(StringHelper.XmlEncode(i.prefix));
                }
                else
                {
                    string r = WriteNodes(i.children, c + "  ");
                    if (!StringHelper.IsEmpty(r))
                    {
                        h.Append("\r\n" + r + c);
                    }
                    else
                    {
                        // Discards the opening tag so the empty element and its attributes vanish
                        // from the output.
                        h = new SchemaXmlBuilder();
                    }
                }
                if (!StringHelper.IsEmpty(i.name) && h.GetLength() > 0)
                {
                    h.Append("</" + i.name + ">\r\n");
                }
                e.Append(h);
            }
            string s = e.ToString();
            return s;
        }

        /// <summary>
        /// Replaces the node at underscore path e in list b with the nodes of parsed list c. The
        /// first segment is looked up in both lists, and the search descends into both children
        /// lists until one segment remains. There the first matching node in b is removed and the
        /// nodes of c are inserted in its place, in order. For A_B, the B under A in b is replaced
        /// by the children of A in c.
        /// </summary>
        private void ReplaceAggregate(NodeList<ElementNode> b, NodeList<ElementNode> c, string e)
        {
            bool g = false;
            NodeList<ElementNode> h = null, i = null;
            string j = e;
            int n;
            ElementNode r;
            if (e.IndexOf("_") > 0)
            {
                j = StringHelper2.Substring(e, 0, e.IndexOf("_"));
                e = StringHelper2.Substring(e, e.IndexOf("_") + 1, e.Length);
            }
            else
            {
                j = e;
                e = "";
            }
            for (n = 0; n < b.Count(); n++)
            {
                r = b.GetAt(n);
                if (j.Equals(r.name))
                {
                    if (e.Equals(""))
                    {
                        b.RemoveAt(n);
                        for (int s = 0; s < c.Count(); s++)
                        {
                            b.InsertAt(n++, c.GetAt(s));
                        }
                    }
                    else
                    {
                        h = r.children;
                    }
                    g = true;
                    break;
                }
            }
            if (!e.Equals("") && g)
            {
                g = false;
                for (n = 0; n < c.Count(); n++)
                {
                    r = c.GetAt(n);
                    if (j.Equals(r.name))
                    {
                        i = r.children;
                    }
                }
            }
            if (h != null && i != null)
            {
                g = true;
                ReplaceAggregate(h, i, e);
            }
            // A segment missing from b, or from c below the top level, ends here with
            // OperationNotFoundException.
            if (!g)
            {
                throw new OperationNotFoundException("Unable to recognize Aggregate column. Please verify that the scheme fits the QuickBooks Online model.");
            }
        }

        /// <summary>
        /// Sends through RequestClient, which ValidateAuthSettings must have set. A response
        /// containing &gt;&lt;Fault has its error message extracted using the configured message
        /// and code paths. A non-empty message is thrown as OperationNotFoundException, while a
        /// fault with no extractable message is returned like a normal response.
        /// </summary>
        protected internal string SendRequest(HttpSession b, string c, string e, ProviderParameter g, string h, string i, bool j)
        {
            string n = "";
            n = RequestClient.SendRequest(b, c, e, g, h, i, j);
            if (n.IndexOf("><Fault") > -1)
            {
                string r = FaultParser.GetErrorMessage(n, "XML", "", "", StringHelper.ToPathList(FaultPaths.ErrorMessagePaths), StringHelper.ToPathList(FaultPaths.ErrorCodePaths), null);
                if (!StringHelper.IsEmpty(r))
                {
                    throw new OperationNotFoundException(r);
                }
            }
            return n;
        }

        /// <summary>
        /// Returns the connectionid option only when the option read first converts to true;
        /// otherwise the result is null.
        /// </summary>
        protected internal static string GetConnectionId(IRequestContext b)
        {
            string c = null;
            if (StringHelper.ToBool(b.GetOption(""), false))
            {
                c = b.GetOption("connectionid");
            }
            return c;
        }

        /// <summary>
        /// Returns -1 unless a subclass overrides it.
        /// </summary>
        protected internal virtual int GetMaxRecords()
        {
            int b = -1;
            return b;
        }

        /// <summary>
        /// Null until ValidateAuthSettings assigns it; SendRequest calls through it.
        /// </summary>
        protected internal OAuthSettingsLoader RequestClient = null;
        protected internal ValueMap ColumnLookup = new ValueMap();
        /// <summary>
        /// Stays true unless the useoauth option converts to false.
        /// </summary>
        protected internal bool UseOAuth = true;
        /// <summary>
        /// Names IsEntityName accepts as repeating entities. Matching is exact, so entries must
        /// stay comma-separated without spaces.
        /// </summary>
        protected internal static string EntityNames = "AppliedTo,CustomField,Email,Line,LinkedTxn,Offering,Phone,TaxLine,WebSite,TaxRateDetail,ItemGroupLine,AttachableRef";
        /// <summary>
        /// Authentication parameter descriptors as input elements with name and desc, plus optional
        /// source or style attributes.
        /// </summary>
        public static string AuthParameterXml = "<input name='user' desc='The user name to authenticate with. Either user/password or token/secret_key must be specified.' source='twitter_user'/><input name='password' style='password' desc='The password to authenticate with. Either user/password or token/secret_key must be specified.' source='twitter_password' /><input name='token' desc='The XAuth Token. Get from Auth Ops. Either user/password or token/secret_key must be specified.'  source='twitter_token'/><input name='oauth_client_id' desc='The consumer key for your twitter app.'/><input name='oauth_client_secret' desc='The consumer secret key for your twitter app.'/>";
        /// <summary>
        /// realmid is marked required, and objectid# is declared as an indexed parameter.
        /// </summary>
        public static string CompanyParameterXml = "<input name='realmid' desc='The RealmId of the company file being used.' required='true' /><input name='usesandbox' desc='A boolean indicating if you are using a sandbox account or not.' default='false' /><input name='objectid#' desc=\"The Id of the object being used. This may be an array of objectid's if used with a SELECT statement.\" />";
        /// <summary>
        /// Connection parameters, several carrying default or allowed values attributes.
        /// </summary>
        public static string ConnectionParameterXml = "<input name='recordtofile' desc='A file to record all http traffic to.' /><input name='sslmode'            desc='The SSL mode to use while connecting to your server.' default='NONE' values='NONE,IMPLICIT,EXPLICIT,AUTO' /><input name='timeout'           desc='The timeout, in seconds, for the operation to complete. Zero (0) means no timeout.' default='60' /><input name='proxy_server'      desc='The IP address or host name of the proxy server used for the request.' source='proxy_server' /><input name='proxy_auto'        desc='Whether or not the proxy should be detected from Windows system settings. This takes precedence over other proxy settings and is not available in Java.' source='proxy_auto' value='TRUE,FALSE' default='FALSE' /><input name='proxy_port'        desc='The port number of the proxy server.' source='proxy_port' /><input name='proxy_user'        desc='The user Id used to authenticate with the proxy server.' source='proxy_user' /><input name='proxy_password'    desc='The password used to authenticate with the proxy server.' source='proxy_password' /><input name='proxy_authscheme'  desc='The authentication scheme of the proxy server.'  values='BASIC, DIGEST, PROPRIETARY, NONE, NTLM' def='BASIC' /><input name='proxy_authtoken'   desc='The proxy authentication token.' /><input name='proxy_ssltype'     desc='The SSL type of the proxy server.'  values='AUTO, ALWAYS, NEVER, TUNNEL' def='AUTO'/><input name='firewall_server'   desc='The IP address or host name of the firewall.' source='firewall_host' /><input name='firewall_port'     desc='The port number of the firewall.' source='firewall_port' /><input name='firewall_user'     desc='The user Id used to authenticate with the firewall.' source='firewall_user' /><input name='firewall_password' desc='The password used to authenticate with the firewall.' source='firewall_password' /><input name='firewall_type'     desc='The type of the firewall.' values='NONE,TUNNEL,SOCKS4,SOCKS5' source='firewall_type' default='NONE'/><input name='sslcert'           desc='The SSL certificate to be accepted from the server. Any other certificate will be rejected. This can take the form of a full PEM certificate, the path to a file containing the certificate, the public key, the MD5 thumbprint, or the SHA-1 thumbprint. If not specified any valid certificate will be accepted.' def='TRUSTED'/><input name='logfile'           desc='The file where exchanged/transferred data is logged.'/><input name='verbosity'      desc='An integer describing the level of logging detail to use.'/><input name='collectionidname'     desc='The primary key name to use when outputting a nested collection.'/>";
        /// <summary>
        /// Query parameters; includecolumns is the list read by BuildColumnXml and
        /// BuildAggregateRequest.
        /// </summary>
        public static string QueryParameterXml = "<input name='cdcasof' desc='A datetime to retrieve only elements that have been created or updated via the Data Service since the specified time. This date does not apply to elements created or updated via QuickBooks Desktop since the time.'/><input name='includecolumns' desc='A comma separated list of the columns that should be included in the response. These fields are case sensitive, although _s may be used in place of /s.'/><input name='chunksize' desc='The maximum number of results per page.' default='500'/><input name='objecttype' desc='The type of object being requested.' values='IPPEntity, IPPTransaction, IPPLineItem'/>";
    }
}
