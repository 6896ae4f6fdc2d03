/*
 * Fixed dialog that collects a username and a masked password. OK and Cancel close it through
 * DialogResult, and the caller reads both fields with GetUsername and GetPassword.
 */
namespace App.Records
{
	using System.Drawing;
	using System.Windows.Forms;
	internal sealed class UserSelectorForm : Form
	{
		public string GetUsername()
		{
			return this.usernameTextBox.Text;
		}
		public string GetPassword()
		{
			return this.passwordTextBox.Text;
		}
		public UserSelectorForm()
		{
			this.InitializeComponent();
		}
		private void InitializeComponent()
		{
			this.usernameLabel = new Label();
			this.passwordLabel = new Label();
			this.usernameTextBox = new TextBox();
			this.passwordTextBox = new TextBox();
			this.okButton = new Button();
			this.cancelButton = new Button();
			this.SuspendLayout();
			this.usernameLabel.AutoSize = true;
			this.usernameLabel.Location = new Point(12, 15);
			this.usernameLabel.Name = "lblUsername";
			this.usernameLabel.Size = new Size(58, 13);
			this.usernameLabel.TabIndex = 0;
			this.usernameLabel.Text = "Username:";
			this.passwordLabel.AutoSize = true;
			this.passwordLabel.Location = new Point(12, 41);
			this.passwordLabel.Name = "lblPassword";
			this.passwordLabel.Size = new Size(56, 13);
			this.passwordLabel.TabIndex = 1;
			this.passwordLabel.Text = "Password:";
			this.usernameTextBox.Anchor = (AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right);
			this.usernameTextBox.Location = new Point(76, 12);
			this.usernameTextBox.Name = "tbUsername";
			this.usernameTextBox.Size = new Size(226, 20);
			this.usernameTextBox.TabIndex = 0;
			this.passwordTextBox.Anchor = (AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right);
			this.passwordTextBox.Location = new Point(76, 38);
			this.passwordTextBox.Name = "tbPassword";
			this.passwordTextBox.PasswordChar = '*';
			this.passwordTextBox.Size = new Size(226, 20);
			this.passwordTextBox.TabIndex = 1;
			this.okButton.Anchor = (AnchorStyles.Top | AnchorStyles.Right);
			this.okButton.DialogResult = DialogResult.OK;
			this.okButton.Location = new Point(146, 64);
			this.okButton.Name = "bOK";
			this.okButton.Size = new Size(75, 23);
			this.okButton.TabIndex = 3;
			this.okButton.Text = "OK";
			this.cancelButton.Anchor = (AnchorStyles.Top | AnchorStyles.Right);
			this.cancelButton.DialogResult = DialogResult.Cancel;
			this.cancelButton.Location = new Point(227, 64);
			this.cancelButton.Name = "bCancel";
			this.cancelButton.Size = new Size(75, 23);
			this.cancelButton.TabIndex = 4;
			this.cancelButton.Text = "Cancel";
			base.AcceptButton = this.okButton;
			base.CancelButton = this.cancelButton;
			base.ClientSize = new Size(314, 99);
			base.Controls.Add(this.cancelButton);
			base.Controls.Add(this.okButton);
			base.Controls.Add(this.passwordTextBox);
			base.Controls.Add(this.usernameTextBox);
			base.Controls.Add(this.passwordLabel);
			base.Controls.Add(this.usernameLabel);
			base.FormBorderStyle = FormBorderStyle.FixedDialog;
			base.Name = "UserSelectorForm";
			base.StartPosition = FormStartPosition.CenterParent;
			this.Text = "Enter a Username and Password";
			this.ResumeLayout(false);
			this.PerformLayout();
		}
		private Label usernameLabel;
		private TextBox usernameTextBox;
		private TextBox passwordTextBox;
		private Button okButton;
		private Button cancelButton;
		private Label passwordLabel;
	}
}
