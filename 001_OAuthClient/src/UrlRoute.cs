namespace OAuthClient {

  /// <summary>
  /// A simple class to model an entity and return a name object
  /// </summary>
  internal sealed class UrlRoute
  {
    /// <summary>
    /// Returns the name value
    /// </summary>
    public string Path = "";

    /// <summary>
    /// Returns the Id value
    /// </summary>
    public string Label = "";

    /// <summary>
    /// Returns the URI value
    /// </summary>
    public string Prefix = "";

    /// <summary>
    /// Returns the Alias name value
    /// </summary>
    public string Location = "";

    /// <summary>
    /// Returns a default model
    /// </summary>
    public UrlRoute() {
      this.Path = "";
      this.Label = "";
      this.Prefix = "";
      this.Location = "";
    }

    /// <summary>
    /// Creates a model with the specified name
    /// </summary>
    /// <param name="name">name attribute</param>
    public UrlRoute(string name) {
      this.Path = name;
      this.Label = "";
      this.Prefix = "";
      // Location is set to the same text as Path, so Matches accepts the name through either
      // field.
      this.Location = name;
    }

    /// <summary>
    /// Creates a model with all the supplied attributes
    /// </summary>
    /// <param name="name">name</param>
    /// <param name="id">id</param>
    /// <param name="uri">uri</param>
    /// <param name="alias">alias</param>
    public UrlRoute(string id, string name, string uri, string alias) {
      this.Path = name;
      this.Label = id;
      this.Prefix = uri;
      this.Location = alias;
    }


    /// <summary>
    /// Returns the name for this token
    /// </summary>
    /// <returns>string name</returns>
    public string BuildPath() {
      string str = this.Path;
      // A slash is inserted only when Prefix is non-empty and lacks a trailing one. Prefix "api"
      // with Path "items" gives "api/items", "api/" gives "api/items", and an empty Prefix returns
      // Path unchanged. Prefix must not be null, because its Length is read.
      if(this.Prefix.Length > 0 && !this.Prefix.EndsWith ("/")) {
        str = "/" + str;
      }
      return this.Prefix + str;
    }

    /// <summary>
    /// Returns true if the supplied value matches the name, alias or uri
    /// </summary>
    /// <returns>bool true or false</returns>
    public bool Matches(string value) {
      // The checks short-circuit from left to right, so BuildPath runs only when neither Location
      // nor Path matched. The full path is passed as the second argument, not the first.
      return StringHelper2.EqualsIgnoreCase (this.Location, value) || StringHelper2.EqualsIgnoreCase (this.Path, value) || StringHelper2.EqualsIgnoreCase (value, this.BuildPath ());
    }

  } //class

} //namespace
