/*
 * Fixed-size dialog that asks for a password. OK and Cancel close it through DialogResult and are
 * bound to Enter and Escape by AcceptButton and CancelButton. The caller checks the result and
 * reads the text with GetPassword.
 */
using System;
namespace App.Records
{
	using System.ComponentModel;
	using System.Drawing;
	using System.Windows.Forms;
	internal class LoadCertificateForm : Form
	{
		public LoadCertificateForm()
		{
			this.InitializeComponent();
		}
		public string GetPassword()
		{
			return this.passwordTextBox.Text;
		}
		/// <summary>
		/// Setting PasswordChar to '\0' shows the typed text plainly, and '*' masks it again.
		/// </summary>
		private void OnShowPasswordChanged(object sender, EventArgs e)
		{
			if (this.showPasswordCheckBox.Checked)
				this.passwordTextBox.PasswordChar = '\0';
			else
				this.passwordTextBox.PasswordChar = '*';
		}
		protected override void Dispose(bool disposing)
		{
			if ((new bool[]
			{
				disposing && this.components != null
			})[0])
			{
				this.components.Dispose();
			}
			base.Dispose(disposing);
		}
		private void InitializeComponent()
		{
			this.okButton = new Button();
			this.cancelButton = new Button();
			this.passwordTextBox = new TextBox();
			this.passwordLabel = new Label();
			this.showPasswordCheckBox = new CheckBox();
			this.SuspendLayout();
			this.okButton.DialogResult = DialogResult.OK;
			this.okButton.Location = new System.Drawing.Point(260, 38);
			this.okButton.Name = "btnOK";
			this.okButton.Size = new System.Drawing.Size(75, 23);
			this.okButton.TabIndex = 3;
			this.okButton.Text = "&OK";
			this.okButton.UseVisualStyleBackColor = true;
			this.cancelButton.DialogResult = DialogResult.Cancel;
			this.cancelButton.Location = new System.Drawing.Point(341, 38);
			this.cancelButton.Name = "btnCancel";
			this.cancelButton.Size = new System.Drawing.Size(75, 23);
			this.cancelButton.TabIndex = 4;
			this.cancelButton.Text = "&Cancel";
			this.cancelButton.UseVisualStyleBackColor = true;
			this.passwordTextBox.Location = new System.Drawing.Point(74, 12);
			this.passwordTextBox.Name = "txtPassword";
			this.passwordTextBox.Size = new System.Drawing.Size(342, 20);
			this.passwordTextBox.TabIndex = 1;
			this.passwordTextBox.PasswordChar = '*';
			this.passwordLabel.AutoSize = true;
			this.passwordLabel.Location = new System.Drawing.Point(12, 15);
			this.passwordLabel.Name = "label1";
			this.passwordLabel.Size = new System.Drawing.Size(56, 13);
			this.passwordLabel.TabIndex = 0;
			this.passwordLabel.Text = "&Password:";
			this.showPasswordCheckBox.AutoSize = true;
			this.showPasswordCheckBox.Location = new System.Drawing.Point(15, 38);
			this.showPasswordCheckBox.Name = "chbShowPassword";
			this.showPasswordCheckBox.Size = new System.Drawing.Size(102, 17);
			this.showPasswordCheckBox.TabIndex = 2;
			this.showPasswordCheckBox.Text = "&Show Password";
			this.showPasswordCheckBox.UseVisualStyleBackColor = true;
			this.showPasswordCheckBox.CheckedChanged += new EventHandler(this.OnShowPasswordChanged);
			base.AcceptButton = this.okButton;
			this.AutoScaleDimensions = new SizeF(6f, 13f);
			this.AutoScaleMode = AutoScaleMode.Font;
			base.CancelButton = this.cancelButton;
			base.ClientSize = new Size(428, 73);
			base.Controls.Add(this.showPasswordCheckBox);
			base.Controls.Add(this.passwordLabel);
			base.Controls.Add(this.passwordTextBox);
			base.Controls.Add(this.cancelButton);
			base.Controls.Add(this.okButton);
			base.FormBorderStyle = FormBorderStyle.FixedDialog;
			base.Name = "LoadCertificateForm";
			base.StartPosition = FormStartPosition.CenterParent;
			this.Text = "Enter Password";
			this.ResumeLayout(false);
			this.PerformLayout();
		}
		private Button okButton;
		private Button cancelButton;
		private TextBox passwordTextBox;
		private Label passwordLabel;
		private CheckBox showPasswordCheckBox;
		private IContainer components = null;
	}
}
