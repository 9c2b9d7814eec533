using System;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using Microsoft.Win32;
using Xunit;

namespace CSharpTests.SwitchUILanguage
{
	/// <summary>
	/// The picker changes the current directory (on Mono the product folder is relative to it), so
	/// its tests run one at a time, after the others.
	/// </summary>
	[CollectionDefinition("SwitchUILanguage", DisableParallelization = true)]
	public class SwitchUILanguageCollection : ICollectionFixture<LogFolder> { }

	/// <summary>The picker logs under the common application data folder: removed after the tests if they made it.</summary>
	public class LogFolder : IDisposable
	{
		public static readonly string Path = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "Brivodor");
		readonly bool existed = Directory.Exists(Path);

		public void Dispose()
		{
			if (!existed && Directory.Exists(Path))
				Directory.Delete(Path, true);
		}
	}

	/// <summary>
	/// One machine of its own for each test: a temporary folder holding the product folder and
	/// the Mono registry stores. The program's code runs in a fresh AppDomain whose registry is
	/// pointed at that folder.
	/// </summary>
	[Collection("SwitchUILanguage")]
	public class SwitchUILanguageTests : IDisposable
	{
		const string Product = @"Software\DALNELIO\Welnemex 3000";
		const string Locale = @"Software\Brivodor\IxdaNo";
		readonly string dir = Path.Combine(Path.GetTempPath(), "sw006-" + Guid.NewGuid().ToString("N"));
		readonly AppDomain domain;
		readonly Machine machine;

		public SwitchUILanguageTests()
		{
			Directory.CreateDirectory(dir);
			domain = AppDomain.CreateDomain("SwitchUILanguage", null, AppDomain.CurrentDomain.SetupInformation);
			machine = (Machine)domain.CreateInstanceAndUnwrap(typeof(Machine).Assembly.FullName, typeof(Machine).FullName);
			machine.Init(dir);
		}

		public void Dispose()
		{
			AppDomain.Unload(domain);
			Directory.Delete(dir, true);
		}

		/// <summary>The install keys and the exe, with the given language folders.</summary>
		void Install(int lcid, params string[] folders)
		{
			machine.Set(false, Product + @"\Installed", "Language", lcid);
			machine.Set(false, @"Software\Wow6432Node\DALNELIO\1402", null, null);
			machine.Set(false, Product, null, null);
			machine.Set(false, Locale, null, null);
			machine.Set(true, Product, null, null);
			string product = Path.Combine(dir, "Welnemex Educational Systems", "Welnemex 3000");
			Directory.CreateDirectory(product);
			foreach (string folder in folders)
				Directory.CreateDirectory(Path.Combine(product, folder));
			string exe = Path.Combine(product, "Welnemex 3000.exe");
			File.WriteAllText(exe, "#!/bin/sh\necho started > launched\n");
			System.Diagnostics.Process.Start("chmod", "+x \"" + exe + "\"").WaitForExit();
		}

		[Fact]
		public void WithoutTheInstallTheCheckFails()
		{
			Assert.Equal("", machine.CheckInstall());
			Install(1036);
			Assert.Equal("French", machine.CheckInstall());
		}

		[Theory]
		[InlineData(1040, false, "")]		// a language the product is not made in
		[InlineData(1031, true, "")]		// the 1402 key is missing
		[InlineData(-1, false, "English")]	// no Installed key means English
		public void InstallRules(int lcid, bool no1402, string expected)
		{
			Install(lcid);
			if (lcid < 0)
				machine.Delete(Product + @"\Installed");
			if (no1402)
				machine.Delete(@"Software\Wow6432Node\DALNELIO\1402");
			Assert.Equal(expected, machine.CheckInstall());
		}

		[Theory]
		[InlineData("French", "Welnemex 3000 - Langue")]
		[InlineData("German", "Welnemex 3000 - Sprache")]
		[InlineData("Dutch", "Welnemex 3000 - Taal")]
		[InlineData("English", "Welnemex 3000 - Language")]
		public void PickerOpensInTheInstalledLanguage(string installed, string title)
		{
			Install(1033, "English");
			Assert.StartsWith(title + ":", machine.Open(installed, null, null));
		}

		[Theory]
		[InlineData("English,French,Help", "French", null, "radioEnglish radioFrench*")]
		[InlineData("English,German", null, null, "radioEnglish radioGerman*")]
		[InlineData("English,French,Dutch", "", "Dutch", "radioEnglish radioFrench radioDutch*")]
		[InlineData("English,French,Dutch,German", "Spanish", null, "radioEnglish radioFrench radioDutch radioGerman*")]
		// One folder keeps the designer's layout and checks nothing: the first radio takes the focus.
		[InlineData("English", "French", null, "radioEnglish* radioFrench radioDutch radioSpanish radioGerman radioPortuguese")]
		public void PickerShowsTheLanguageFoldersAndTheLastChoice(string folders, string user, string local, string radios)
		{
			Install(1031, folders.Split(','));
			if (user != null)
				machine.Set(true, Product, "LocalizationName", user);
			if (local != null)
				machine.Set(false, Product, "LocalizationName", local);
			Assert.Equal(radios, machine.Open("German", null, null).Split(':')[1]);
		}

		[Theory]
		[InlineData("radioDutch", "Dutch", 1043)]
		[InlineData("radioGerman", "German", 1031)]
		[InlineData("radioPortuguese", "Portuguese", 1033)]
		public void ButtonStoresTheChoiceAndStartsTheProduct(string radio, string name, int lcid)
		{
			Install(1036);
			machine.Open("French", radio, null);
			Assert.Equal(name, machine.Get(true, Product, "LocalizationName"));
			Assert.Equal(name, machine.Get(false, Product, "LocalizationName"));
			Assert.Equal(lcid, machine.Get(false, Locale, "ProductLanguage"));
			string launched = Path.Combine(dir, "launched");
			for (int i = 0; i < 100 && !File.Exists(launched); i++)
				System.Threading.Thread.Sleep(50);
			Assert.True(File.Exists(launched));
		}

		[Fact]
		public void EscapeClosesThePicker()
		{
			Install(1033);
			Assert.EndsWith(":open", machine.Open("English", null, 'x'));
			Assert.EndsWith(":closed", machine.Open("English", null, (char)27));
		}

		[Fact]
		public void OpeningThePickerLogsTheLastChoice()
		{
			Install(1033);
			machine.Set(true, Product, "LocalizationName", "Dutch");
			string log = Path.Combine(LogFolder.Path, "K3000SwitchUILanguage.log");
			int before = File.Exists(log) ? File.ReadAllText(log).Length : 0;
			machine.Open("English", null, null);
			Assert.Equal("getPreviousK3000UI: iUISwitch - Dutch - \r\n", File.ReadAllText(log).Substring(before));
		}
	}

	/// <summary>
	/// Runs in the test's own AppDomain. Mono keeps HKEY_LOCAL_MACHINE under MONO_REGISTRY_PATH
	/// and HKEY_CURRENT_USER under $HOME/.mono/registry, both read once per AppDomain (and $HOME
	/// once per process), so the fresh domain gets its stores set directly.
	/// </summary>
	public class Machine : MarshalByRefObject
	{
		const BindingFlags Any = BindingFlags.Instance | BindingFlags.Static | BindingFlags.Public | BindingFlags.NonPublic;
		string dir;

		public void Init(string dir)
		{
			this.dir = dir;
			Type store = typeof(RegistryKey).Assembly.GetType("Microsoft.Win32.KeyHandler");
			store.GetField("machine_store", Any).SetValue(null, Path.Combine(dir, "registry"));
			store.GetField("user_store", Any).SetValue(null, Path.Combine(dir, "home", ".mono", "registry"));
		}

		static RegistryKey Hive(bool user) => user ? Registry.CurrentUser : Registry.LocalMachine;

		/// <summary>Creates the key, and sets the value when a name is given.</summary>
		public void Set(bool user, string key, string name, object value)
		{
			using (RegistryKey k = Hive(user).CreateSubKey(key))
				if (name != null)
					k.SetValue(name, value);
		}

		public object Get(bool user, string key, string name)
		{
			using (RegistryKey k = Hive(user).OpenSubKey(key))
				return k?.GetValue(name);
		}

		public void Delete(string key) => Registry.LocalMachine.DeleteSubKeyTree(key);

		T InProduct<T>(Func<T> run)
		{
			string cwd = Environment.CurrentDirectory;
			Environment.CurrentDirectory = dir;
			try { return run(); }
			finally { Environment.CurrentDirectory = cwd; }
		}

		public string CheckInstall()
		{
			MethodInfo check = typeof(global::SwitchUILanguage.Form1).Assembly.GetType("SwitchUILanguage.Program").GetMethod("CheckInstall", Any);
			return InProduct(() => (string)check.Invoke(null, null));
		}

		/// <summary>
		/// Shows the picker, then presses the button with the given radio checked, or the given key.
		/// Returns "title:shown radios, * after the checked one:open|closed".
		/// </summary>
		public string Open(string installed, string radio, char? key)
		{
			return InProduct(() =>
			{
				var form = new global::SwitchUILanguage.Form1(installed);
				form.Show();
				var radios = form.Controls.OfType<RadioButton>().OrderBy(r => r.TabIndex).ToList();
				string shown = string.Join(" ", radios.Where(r => r.Visible).Select(r => r.Name + (r.Checked ? "*" : "")));
				if (radio != null)
				{
					radios.Single(r => r.Name == radio).Checked = true;
					form.GetType().GetMethod("btnK3000_Click", Any).Invoke(form, new object[] { form, EventArgs.Empty });
				}
				if (key != null)
					form.GetType().GetMethod("Form1_KeyPress", Any).Invoke(form, new object[] { form, new KeyPressEventArgs(key.Value) });
				string state = form.Visible ? "open" : "closed";
				form.Dispose();
				return form.Text + ":" + shown + ":" + state;
			});
		}
	}
}
