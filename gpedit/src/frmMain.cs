/*
 * A form that edits machine-wide settings stored as values under one registry key in HKLM. OnLoad
 * calls LoadPolicy, which reads each value into a radio group, check box or number box. Apply
 * calls SavePolicy, which writes the controls back to the same key and creates the key if it is
 * missing. No fields hold policy state, so the controls carry the settings from load to save. Each
 * radio group maps Enable and Disable to DWORD 1 and 0, and maps Not configured to a deleted
 * value.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Diagnostics;
using System.Text;
using System.Windows.Forms;
using Microsoft.Win32;

namespace gpedit
{
	/// <summary>
	/// Editor for the machine-wide policy values under one HKLM key. Each setting is loaded into
	/// the form at startup and written back when Apply is clicked.
	/// </summary>
	public class frmMain : System.Windows.Forms.Form
	{
		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.IContainer components;
		
		#region <Automatically Generated>

		private System.Windows.Forms.TabControl TabControl;
		private System.Windows.Forms.TabPage tabAutoUpdate;
		private System.Windows.Forms.TabPage tabMasterPassword;
		private System.Windows.Forms.Button btnApply;
		private System.Windows.Forms.Button btnClose;
		private System.Windows.Forms.Button btnHelp;
		private System.Windows.Forms.GroupBox grpAutoUpdateExplain;
		private System.Windows.Forms.TextBox txtAutoUpdateExplain;
		private System.Windows.Forms.GroupBox grpAutoUpdate;
		/// <summary>
		/// The three buttons share grpAutoUpdate, so checking one clears the others. The designer
		/// checks none of them, so one is checked only once LoadPolicy reaches this setting.
		/// </summary>
		private System.Windows.Forms.RadioButton rbAutoUpdateNotConfigured;
		private System.Windows.Forms.RadioButton rbAutoUpdateDisable;
		private System.Windows.Forms.RadioButton rbAutoUpdateEnable;
		private System.Windows.Forms.GroupBox grpMasterPassword;
		private System.Windows.Forms.CheckBox chkMasterPasswordEnforceComplexity;
		private System.Windows.Forms.Label lblMasterPasswordMinLengthUnits;
		private System.Windows.Forms.NumericUpDown numMasterPasswordMinLength;
		private System.Windows.Forms.Label lblMasterPasswordMinLength;
		private System.Windows.Forms.CheckBox chkMasterPasswordRequireSecurityCode;
		private System.Windows.Forms.GroupBox grpMasterPasswordExplain;
		private System.Windows.Forms.TextBox txtMasterPasswordExplain;
		private System.Windows.Forms.TabPage tabLogging;
		private System.Windows.Forms.GroupBox grpLoggingEnable;
		private System.Windows.Forms.RadioButton rbLoggingNotConfigured;
		private System.Windows.Forms.RadioButton rbLoggingDisable;
		private System.Windows.Forms.RadioButton rbLoggingEnable;
		private System.Windows.Forms.GroupBox grpLoggingExplain;
		/// <summary>
		/// Read-only explain text for the Logging page, loaded from the form's resources.
		/// </summary>
		private System.Windows.Forms.TextBox textBox1;
		private System.Windows.Forms.CheckBox chkLoggingAllowView;

		#endregion

		public frmMain()
		{
			InitializeComponent();
		}

		protected override void OnLoad(EventArgs e)
		{
			base.OnLoad(e);

			// Runs after base.OnLoad has raised the Load event and before the user can press
			// Apply.
			LoadPolicy();
		}

		private void LoadPolicy()
		{
			RegistryKey key = null;

			try
			{
				// Opened read-only. If the key does not exist, OpenSubKey returns null instead of
				// throwing.
				key = Registry.LocalMachine.OpenSubKey(@"SOFTWARE\Regex Software\Password Vault 5\Group Policy");

				// With no policy key, every radio group shows Not configured. The view-log box is
				// checked to match the default used when only AllowViewLog is missing. Other
				// controls keep their designer values.
				if (key == null) { rbAutoUpdateNotConfigured.Checked = true; rbLoggingNotConfigured.Checked = true; chkLoggingAllowView.Checked = true; return; }
				
				object value = key.GetValue("AutoUpdate");

				// Any nonzero number, such as 5, selects Enable, and only 0 selects Disable. A
				// string value is parsed, and a non-numeric one throws FormatException into the
				// catch below.
				if (value == null) { rbAutoUpdateNotConfigured.Checked = true; }
				else { if (Convert.ToInt32(value) == 0) rbAutoUpdateDisable.Checked = true; else rbAutoUpdateEnable.Checked = true; }

				// A stored 12 shows 12. A stored 60 is above the control's Maximum of 50, so
				// setting Value throws, and the catch below reports it.
				value = key.GetValue("PasswordMinLength");

				// Only stored lengths above 8 are shown. A missing value, or one of 8 or less,
				// shows 8, which is the control's Minimum.
				if ((value != null) && (Convert.ToInt32(value) > 8)) numMasterPasswordMinLength.Value = Convert.ToInt32(value); 
				else numMasterPasswordMinLength.Value = 8;

				value = key.GetValue("PasswordComplexityEnforced");

				// A missing value shows unchecked, which is the same state SavePolicy writes as 0.
				if (value == null) { chkMasterPasswordEnforceComplexity.Checked = false; }
				else { chkMasterPasswordEnforceComplexity.Checked = Convert.ToInt32(value) != 0; }

				value = key.GetValue("SecurityCodeRequired");

				if (value == null) { chkMasterPasswordRequireSecurityCode.Checked = false; }
				else { chkMasterPasswordRequireSecurityCode.Checked = Convert.ToInt32(value) != 0; }

				value = key.GetValue("LoggingEnabled");
					
				if (value == null) { rbLoggingNotConfigured.Checked = true; }
				else { if (Convert.ToInt32(value) == 0) rbLoggingDisable.Checked = true; else rbLoggingEnable.Checked = true; }

				value = key.GetValue("AllowViewLog");

				// Unlike the two password boxes, a missing value here defaults to checked.
				if (value == null) { chkLoggingAllowView.Checked = true; }
				else { chkLoggingAllowView.Checked = Convert.ToInt32(value) != 0; }
			}
			catch (Exception x)
			{
				// Controls set before the failure keep their loaded values. Later controls keep
				// whatever they showed before.
				MessageBox.Show("An error occurred while loading policies from the registry:" + Environment.NewLine + Environment.NewLine
				    + x.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error);
			}
			finally
			{
				// Also runs after the early return, when key may still be null.
				if (key != null) key.Close();
			}
		}

		private void btnApply_Click(object sender, EventArgs e)
		{
			SavePolicy();
		}

		private void SavePolicy()
		{
			RegistryKey key = null;

			try
			{
				// The second argument opens the key writable, which the SetValue and DeleteValue
				// calls below need.
				key = Registry.LocalMachine.OpenSubKey(@"SOFTWARE\Regex Software\Password Vault 5\Group Policy", true);

				// CreateSubKey also creates any missing parent keys. Writing under HKLM needs
				// rights the process may lack, and the resulting exception is reported by the
				// catch below.
				if (key == null) key = Registry.LocalMachine.CreateSubKey(@"SOFTWARE\Regex Software\Password Vault 5\Group Policy");

				// Not configured removes the value rather than storing a third number. Passing
				// false means an already absent value raises no error.
				if (rbAutoUpdateNotConfigured.Checked) key.DeleteValue("AutoUpdate", false); 
				else if (rbAutoUpdateEnable.Checked) key.SetValue("AutoUpdate", 1, RegistryValueKind.DWord);
				else if (rbAutoUpdateDisable.Checked) key.SetValue("AutoUpdate", 0, RegistryValueKind.DWord);
				
				// The control's Minimum of 8 normally keeps this branch from running. The decimal
				// Value is converted to an int DWORD, so 12 is stored as 12.
				if (numMasterPasswordMinLength.Value < 8) key.SetValue("PasswordMinLength", 8, RegistryValueKind.DWord);
                else key.SetValue("PasswordMinLength", Convert.ToInt32(numMasterPasswordMinLength.Value), RegistryValueKind.DWord);
                
				// Unlike the radio groups, these two are always written. An unchecked box stores 0
				// rather than removing the value.
				key.SetValue("PasswordComplexityEnforced", chkMasterPasswordEnforceComplexity.Checked ? 1 : 0, RegistryValueKind.DWord); 
				key.SetValue("SecurityCodeRequired", chkMasterPasswordRequireSecurityCode.Checked ? 1 : 0, RegistryValueKind.DWord); 
				
				// The checks run in the reverse order of the AutoUpdate group. With one button
				// checked the result is the same. With none checked, as after a load that failed
				// early, neither group's value is touched.
				if (rbLoggingEnable.Checked) key.SetValue("LoggingEnabled", 1, RegistryValueKind.DWord);
				else if (rbLoggingDisable.Checked) key.SetValue("LoggingEnabled", 0, RegistryValueKind.DWord);
				else if (rbLoggingNotConfigured.Checked) key.DeleteValue("LoggingEnabled", false); 
				
				// Written even when logging is Not configured or disabled.
				key.SetValue("AllowViewLog", chkLoggingAllowView.Checked ? 1 : 0, RegistryValueKind.DWord); 

				// Reached only if every write succeeded. A failure partway through leaves earlier
				// values already written.
				MessageBox.Show("Changes have been applied.", "Apply", MessageBoxButtons.OK, MessageBoxIcon.Information);
			}
			catch (Exception x)
			{
				MessageBox.Show("An error occurred while applying changes:" + Environment.NewLine + Environment.NewLine
				    + x.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error);
			}
			finally
			{
				// Releases the key handle whether the writes succeeded or failed.
				if (key != null) key.Close();
			}
		}

		private void btnClose_Click(object sender, EventArgs e)
		{
			this.Close();
		}

		private void btnHelp_Click(object sender, EventArgs e)
		{
			// A start failure, such as a missing help file, is shown in a message box and not
			// rethrown.
			try
			{
				// Relative path, so it is resolved against the current working directory.
				Process.Start("gpedit.chm");
			}
			catch (Exception x)
			{
				MessageBox.Show("An error occurred while starting Help." + Environment.NewLine + Environment.NewLine
				     + x.Message, "Help", MessageBoxButtons.OK, MessageBoxIcon.Error);
			}
		}

		#region Windows Form Designer generated code

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			// disposing is true only on an explicit Dispose call. From a finalizer, the managed
			// components are left alone.
			if (disposing)
			{
				if(components != null)
				{
					components.Dispose();
				}
			}

			base.Dispose(disposing);
		}
		
		/// <summary>
		/// Required method for Designer support - do not modify 
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmMain));
			this.TabControl = new System.Windows.Forms.TabControl();
			this.tabAutoUpdate = new System.Windows.Forms.TabPage();
			this.grpAutoUpdateExplain = new System.Windows.Forms.GroupBox();
			this.txtAutoUpdateExplain = new System.Windows.Forms.TextBox();
			this.grpAutoUpdate = new System.Windows.Forms.GroupBox();
			this.rbAutoUpdateNotConfigured = new System.Windows.Forms.RadioButton();
			this.rbAutoUpdateDisable = new System.Windows.Forms.RadioButton();
			this.rbAutoUpdateEnable = new System.Windows.Forms.RadioButton();
			this.tabMasterPassword = new System.Windows.Forms.TabPage();
			this.grpMasterPasswordExplain = new System.Windows.Forms.GroupBox();
			this.txtMasterPasswordExplain = new System.Windows.Forms.TextBox();
			this.grpMasterPassword = new System.Windows.Forms.GroupBox();
			this.chkMasterPasswordRequireSecurityCode = new System.Windows.Forms.CheckBox();
			this.chkMasterPasswordEnforceComplexity = new System.Windows.Forms.CheckBox();
			this.lblMasterPasswordMinLengthUnits = new System.Windows.Forms.Label();
			this.numMasterPasswordMinLength = new System.Windows.Forms.NumericUpDown();
			this.lblMasterPasswordMinLength = new System.Windows.Forms.Label();
			this.btnApply = new System.Windows.Forms.Button();
			this.btnClose = new System.Windows.Forms.Button();
			this.btnHelp = new System.Windows.Forms.Button();
			this.tabLogging = new System.Windows.Forms.TabPage();
			this.grpLoggingEnable = new System.Windows.Forms.GroupBox();
			this.rbLoggingEnable = new System.Windows.Forms.RadioButton();
			this.rbLoggingDisable = new System.Windows.Forms.RadioButton();
			this.rbLoggingNotConfigured = new System.Windows.Forms.RadioButton();
			this.chkLoggingAllowView = new System.Windows.Forms.CheckBox();
			this.grpLoggingExplain = new System.Windows.Forms.GroupBox();
			this.textBox1 = new System.Windows.Forms.TextBox();
			this.TabControl.SuspendLayout();
			this.tabAutoUpdate.SuspendLayout();
			this.grpAutoUpdateExplain.SuspendLayout();
			this.grpAutoUpdate.SuspendLayout();
			this.tabMasterPassword.SuspendLayout();
			this.grpMasterPasswordExplain.SuspendLayout();
			this.grpMasterPassword.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.numMasterPasswordMinLength)).BeginInit();
			this.tabLogging.SuspendLayout();
			this.grpLoggingEnable.SuspendLayout();
			this.grpLoggingExplain.SuspendLayout();
			this.SuspendLayout();
			// 
			// TabControl
			// 
			this.TabControl.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
			this.TabControl.Controls.Add(this.tabAutoUpdate);
			this.TabControl.Controls.Add(this.tabMasterPassword);
			this.TabControl.Controls.Add(this.tabLogging);
			this.TabControl.Location = new System.Drawing.Point(12, 12);
			this.TabControl.Name = "TabControl";
			this.TabControl.SelectedIndex = 0;
			this.TabControl.Size = new System.Drawing.Size(435, 453);
			this.TabControl.TabIndex = 0;
			// 
			// tabAutoUpdate
			// 
			this.tabAutoUpdate.Controls.Add(this.grpAutoUpdateExplain);
			this.tabAutoUpdate.Controls.Add(this.grpAutoUpdate);
			this.tabAutoUpdate.Location = new System.Drawing.Point(4, 22);
			this.tabAutoUpdate.Name = "tabAutoUpdate";
			this.tabAutoUpdate.Padding = new System.Windows.Forms.Padding(3);
			this.tabAutoUpdate.Size = new System.Drawing.Size(427, 427);
			this.tabAutoUpdate.TabIndex = 0;
			this.tabAutoUpdate.Text = "Auto Update";
			this.tabAutoUpdate.UseVisualStyleBackColor = true;
			// 
			// grpAutoUpdateExplain
			// 
			this.grpAutoUpdateExplain.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
			this.grpAutoUpdateExplain.Controls.Add(this.txtAutoUpdateExplain);
			this.grpAutoUpdateExplain.Location = new System.Drawing.Point(6, 124);
			this.grpAutoUpdateExplain.Name = "grpAutoUpdateExplain";
			this.grpAutoUpdateExplain.Size = new System.Drawing.Size(415, 297);
			this.grpAutoUpdateExplain.TabIndex = 1;
			this.grpAutoUpdateExplain.TabStop = false;
			this.grpAutoUpdateExplain.Text = "Explain";
			// 
			// txtAutoUpdateExplain
			// 
			this.txtAutoUpdateExplain.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
			this.txtAutoUpdateExplain.Location = new System.Drawing.Point(6, 19);
			this.txtAutoUpdateExplain.Multiline = true;
			this.txtAutoUpdateExplain.Name = "txtAutoUpdateExplain";
			this.txtAutoUpdateExplain.ReadOnly = true;
			this.txtAutoUpdateExplain.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
			this.txtAutoUpdateExplain.Size = new System.Drawing.Size(403, 272);
			this.txtAutoUpdateExplain.TabIndex = 0;
			this.txtAutoUpdateExplain.Text = resources.GetString("txtAutoUpdateExplain.Text");
			// 
			// grpAutoUpdate
			// 
			this.grpAutoUpdate.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
			this.grpAutoUpdate.Controls.Add(this.rbAutoUpdateNotConfigured);
			this.grpAutoUpdate.Controls.Add(this.rbAutoUpdateDisable);
			this.grpAutoUpdate.Controls.Add(this.rbAutoUpdateEnable);
			this.grpAutoUpdate.Location = new System.Drawing.Point(6, 6);
			this.grpAutoUpdate.Name = "grpAutoUpdate";
			this.grpAutoUpdate.Size = new System.Drawing.Size(415, 112);
			this.grpAutoUpdate.TabIndex = 0;
			this.grpAutoUpdate.TabStop = false;
			this.grpAutoUpdate.Text = "Auto-update application";
			// 
			// rbAutoUpdateNotConfigured
			// 
			this.rbAutoUpdateNotConfigured.AutoSize = true;
			this.rbAutoUpdateNotConfigured.Location = new System.Drawing.Point(6, 76);
			this.rbAutoUpdateNotConfigured.Name = "rbAutoUpdateNotConfigured";
			this.rbAutoUpdateNotConfigured.Size = new System.Drawing.Size(95, 17);
			this.rbAutoUpdateNotConfigured.TabIndex = 2;
			this.rbAutoUpdateNotConfigured.TabStop = true;
			this.rbAutoUpdateNotConfigured.Text = "Not configured";
			this.rbAutoUpdateNotConfigured.UseVisualStyleBackColor = true;
			// 
			// rbAutoUpdateDisable
			// 
			this.rbAutoUpdateDisable.AutoSize = true;
			this.rbAutoUpdateDisable.Location = new System.Drawing.Point(6, 52);
			this.rbAutoUpdateDisable.Name = "rbAutoUpdateDisable";
			this.rbAutoUpdateDisable.Size = new System.Drawing.Size(60, 17);
			this.rbAutoUpdateDisable.TabIndex = 1;
			this.rbAutoUpdateDisable.TabStop = true;
			this.rbAutoUpdateDisable.Text = "Disable";
			this.rbAutoUpdateDisable.UseVisualStyleBackColor = true;
			// 
			// rbAutoUpdateEnable
			// 
			this.rbAutoUpdateEnable.AutoSize = true;
			this.rbAutoUpdateEnable.Location = new System.Drawing.Point(6, 28);
			this.rbAutoUpdateEnable.Name = "rbAutoUpdateEnable";
			this.rbAutoUpdateEnable.Size = new System.Drawing.Size(58, 17);
			this.rbAutoUpdateEnable.TabIndex = 0;
			this.rbAutoUpdateEnable.TabStop = true;
			this.rbAutoUpdateEnable.Text = "Enable";
			this.rbAutoUpdateEnable.UseVisualStyleBackColor = true;
			// 
			// tabMasterPassword
			// 
			this.tabMasterPassword.Controls.Add(this.grpMasterPasswordExplain);
			this.tabMasterPassword.Controls.Add(this.grpMasterPassword);
			this.tabMasterPassword.Location = new System.Drawing.Point(4, 22);
			this.tabMasterPassword.Name = "tabMasterPassword";
			this.tabMasterPassword.Padding = new System.Windows.Forms.Padding(3);
			this.tabMasterPassword.Size = new System.Drawing.Size(427, 427);
			this.tabMasterPassword.TabIndex = 1;
			this.tabMasterPassword.Text = "Master Password";
			this.tabMasterPassword.UseVisualStyleBackColor = true;
			// 
			// grpMasterPasswordExplain
			// 
			this.grpMasterPasswordExplain.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
			this.grpMasterPasswordExplain.Controls.Add(this.txtMasterPasswordExplain);
			this.grpMasterPasswordExplain.Location = new System.Drawing.Point(6, 130);
			this.grpMasterPasswordExplain.Name = "grpMasterPasswordExplain";
			this.grpMasterPasswordExplain.Size = new System.Drawing.Size(415, 291);
			this.grpMasterPasswordExplain.TabIndex = 1;
			this.grpMasterPasswordExplain.TabStop = false;
			this.grpMasterPasswordExplain.Text = "Explain";
			// 
			// txtMasterPasswordExplain
			// 
			this.txtMasterPasswordExplain.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
			this.txtMasterPasswordExplain.Location = new System.Drawing.Point(6, 19);
			this.txtMasterPasswordExplain.Multiline = true;
			this.txtMasterPasswordExplain.Name = "txtMasterPasswordExplain";
			this.txtMasterPasswordExplain.ReadOnly = true;
			this.txtMasterPasswordExplain.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
			this.txtMasterPasswordExplain.Size = new System.Drawing.Size(403, 266);
			this.txtMasterPasswordExplain.TabIndex = 0;
			this.txtMasterPasswordExplain.Text = resources.GetString("txtMasterPasswordExplain.Text");
			// 
			// grpMasterPassword
			// 
			this.grpMasterPassword.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
			this.grpMasterPassword.Controls.Add(this.chkMasterPasswordRequireSecurityCode);
			this.grpMasterPassword.Controls.Add(this.chkMasterPasswordEnforceComplexity);
			this.grpMasterPassword.Controls.Add(this.lblMasterPasswordMinLengthUnits);
			this.grpMasterPassword.Controls.Add(this.numMasterPasswordMinLength);
			this.grpMasterPassword.Controls.Add(this.lblMasterPasswordMinLength);
			this.grpMasterPassword.Location = new System.Drawing.Point(6, 6);
			this.grpMasterPassword.Name = "grpMasterPassword";
			this.grpMasterPassword.Size = new System.Drawing.Size(415, 118);
			this.grpMasterPassword.TabIndex = 0;
			this.grpMasterPassword.TabStop = false;
			this.grpMasterPassword.Text = "Master password requirements";
			// 
			// chkMasterPasswordRequireSecurityCode
			// 
			this.chkMasterPasswordRequireSecurityCode.AutoSize = true;
			this.chkMasterPasswordRequireSecurityCode.Location = new System.Drawing.Point(6, 87);
			this.chkMasterPasswordRequireSecurityCode.Name = "chkMasterPasswordRequireSecurityCode";
			this.chkMasterPasswordRequireSecurityCode.Size = new System.Drawing.Size(138, 17);
			this.chkMasterPasswordRequireSecurityCode.TabIndex = 4;
			this.chkMasterPasswordRequireSecurityCode.Text = "Require a security code";
			this.chkMasterPasswordRequireSecurityCode.UseVisualStyleBackColor = true;
			// 
			// chkMasterPasswordEnforceComplexity
			// 
			this.chkMasterPasswordEnforceComplexity.AutoSize = true;
			this.chkMasterPasswordEnforceComplexity.Location = new System.Drawing.Point(6, 64);
			this.chkMasterPasswordEnforceComplexity.Name = "chkMasterPasswordEnforceComplexity";
			this.chkMasterPasswordEnforceComplexity.Size = new System.Drawing.Size(226, 17);
			this.chkMasterPasswordEnforceComplexity.TabIndex = 3;
			this.chkMasterPasswordEnforceComplexity.Text = "Enforce password complexity requirements";
			this.chkMasterPasswordEnforceComplexity.UseVisualStyleBackColor = true;
			// 
			// lblMasterPasswordMinLengthUnits
			// 
			this.lblMasterPasswordMinLengthUnits.AutoSize = true;
			this.lblMasterPasswordMinLengthUnits.Location = new System.Drawing.Point(181, 31);
			this.lblMasterPasswordMinLengthUnits.Name = "lblMasterPasswordMinLengthUnits";
			this.lblMasterPasswordMinLengthUnits.Size = new System.Drawing.Size(57, 13);
			this.lblMasterPasswordMinLengthUnits.TabIndex = 2;
			this.lblMasterPasswordMinLengthUnits.Text = "characters";
			// 
			// numMasterPasswordMinLength
			// 
			this.numMasterPasswordMinLength.Location = new System.Drawing.Point(125, 29);
			this.numMasterPasswordMinLength.Maximum = new decimal(new int[] {
            50,
            0,
            0,
            0});
			this.numMasterPasswordMinLength.Minimum = new decimal(new int[] {
            8,
            0,
            0,
            0});
			this.numMasterPasswordMinLength.Name = "numMasterPasswordMinLength";
			this.numMasterPasswordMinLength.Size = new System.Drawing.Size(50, 20);
			this.numMasterPasswordMinLength.TabIndex = 1;
			this.numMasterPasswordMinLength.Value = new decimal(new int[] {
            8,
            0,
            0,
            0});
			// 
			// lblMasterPasswordMinLength
			// 
			this.lblMasterPasswordMinLength.AutoSize = true;
			this.lblMasterPasswordMinLength.Location = new System.Drawing.Point(6, 31);
			this.lblMasterPasswordMinLength.Name = "lblMasterPasswordMinLength";
			this.lblMasterPasswordMinLength.Size = new System.Drawing.Size(83, 13);
			this.lblMasterPasswordMinLength.TabIndex = 0;
			this.lblMasterPasswordMinLength.Text = "Minimum length:";
			// 
			// btnApply
			// 
			this.btnApply.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
			this.btnApply.Location = new System.Drawing.Point(210, 471);
			this.btnApply.Name = "btnApply";
			this.btnApply.Size = new System.Drawing.Size(75, 23);
			this.btnApply.TabIndex = 1;
			this.btnApply.Text = "Apply";
			this.btnApply.UseVisualStyleBackColor = true;
			this.btnApply.Click += new System.EventHandler(this.btnApply_Click);
			// 
			// btnClose
			// 
			this.btnClose.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
			this.btnClose.Location = new System.Drawing.Point(291, 471);
			this.btnClose.Name = "btnClose";
			this.btnClose.Size = new System.Drawing.Size(75, 23);
			this.btnClose.TabIndex = 2;
			this.btnClose.Text = "Close";
			this.btnClose.UseVisualStyleBackColor = true;
			this.btnClose.Click += new System.EventHandler(this.btnClose_Click);
			// 
			// btnHelp
			// 
			this.btnHelp.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
			this.btnHelp.Location = new System.Drawing.Point(372, 471);
			this.btnHelp.Name = "btnHelp";
			this.btnHelp.Size = new System.Drawing.Size(75, 23);
			this.btnHelp.TabIndex = 3;
			this.btnHelp.Text = "Help";
			this.btnHelp.UseVisualStyleBackColor = true;
			this.btnHelp.Click += new System.EventHandler(this.btnHelp_Click);
			// 
			// tabLogging
			// 
			this.tabLogging.Controls.Add(this.grpLoggingExplain);
			this.tabLogging.Controls.Add(this.grpLoggingEnable);
			this.tabLogging.Location = new System.Drawing.Point(4, 22);
			this.tabLogging.Name = "tabLogging";
			this.tabLogging.Padding = new System.Windows.Forms.Padding(3);
			this.tabLogging.Size = new System.Drawing.Size(427, 427);
			this.tabLogging.TabIndex = 2;
			this.tabLogging.Text = "Logging";
			this.tabLogging.UseVisualStyleBackColor = true;
			// 
			// grpLoggingEnable
			// 
			this.grpLoggingEnable.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
			this.grpLoggingEnable.Controls.Add(this.chkLoggingAllowView);
			this.grpLoggingEnable.Controls.Add(this.rbLoggingNotConfigured);
			this.grpLoggingEnable.Controls.Add(this.rbLoggingDisable);
			this.grpLoggingEnable.Controls.Add(this.rbLoggingEnable);
			this.grpLoggingEnable.Location = new System.Drawing.Point(6, 6);
			this.grpLoggingEnable.Name = "grpLoggingEnable";
			this.grpLoggingEnable.Size = new System.Drawing.Size(415, 139);
			this.grpLoggingEnable.TabIndex = 0;
			this.grpLoggingEnable.TabStop = false;
			this.grpLoggingEnable.Text = "Log revisions to Vault file";
			// 
			// rbLoggingEnable
			// 
			this.rbLoggingEnable.AutoSize = true;
			this.rbLoggingEnable.Location = new System.Drawing.Point(6, 28);
			this.rbLoggingEnable.Name = "rbLoggingEnable";
			this.rbLoggingEnable.Size = new System.Drawing.Size(58, 17);
			this.rbLoggingEnable.TabIndex = 0;
			this.rbLoggingEnable.TabStop = true;
			this.rbLoggingEnable.Text = "Enable";
			this.rbLoggingEnable.UseVisualStyleBackColor = true;
			// 
			// rbLoggingDisable
			// 
			this.rbLoggingDisable.AutoSize = true;
			this.rbLoggingDisable.Location = new System.Drawing.Point(6, 51);
			this.rbLoggingDisable.Name = "rbLoggingDisable";
			this.rbLoggingDisable.Size = new System.Drawing.Size(60, 17);
			this.rbLoggingDisable.TabIndex = 1;
			this.rbLoggingDisable.TabStop = true;
			this.rbLoggingDisable.Text = "Disable";
			this.rbLoggingDisable.UseVisualStyleBackColor = true;
			// 
			// rbLoggingNotConfigured
			// 
			this.rbLoggingNotConfigured.AutoSize = true;
			this.rbLoggingNotConfigured.Location = new System.Drawing.Point(6, 74);
			this.rbLoggingNotConfigured.Name = "rbLoggingNotConfigured";
			this.rbLoggingNotConfigured.Size = new System.Drawing.Size(95, 17);
			this.rbLoggingNotConfigured.TabIndex = 2;
			this.rbLoggingNotConfigured.TabStop = true;
			this.rbLoggingNotConfigured.Text = "Not configured";
			this.rbLoggingNotConfigured.UseVisualStyleBackColor = true;
			// 
			// chkLoggingAllowView
			// 
			this.chkLoggingAllowView.AutoSize = true;
			this.chkLoggingAllowView.Location = new System.Drawing.Point(6, 107);
			this.chkLoggingAllowView.Name = "chkLoggingAllowView";
			this.chkLoggingAllowView.Size = new System.Drawing.Size(149, 17);
			this.chkLoggingAllowView.TabIndex = 3;
			this.chkLoggingAllowView.Text = "Allow end user to view log";
			this.chkLoggingAllowView.UseVisualStyleBackColor = true;
			// 
			// grpLoggingExplain
			// 
			this.grpLoggingExplain.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
			this.grpLoggingExplain.Controls.Add(this.textBox1);
			this.grpLoggingExplain.Location = new System.Drawing.Point(6, 151);
			this.grpLoggingExplain.Name = "grpLoggingExplain";
			this.grpLoggingExplain.Size = new System.Drawing.Size(415, 270);
			this.grpLoggingExplain.TabIndex = 1;
			this.grpLoggingExplain.TabStop = false;
			this.grpLoggingExplain.Text = "Explain";
			// 
			// textBox1
			// 
			this.textBox1.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
			this.textBox1.Location = new System.Drawing.Point(6, 19);
			this.textBox1.Multiline = true;
			this.textBox1.Name = "textBox1";
			this.textBox1.ReadOnly = true;
			this.textBox1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
			this.textBox1.Size = new System.Drawing.Size(403, 245);
			this.textBox1.TabIndex = 0;
			this.textBox1.Text = resources.GetString("textBox1.Text");
			// 
			// frmMain
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.ClientSize = new System.Drawing.Size(459, 506);
			this.Controls.Add(this.btnHelp);
			this.Controls.Add(this.btnClose);
			this.Controls.Add(this.btnApply);
			this.Controls.Add(this.TabControl);
			this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
			this.MinimumSize = new System.Drawing.Size(475, 544);
			this.Name = "frmMain";
			this.Text = "Contoso Password Vault Group Policy Editor";
			this.TabControl.ResumeLayout(false);
			this.tabAutoUpdate.ResumeLayout(false);
			this.grpAutoUpdateExplain.ResumeLayout(false);
			this.grpAutoUpdateExplain.PerformLayout();
			this.grpAutoUpdate.ResumeLayout(false);
			this.grpAutoUpdate.PerformLayout();
			this.tabMasterPassword.ResumeLayout(false);
			this.grpMasterPasswordExplain.ResumeLayout(false);
			this.grpMasterPasswordExplain.PerformLayout();
			this.grpMasterPassword.ResumeLayout(false);
			this.grpMasterPassword.PerformLayout();
			((System.ComponentModel.ISupportInitialize)(this.numMasterPasswordMinLength)).EndInit();
			this.tabLogging.ResumeLayout(false);
			this.grpLoggingEnable.ResumeLayout(false);
			this.grpLoggingEnable.PerformLayout();
			this.grpLoggingExplain.ResumeLayout(false);
			this.grpLoggingExplain.PerformLayout();
			this.ResumeLayout(false);
		}
		#endregion
	}
}
