/*
 * Entry point that checks the target program is installed before showing the language picker.
 * CheckInstall requires an installed-language registry value, the executable on disk and a
 * registry key with a 1402 subkey. Any miss or exception yields an empty string, and Main then
 * shows a prompt instead of the form. getInstalledK3000UI maps the stored locale ID to the
 * language name Form1 expects. A message filter, registered first, guards message boxes against
 * the "I" key.
 */
using System;
using System.Linq;
using System.Windows.Forms;

namespace SwitchUILanguage
{
	static class Program
	{
		/// <summary>
		/// Used by isVBLM14M as an XOR operand.
		/// </summary>
		const int V14M_POSITIVE = 14703692;
		const int V14M_NEGATIVE = 96307418;
		
		/// <summary>
		/// The main entry point for the application.
		/// </summary>
		[STAThread]
		static void Main()
		{
			Application.EnableVisualStyles();
			Application.SetCompatibleTextRenderingDefault(false);
			// Registered before any message box can appear, including the ones CheckInstall may
			// show.
			Application.AddMessageFilter(new NoIgnore());
			string sInstalledLanguage = CheckInstall();
			if (sInstalledLanguage.Length > 0)
			{
				Application.Run(new Form1(sInstalledLanguage));
			}
			else
			{
				MessageBox.Show("Please install Welnemex 3000 v15.");
			}
		}
		
