using System;
namespace OAuthClient
{
    /// <summary>
    /// Parses an Intuit response into element nodes.
    /// </summary>
    internal class IntuitResponseParser : DataServiceConnector, IResponseHandler
    {
        private ValueMap reader = new ValueMap();
        
        /// <summary>
        /// The parsed element nodes.
        /// </summary>
        private NodeList<ElementNode> entries = new NodeList<ElementNode>();
        
        private string rootPath = "";
        
        private string entityName = "";
        
        private string currentElement = "";
        
        /// <summary>
        /// The path of the element.
        /// </summary>
        private string currentPath = "";
        
        private string text = "";
        
        private System.Exception error = null;
        
        

        /// <summary>
        /// The context is kept so that Parse failures can be reported against the caller's
        /// settings.
        /// </summary>
        public IntuitResponseParser(IRequestContext b)
        {
          Settings = b;
        }
        
        /// <summary>
        /// Parses the supplied XML.
        /// </summary>
        public void Parse(string b, string c, string e)
        {
            rootPath = b;
            entityName = c;
            // Namespaces are enabled so that element names may carry prefixes, which StripPrefix
            // removes when paths are built.
            reader.SetHandler(this);
            reader.SetValidate(false);
            reader.SetNamespaces(true);
            reader.Parse(e);
            
            // Errors raised inside callbacks are stored and rethrown here after the parse, and a
            // CacheException is kept as it is rather than wrapped.
            bool g = this.error == null;
            if (!g)
            {
                g = !(((object)this.error) is CacheException);
                if (!g)
                {
                    throw (CacheException) this.error;
                }

                throw new CacheException("xml", StringHelper.GetMessage(this.error));
            }
        }
        
