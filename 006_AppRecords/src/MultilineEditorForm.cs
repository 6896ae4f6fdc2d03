/*
 * Resizable dialog with one multiline, scrolling text box. The box is filled from the constructor
 * argument, and the caller reads it back with GetEnteredText after OK or Cancel closes the dialog.
 */
namespace App.Records
{
	using System.Drawing;
	using System.Windows.Forms;
	internal class MultilineEditorForm : Form
	{
		public MultilineEditorForm(string text)
		{
			this.InitializeComponent();
			this.SetEnteredText(text);
		}
		private void InitializeComponent()
		{
			this.textBox = new TextBox();
			this.okButton = new Button();
			this.cancelButton = new Button();
			this.SuspendLayout();
			this.textBox.Anchor = (AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right);
			this.textBox.Location = new Point(12, 12);
			this.textBox.Multiline = true;
			this.textBox.Name = "textBox1";
			this.textBox.ScrollBars = ScrollBars.Both;
			this.textBox.Size = new Size(518, 286);
			this.textBox.TabIndex = 0;
			this.okButton.Anchor = (AnchorStyles.Bottom | AnchorStyles.Right);
			this.okButton.DialogResult = DialogResult.OK;
			this.okButton.Location = new Point(374, 304);
			this.okButton.Name = "bOk";
			this.okButton.Size = new Size(75, 23);
			this.okButton.TabIndex = 1;
			this.okButton.Text = "Ok";
			this.cancelButton.Anchor = (AnchorStyles.Bottom | AnchorStyles.Right);
			this.cancelButton.DialogResult = DialogResult.Cancel;
			this.cancelButton.Location = new Point(455, 304);
			this.cancelButton.Name = "bCancel";
			this.cancelButton.Size = new Size(75, 23);
			this.cancelButton.TabIndex = 2;
			this.cancelButton.Text = "Cancel";
			base.ClientSize = new Size(542, 339);
			base.Controls.Add(this.cancelButton);
			base.Controls.Add(this.okButton);
			base.Controls.Add(this.textBox);
			base.Name = "MultilineEditorForm";
			this.Text = "Enter Data";
			this.ResumeLayout(false);
			this.PerformLayout();
		}
		public string GetEnteredText()
		{
			return this.textBox.Text;
		}
		public void SetEnteredText(string text)
		{
			this.textBox.Text = text;
		}
		private TextBox textBox;
		private Button okButton;
		private Button cancelButton;
	}
}
