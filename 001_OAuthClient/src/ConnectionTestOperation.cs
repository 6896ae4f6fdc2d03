namespace OAuthClient
{
  /// <summary>
  /// Tests a QuickBooks IPP connection.
  /// </summary>
  internal class ConnectionTestOperation : OperationBase, IOperation
  {
    /// <summary>
    /// Test the connection. We try to get some values from the CompanyInfo entity.
    /// </summary>
    /// <param name="a"></param>
    public void Execute(IRequestContext a)
    {
      // Output values double as script inputs, so the OAuth settings and error paths are written
      // there before the call.
      this.contextValues = a.GetOutput();
      StringHelper.SetErrorPaths(this.contextValues, FaultPaths.ErrorMessagePaths, FaultPaths.ErrorCodePaths);

      BaseDataConnection b = (BaseDataConnection)a.GetObject("connection");
      OAuthConnectionBuilder.ApplyOAuthSettings(this.contextValues, b);

      if (StringHelper.IsNullOrEmpty(this.contextValues.Get("companyid")))
      {
        throw SettingsLookup.CreateService("500", "The CompanyID must be specified in order to communicate with QuickBooks Online.");
      }

      // Don't keep track of callback URL.
      this.contextValues.Set("callbackurl", "");
      this.contextValues.Set("authmode", "");

      // Test with CompanyInfo.
      this.contextValues.Set("entityname", "CompanyInfo");
      this.contextValues.Set("query", "SELECT * FROM CompanyInfo");

      // Call.
      string c = "qbippGetObject";
      ((IRequestHandler)a).ExecuteTest(OperationBase.Scripts.GetScript(c), this.contextValues);
    }

    /// <summary>
    /// Obtain documentation on this method.
    /// </summary>
    /// <returns></returns>
    public string GetXmlDescription()
    {
      SchemaXmlBuilder a = new SchemaXmlBuilder();
      a.Append("<rsb:info" +
        "                     desc='Test the connection to see if we can communicate with QuickBooks IPP.'>");
      a.Append("<output name='success'        desc='Whether the test was successful or not.' />");
      a.Append("</rsb:info>");
      return a.ToString();
    }
  }
}