        /// <summary>
        /// Called when the parser encounters character content.
        /// </summary>
        /// <param name="b">The read content.</param>
        public void HandleText(string b)
        {
            try
            {
                // Once an error is recorded, further text is ignored, so the first error is the
                // one reported.
                bool g = !(this.error == null);
                if (!g)
                {
                    g = (this.text == null);
                    if (!g)
                    {
                        // Text can arrive in several chunks, so it is accumulated, and the trimmed
                        // total is written to the node each time.
                        this.text += b;
                        g = this.entries.Size() <= 0;
                        if (!g)
                        {
                            // Text is attached only after at least one entity element exists, so
                            // content outside the entity is dropped.
                            this.SetNodeText(this.entries, rootPath + "/" + entityName, StringHelper.TrimText(this.text));
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                this.error = ex;
            }
        }
        
        
        
        public void OnWhitespace(string b)
        {
            
        }
        
        public void OnEvdefen(string b)
        {
            
        }
        
        
        
        /// <summary>
        /// Called when the parser encounters a parsing error.
        /// </summary>
        /// <param name="b">The error type.</param>
        /// <param name="c">The text for the error.</param>
        public void OnError(int b, string c)
        {
        }
        
        /// <summary>
        /// Called when the start tag of an element is hit.
        /// </summary>
        /// <param name="b">The contents of the tag.</param>
        /// <param name="c">The attributes for the start tag.</param>
        public void OnStartElementAttributes(string b, string[] c)
        {
            
        }

        public void OnEntityReference(string b)
        {
        }

        public void OnSkippedEntity(string b)
        {
        }

        public void OnProcessingInstruction(string b)
        {
        }
        
        public void OnAttribute(string b, string c)
        {
        }
        
        public void OnNamespace(string b, string c)
        {
        }
        
        /// <summary>
        /// Called when an element is found in the XML.
        /// </summary>
        /// <param name="b">The uri for the element.</param>
        /// <param name="c">The name of the element.</param>
        /// <param name="e">The path of the element.</param>
        /// <param name="g">True if the path contains attributes, false otherwise.</param>
        public void OnStartElement(string b, string c, string e, bool g)
        {
            // currentPath uses unprefixed names, so a:Name and Name give the same path.
            this.currentPath = this.currentPath + "/" + StripPrefix(e);
            string ns = this.reader.GetAttribute("refName");
            string nst = this.reader.GetAttribute("refType");
            
            this.currentElement = StripPrefix(e);
            
            // The trailing slash ensures that only elements nested inside the entity are recorded,
            // not the entity element itself or a sibling with a longer name.
            bool gb = this.currentPath.StartsWith(rootPath + "/" + entityName + "/");
            
            if (gb) {

                ElementNode r = new ElementNode(this.currentElement, "", ns, nst);
                r.isEmpty = this.IsEntityName(this.currentElement);

                // For example, with rootPath /IntuitResponse and entity Invoice, the path
                // /IntuitResponse/Invoice/Line/Amount gives the kind Line_Amount.
                int count = (rootPath + "/" + entityName + "/").Length;
                r.kind = StringHelper.Replace(StringHelper2.Substring(this.currentPath, count), "/", "_");
                                

                for (int i = 0; i < this.reader.AttributeCount(); i++)
                {
                    ElementNode rFld = new ElementNode();
                    rFld.name = this.reader.GetAttributeName(i);
                    // For attribute nodes, prefix holds the attribute value.
                    rFld.prefix = this.reader.GetAttributeValue(i);
                    r.attributes.Add(rFld);
                }

              
                // Direct children of the entity become top-level entries, and deeper elements are
                // placed under the most recent matching ancestor.
                if (this.currentPath.Equals(rootPath + "/" + entityName + "/" + this.currentElement))
                {
                    this.entries.Add(r);
                } else {
                     this.AddNode(this.entries, rootPath + "/" + entityName, r);
                }
            }
        }
        
        /// <summary>
        /// Called when the end of an element is hit.
        /// </summary>
        /// <param name="b">The uri for the element.</param>
        /// <param name="c">The name of the element.</param>
        /// <param name="e">The path of the element.</param>
        /// <param name="g">True if the path contains attributes, false otherwise.</param>
        public void OnEndElement(string b, string c, string e, bool g)
        {
            
            // A path with no slash is left as it is; each end tag removes one segment.
            bool h = (this.currentPath.Length > 0 && this.currentPath.LastIndexOf("/") > -1);
            if (h)
            {
                this.currentPath = StringHelper2.Substring(this.currentPath, 0, this.currentPath.LastIndexOf("/"));
            }
            
            // An ErrorDesc inside a RestResponse error is turned into the stored error and
            // rethrown by Parse.
            h = this.currentPath.Equals("/RestResponse/Error") && StripPrefix(e).Equals("ErrorDesc");
            if (h) {
                this.error = new CacheException("500", this.text);
            }
            // Text is reset at each end tag, so text is never carried across elements.
            this.text = "";
        }

        private void AddNode(NodeList<ElementNode> b, string c, ElementNode e)
        {
            bool g = b.Size() > 0;
            if (!g)
            {
                b.Add(e);
            } else {
                ElementNode r = b.Last();
                            
                // The slash positions match when the new element is at the same depth as the last
                // sibling, so it is appended beside that sibling.
                g = this.currentPath.LastIndexOf("/") == (c + "/" + r.name).LastIndexOf("/");
                if (g)
                {
                    b.Add(e);
                } else {
                                
                    // Otherwise the search goes into the last node when the current path lies
                    // beneath it; failing that, the element is appended at this level.
                    g = this.currentPath.StartsWith(c + "/" + r.name);
                    if (g)
                    {
                        AddNode(r.children, c + "/" + r.name, e);
                    } else {
                        b.Add(e);
                    }
                }
            }
        }

        private void SetNodeText(NodeList<ElementNode> b, string c, string e)
        {
            // Only the last node at each level is followed, because text always belongs to the
            // most recently opened element.
            ElementNode g = b.Last();
            c = c + "/" + g.name;
            bool h = !this.currentPath.Equals(c);
            if (!h)
            {
                g.prefix = e;
            } else {
                SetNodeText(g.children, c, e);
            }
        }

        /// <summary>
        /// Gets the name of the current element being parsed.  The namespace 
        /// prefix will be stripped if it exists.
        /// </summary>
        /// <param name="b">The name of the element.</param>
        /// <returns>The name of the element without the namespace prefix if it 
        /// exists, otherwise the original name string.</returns>
        private string StripPrefix(string b)
        {
            string ret;
            // Only the part after the first colon is kept, so a:b gives b.
            bool g = b.IndexOf(":") != -1;
            if (g)
            {
                ret = StringHelper2.Substring(b, b.IndexOf(":") + 1);
            } else {
                ret = b;
            }
            return ret;
        }

        public NodeList<ElementNode> GetEntries()
        {
            NodeList<ElementNode> ret = this.entries;
            return ret;
        }
    }
}
