/*
 * Builds a product-page URL from a serial, a code letter and a node id, opens it through
 * Process.Start, and returns a fixed product description string as the edited value.
 */
using System;
using System.Drawing.Design;
using System.ComponentModel;
using System.Windows.Forms;
using System.Diagnostics;

namespace App.Records {
  [System.Runtime.InteropServices.ComVisible(false)]
  public class ProductInfoEditor : UITypeEditor {
    public override UITypeEditorEditStyle GetEditStyle(ITypeDescriptorContext context) {
      if((context != null) && context.Instance != null) {
        return UITypeEditorEditStyle.Modal;
      }
      return base.GetEditStyle(context);
    }

    // Opens the product information page and returns the product description.
    public object OpenProductPage(int productId, ITypeDescriptorContext context, IServiceProvider provider, object value) {
      int codeIndex = 0;
      string serial = null;
      // Any exception is swallowed, leaving serial null and codeIndex 0, so the URL still gets
      // built with an empty sno value and code 'A'.
      try {
        serial = LicenseKeyProvider.u(productId, null, ref codeIndex, ref serial, false);
      }
      catch (Exception) { }

      // Maps codeIndex to an uppercase letter: 0 gives 'A', 2 gives 67, 'C'.
      char code = (char)(65 + codeIndex);

      string url = "http://www.vendor-site.example/about/?prod=IHN9A";
      url += "&code=" + code + "&bld=5073&nodeid=" + NodeIdProvider.H() + "&sno=" + serial;

      Process.Start(url);
      return "IP*Works! SSH V9 [Build 5073]";
    }
  }
}