		private static string CheckInstall()
		{
			string sInstalledLanguage = "";
			
			try
			{
				string sFolderPath = "";
				
				if (System.Environment.Is64BitOperatingSystem)
				{
				    sFolderPath = System.Environment.GetFolderPath(System.Environment.SpecialFolder.ProgramFilesX86);
				}
				else
				{
				    sFolderPath = System.Environment.GetFolderPath(System.Environment.SpecialFolder.ProgramFiles);
				}
				
				string sK3000Path = System.IO.Path.Combine(sFolderPath, "Welnemex Educational Systems", "Welnemex 3000");
				
				bool isInstalled = false;
				
				sInstalledLanguage = getInstalledK3000UI();
				if (sInstalledLanguage.Length > 0)
				{
					isInstalled = true;
				}
					
				string sK3000ExePath = System.IO.Path.Combine(sK3000Path, "Welnemex 3000.exe");
				if ((!System.IO.File.Exists(sK3000ExePath)) || (!isInstalled))
				{
					return "";
				}
				
				Microsoft.Win32.RegistryKey oKesSubKey;
				// The Wow6432Node path is spelled out here instead of using a registry view,
				// reaching the 32-bit branch on 64-bit Windows.
				if (System.Environment.Is64BitOperatingSystem)
				{
					oKesSubKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(@"SOFTWARE\Wow6432Node\DALNELIO\", false);
				}
				else
				{
					oKesSubKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(@"SOFTWARE\DALNELIO\", false);
				}
				
				if (oKesSubKey == null)
				{
					return "";
				}
					
				// Only the existence of this subkey is checked; it is closed at once.
				Microsoft.Win32.RegistryKey oSubKey1402 = oKesSubKey.OpenSubKey(@"1402", false);
				if (oSubKey1402 == null)
				{
					oKesSubKey.Close();
					return "";
				}
				oSubKey1402.Close();
			}
			catch (Exception Exp)
			{
				// Any failure, such as a locale value too large for Int16, shows the message and
				// counts as not installed.
				MessageBox.Show(Exp.Message);
				return "";
			}
			
			return sInstalledLanguage;
		}
		
		/// <summary>
		/// Splits text shaped like "version/field/… hh:mm:ss". It takes the part before the first
		/// '/' and the part between the first two, then, after the first space, the hour, minutes
		/// and seconds. These are joined as version, field, seconds, minutes, hour, parsed as an
		/// int, XORed with V14M_POSITIVE and compared as a decimal string with sVBLM. An empty
		/// sInstalled returns false at once.
		/// </summary>
		private static bool isVBLM14M(string sInstalled, string sVBLM)
		{
			string sTemp = "";
			string sProductVersion = sInstalled;
			
			if (sInstalled.Length == 0)
			{
				return false;
			}
			
			// 15.00/08/001 02/06/2014 11:00:30
			// 15.01/05/101 24/06/2014 17:33:36
			int iPos = sProductVersion.IndexOf('/');
			string sV15M = sProductVersion.Substring(0, iPos);
			sProductVersion = sProductVersion.Substring(iPos + 1);	// Remove '15.00'
			iPos = sProductVersion.IndexOf('/');
			string sM15M = sProductVersion.Substring(0, iPos);
			
			
			iPos = sProductVersion.IndexOf(' ');
			sProductVersion = sProductVersion.Substring(iPos + 1);
			
			iPos = sProductVersion.IndexOf(':');
			string sHour = sProductVersion.Substring(0, iPos);
			sProductVersion = sProductVersion.Substring(iPos + 1);
			iPos = sProductVersion.IndexOf(':');
			string sMinutes = sProductVersion.Substring(0, iPos);
			string sSeconds = sProductVersion.Substring(iPos + 1);
			sTemp = sV15M + sM15M + sSeconds + sMinutes + sHour;
			
			int iTemp = Convert.ToInt32(sTemp);
			int iVBLM15M_NEG = V14M_POSITIVE ^ iTemp;	// XOR with constant
			string sVBLM15M = iVBLM15M_NEG.ToString();
			
			if (sVBLM == sVBLM15M)
			{
				return true;
			}
			
			return false;
		}
		
		private static string getInstalledK3000UI()
		{
			// Default used when the Installed key is missing, so that case reports English. If the
			// key exists without a Language value, GetValue gives null, Convert.ToInt16 turns it
			// into 0 and the result is empty.
			object objInstalledLanguage = 1033;
			
			Microsoft.Win32.RegistryKey oKesSubKey = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, Microsoft.Win32.RegistryView.Registry32).OpenSubKey(@"Software\DALNELIO\Welnemex 3000\Installed", false);
			if (oKesSubKey != null)
			{
				// Get the data from a specified item in the key.
				objInstalledLanguage = oKesSubKey.GetValue("Language");
				// Closing the key
				oKesSubKey.Close();			
			}
			
			Int16 iInstalledLanguage = Convert.ToInt16(objInstalledLanguage);
			
			// Any locale other than these four returns an empty string, which Main treats as not
			// installed.
			switch (iInstalledLanguage)
			{
				case 1036:
					return "French";
				case 1031:
					return "German";
				case 1033:
					return "English";
				case 1043:
					return "Dutch";
			}
			
			return "";
		}
		
		/// <summary>
		/// A Windows box takes "I" (with Alt or without) for its Ignore button alone. Mono's box looks for that as its
		/// third button, which a box of fewer buttons has not, and the picker ends on a NullReferenceException; so a box
		/// of Mono without an Ignore button does not get it.
		/// </summary>
		private class NoIgnore : IMessageFilter
		{
			/// <summary>
			/// Returning true consumes the message so the box never handles it; false lets it pass.
			/// Only "I" or "i" arriving as a character or system character message is considered.
			/// </summary>
			public bool PreFilterMessage(ref Message m)
			{
				if (!((m.Msg == 0x102 || m.Msg == 0x106) && "Ii".IndexOf((char)(int)m.WParam) >= 0))	// WM_CHAR, WM_SYSCHAR
					return false;
				// FromHandle gives null for windows not owned by a WinForms control, and the
				// null-conditional chain then makes the test below false.
				Form box = Control.FromHandle(m.HWnd)?.FindForm();
				// The box type is matched by its full name string, and the key is eaten only when
				// none of the box's buttons is labeled Ignore.
				return box?.GetType().FullName == "System.Windows.Forms.MessageBox+MessageBoxForm"
					&& !box.Controls.OfType<Button>().Any(b => b.Text == "Ignore");
			}
		}
	}
}
