using System;
using System.IO;
using System.Reflection;
using System.Windows.Forms;
using Microsoft.Win32;
using Xunit;

// WinForms runs on the test thread, and all tests share one registry.
[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace gpedit.Tests
{
	/// <summary>
	/// Drives frmMain as a user does: show it, set its controls, click its buttons. Mono keeps
	/// HKLM in files under MONO_REGISTRY_PATH, which is pointed at a temp folder of this run.
	/// </summary>
	public class FormTests : IDisposable
	{
		const string PolicyKey = @"SOFTWARE\Regex Software\Password Vault 5\Group Policy";
		static readonly string RegistryDir = Path.Combine(Path.GetTempPath(), "gpedit.Tests-" + Guid.NewGuid().ToString("N"));

		// Mono reads MONO_REGISTRY_PATH once, at first registry use, so this must run before any.
		static FormTests()
		{
			Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", RegistryDir);
			using (var probe = Registry.LocalMachine.CreateSubKey("gpedit.Tests probe")) probe.SetValue("x", 1);
			bool redirected = Directory.Exists(RegistryDir)
				&& Directory.GetFiles(RegistryDir, "values.xml", SearchOption.AllDirectories).Length > 0;
			Registry.LocalMachine.DeleteSubKeyTree("gpedit.Tests probe");
			if (!redirected) throw new InvalidOperationException("MONO_REGISTRY_PATH was not used; HKLM is not in " + RegistryDir);
			EventHandler cleanUp = (s, e) => { try { Directory.Delete(RegistryDir, true); } catch (IOException) { } };
			AppDomain.CurrentDomain.DomainUnload += cleanUp;   // when xunit runs the tests in their own domain
			AppDomain.CurrentDomain.ProcessExit += cleanUp;    // when it runs them with -noappdomain
		}

		public FormTests() { Registry.LocalMachine.DeleteSubKeyTree(PolicyKey, false); }

		public void Dispose() { Registry.LocalMachine.DeleteSubKeyTree(PolicyKey, false); }

		static void Store(string name, int value)
		{
			using (var key = Registry.LocalMachine.CreateSubKey(PolicyKey)) key.SetValue(name, value, RegistryValueKind.DWord);
		}

		static object Stored(string name)
		{
			using (var key = Registry.LocalMachine.OpenSubKey(PolicyKey)) return key == null ? null : key.GetValue(name);
		}

		static T Field<T>(object owner, string name)
		{
			return (T)owner.GetType().GetField(name, BindingFlags.Instance | BindingFlags.NonPublic).GetValue(owner);
		}

		static bool IsChecked(Form form, string name)
		{
			var control = Field<Control>(form, name);
			return control is RadioButton ? ((RadioButton)control).Checked : ((CheckBox)control).Checked;
		}

		// Show runs OnLoad, and so LoadPolicy; an error box there fails the test instead of hanging it.
		static frmMain ShowForm()
		{
			var form = new frmMain();
			Assert.Null(CloseMessageBoxDuring(form.Show));
			return form;
		}

		/// <summary>
		/// Runs a step that may show a message box. Mono's message box is a modal Form whose loop
		/// still runs WinForms timers, so a timer started first finds and closes it.
		/// Returns "caption: text" of the box, or null if none appeared.
		/// </summary>
		static string CloseMessageBoxDuring(Action step)
		{
			string seen = null;
			using (var timer = new Timer { Interval = 50 })
			{
				timer.Tick += (s, e) =>
				{
					foreach (Form open in Application.OpenForms)
					{
						if (open.GetType().Name != "MessageBoxForm") continue;
						timer.Stop();
						seen = open.Text + ": " + Field<string>(open, "msgbox_text");
						open.Close();
						return;
					}
				};
				timer.Start();
				step();
			}
			return seen;
		}

		static string Click(Form form, string button)
		{
			return CloseMessageBoxDuring(Field<Button>(form, button).PerformClick);
		}

		[Fact]
		public void Start_WithoutPolicyKey_ShowsNotConfiguredAndAllowsViewingLog()
		{
			using (var form = ShowForm())
			{
				Assert.True(IsChecked(form, "rbAutoUpdateNotConfigured"));
				Assert.True(IsChecked(form, "rbLoggingNotConfigured"));
				Assert.True(IsChecked(form, "chkLoggingAllowView"));
			}
		}

		[Fact]
		public void Start_ShowsStoredPolicy()
		{
			Store("AutoUpdate", 0);
			Store("PasswordMinLength", 12);
			Store("PasswordComplexityEnforced", 1);
			Store("SecurityCodeRequired", 1);
			Store("LoggingEnabled", 1);
			Store("AllowViewLog", 0);

			using (var form = ShowForm())
			{
				Assert.True(IsChecked(form, "rbAutoUpdateDisable"));
				Assert.Equal(12m, Field<NumericUpDown>(form, "numMasterPasswordMinLength").Value);
				Assert.True(IsChecked(form, "chkMasterPasswordEnforceComplexity"));
				Assert.True(IsChecked(form, "chkMasterPasswordRequireSecurityCode"));
				Assert.True(IsChecked(form, "rbLoggingEnable"));
				Assert.False(IsChecked(form, "chkLoggingAllowView"));
			}
		}

		[Fact]
		public void Apply_StoresTheSettings_AndTheNextStartShowsThem()
		{
			using (var form = ShowForm())
			{
				Field<RadioButton>(form, "rbAutoUpdateEnable").Checked = true;
				Field<NumericUpDown>(form, "numMasterPasswordMinLength").Value = 20;
				Field<CheckBox>(form, "chkMasterPasswordEnforceComplexity").Checked = true;
				Field<CheckBox>(form, "chkMasterPasswordRequireSecurityCode").Checked = true;
				Field<RadioButton>(form, "rbLoggingDisable").Checked = true;
				Field<CheckBox>(form, "chkLoggingAllowView").Checked = false;

				Assert.Equal("Apply: Changes have been applied.", Click(form, "btnApply"));
			}

			Assert.Equal(1, Stored("AutoUpdate"));
			Assert.Equal(20, Stored("PasswordMinLength"));
			Assert.Equal(1, Stored("PasswordComplexityEnforced"));
			Assert.Equal(1, Stored("SecurityCodeRequired"));
			Assert.Equal(0, Stored("LoggingEnabled"));
			Assert.Equal(0, Stored("AllowViewLog"));

			using (var again = ShowForm())
			{
				Assert.True(IsChecked(again, "rbAutoUpdateEnable"));
				Assert.Equal(20m, Field<NumericUpDown>(again, "numMasterPasswordMinLength").Value);
				Assert.True(IsChecked(again, "chkMasterPasswordEnforceComplexity"));
				Assert.True(IsChecked(again, "chkMasterPasswordRequireSecurityCode"));
				Assert.True(IsChecked(again, "rbLoggingDisable"));
				Assert.False(IsChecked(again, "chkLoggingAllowView"));
			}
		}

		[Fact]
		public void NotConfiguredDeletesValue_ShortLengthBecomes8_MissingAllowViewLogReadsChecked()
		{
			Store("AutoUpdate", 1);
			Store("LoggingEnabled", 1);
			Store("PasswordMinLength", 3);

			using (var form = ShowForm())
			{
				Assert.Equal(8m, Field<NumericUpDown>(form, "numMasterPasswordMinLength").Value);
				Assert.True(IsChecked(form, "chkLoggingAllowView"));

				Field<RadioButton>(form, "rbAutoUpdateNotConfigured").Checked = true;
				Field<RadioButton>(form, "rbLoggingNotConfigured").Checked = true;
				Assert.Equal("Apply: Changes have been applied.", Click(form, "btnApply"));
			}

			Assert.Null(Stored("AutoUpdate"));
			Assert.Null(Stored("LoggingEnabled"));
			Assert.Equal(8, Stored("PasswordMinLength"));
			Assert.Equal(1, Stored("AllowViewLog"));
		}

		[Fact]
		public void Close_ClosesTheForm()
		{
			using (var form = ShowForm())
			{
				Assert.Null(Click(form, "btnClose"));
				Assert.True(form.IsDisposed);
			}
		}

		[Fact]
		public void Help_WhenNothingOpensTheHelpFile_ShowsAnError()
		{
			// gpedit.chm is looked up in the working directory; an empty one has none to open.
			string cwd = Environment.CurrentDirectory;
			string empty = Path.Combine(RegistryDir, "cwd");
			Directory.CreateDirectory(empty);
			try
			{
				Environment.CurrentDirectory = empty;
				using (var form = ShowForm())
				{
					Assert.StartsWith("Help: An error occurred while starting Help.", Click(form, "btnHelp"));
				}
			}
			finally { Environment.CurrentDirectory = cwd; }
		}
	}
}
