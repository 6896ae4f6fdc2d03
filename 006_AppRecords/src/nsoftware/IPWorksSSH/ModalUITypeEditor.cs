using System;
using System.Drawing.Design;
using System.ComponentModel;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using System.Security.Permissions;

namespace nsoftware.IPWorksSSH {
  /// <summary>
  /// Subclasses supply the dialog and the way to read a result from it.
  /// </summary>
  internal abstract class ModalUITypeEditor : UITypeEditor {
    /// <summary>
    /// Creates a modal dialog for the given value.
    /// </summary>
    protected abstract Form CreateForm(object value);

    /// <summary>
    /// Returns the value from the given form.
    /// </summary>
    protected abstract object GetValue(Form form);

    /// <summary>
    /// Indicates that this is a modal editor.
    /// </summary>
    [SecurityPermission(SecurityAction.LinkDemand)]
    public override UITypeEditorEditStyle GetEditStyle(ITypeDescriptorContext context) {
      // Modal only with a real instance; otherwise the base style applies.
      if((context != null) && context.Instance != null) {
        return UITypeEditorEditStyle.Modal;
      }
      return base.GetEditStyle(context);
    }
    /// <summary>
    /// Presents the form as a modal dialog.
    /// </summary>
    [SecurityPermission(SecurityAction.LinkDemand)]
    public override object EditValue(ITypeDescriptorContext context, IServiceProvider provider, object value) {
      // Without a context instance or a provider, the value comes back unchanged.
      if((context != null) && (context.Instance != null) && (provider != null)) {
        IWindowsFormsEditorService wfes = (IWindowsFormsEditorService)provider.GetService(typeof(IWindowsFormsEditorService));
        // The form is built before the service check, so it is created even if no dialog is shown.
        Form form = CreateForm(value);
        if(wfes != null && form != null) {
          // Any result other than OK keeps the incoming value.
          if(wfes.ShowDialog(form) == DialogResult.OK) {
            value = GetValue(form);
          }
        }
      }
      return value;
    }
  }

  internal sealed class CertificateUITypeEditor : ModalUITypeEditor {
    protected override Form CreateForm(object value) {
      // The value must be a Certificate or null, or the cast throws.
      return new CertificateSelectorForm((Certificate)value);
    }
    protected override object GetValue(Form form) {
      // Called only after OK, so the form is always a CertificateSelectorForm.
      return ((CertificateSelectorForm)form).Cert;
    }
  }
}
