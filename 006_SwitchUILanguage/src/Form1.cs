/*
 * Shows a small window where the user picks the interface language for a target program, saves
 * that choice in the registry and launches the program. The constructor maps the installed
 * language text to UI_LANG and reads the previously chosen language from the registry. It also
 * scans the program folder for language subfolders, building a flag sum and a count. It sets the
 * thread's UI culture before InitializeComponent so that the designer resources load in that
 * language. On Load, the count selects init2/3/4Languages, which match the flag sum to hide, move
 * and preselect radio buttons. The button saves the choice and starts the program, while Escape
 * closes the window without launching anything.
 */
namespace SwitchUILanguage
{
	public class Form1 : System.Windows.Forms.Form
	{
		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.IContainer components = null;

		/// <summary>
		/// Nothing is the zero value, so m_InstalledK3000UI keeps it when the constructor's switch
		/// gets a string it does not match; initForm then falls back to the "en" culture.
		/// </summary>
		private enum UI_LANG
		{
			Nothing,
			Dutch,
			English,
			French,
			German,
			Spanish,
			Portuguese
		}
		
		/// <summary>
		/// Each language is a distinct power of two, so a sum of different ones names exactly one
		/// set: English and French give 2 + 4 = 6, which no other combination reaches. The init
		/// methods compare m_iInstalledSwitchUIS against such totals.
		/// </summary>
		private const int DUTCH 		= 1;
		private const int ENGLISH 		= 2;
		private const int FRENCH 		= 4;
		private const int GERMAN 		= 8;
		private const int SPANISH 		= 16;
		private const int PORTUGUESE 	= 32;
		
		private string m_sK3000Path = "";
		private string m_sInstalledK3000UI = "";
		private UI_LANG m_PrevK3000UI;
		private UI_LANG m_InstalledK3000UI;
		/// <summary>
		/// Sum of the flag constants for the language folders found; m_iCntSwitchUIS counts the
		/// same folders and decides in Form1_Load which init method runs.
		/// </summary>
		private int m_iInstalledSwitchUIS;
		private int m_iCntSwitchUIS;
		
		public Form1(string sInstalledLanguage)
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
			
			// Same folder that Program.CheckInstall builds; that check found the executable here
			// before this form is created, so the directory scan below finds the folder present.
			m_sK3000Path = System.IO.Path.Combine(sFolderPath, "Welnemex Educational Systems", "Welnemex 3000");
			m_sInstalledK3000UI = sInstalledLanguage;
			// Only the four strings Program.getInstalledK3000UI can return are matched; anything
			// else leaves the field at Nothing.
			switch (m_sInstalledK3000UI)
			{
			    case "Dutch":
					m_InstalledK3000UI = UI_LANG.Dutch;
					break;
				case "French":
					m_InstalledK3000UI = UI_LANG.French;
					break;
				case "German":
					m_InstalledK3000UI = UI_LANG.German;
					break;
				case "English":
					m_InstalledK3000UI = UI_LANG.English;	
					break;
				default:
					break;
			}
			
			// Order matters: getPreviousK3000UI falls back to m_InstalledK3000UI, so that field is
			// set first, and initForm must change CurrentUICulture before InitializeComponent,
			// whose ComponentResourceManager picks culture-specific resources from the current UI
			// culture.
			getPreviousK3000UI();
			getInstalledSwitchUILanguages();
			
			initForm();

			InitializeComponent();
		}

		
		private void getPreviousK3000UI()
		{
			object objLocalizationName;
			string sLocalizationName = "";
			
			m_PrevK3000UI = m_InstalledK3000UI;
			
			// Seed value: if the current-user key is missing this string is kept, so it is
			// non-null and non-empty and the local-machine key is not read.
			objLocalizationName = m_sInstalledK3000UI;
			
			// The 32-bit registry view is opened explicitly so the same path is found on 32- and
			// 64-bit Windows.
			Microsoft.Win32.RegistryKey oKesSubKey = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.CurrentUser, Microsoft.Win32.RegistryView.Registry32).OpenSubKey(@"Software\DALNELIO\Welnemex 3000");
			if (oKesSubKey != null)
			{
				// Get the data from a specified item in the key.
				objLocalizationName = oKesSubKey.GetValue("LocalizationName");
				// Closing the key
				oKesSubKey.Close();			
			}
			
			if (objLocalizationName != null)
			{
				sLocalizationName = System.Convert.ToString(objLocalizationName);
			}

			// Falls back to the local-machine key only when the current-user key exists but has no
			// value, or an empty one.
			if ((objLocalizationName == null) || (sLocalizationName.Length == 0))
			{
				oKesSubKey = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, Microsoft.Win32.RegistryView.Registry32).OpenSubKey(@"Software\DALNELIO\Welnemex 3000");
				
				if (oKesSubKey != null)
				{
					// Get the data from a specified item in the key.
					objLocalizationName = oKesSubKey.GetValue("LocalizationName");
					// Closing the key
					oKesSubKey.Close();			
				}
			}
			
			// Convert.ToString of a null object gives an empty string, so a value absent from both
			// keys reaches the default case below.
			sLocalizationName = System.Convert.ToString(objLocalizationName);
			LogMessage(sLocalizationName.ToString(), "getPreviousK3000UI: iUISwitch", "");
			
			// Unknown or empty names keep the installed language as the previous choice.
			switch (sLocalizationName)
			{
			    case "Dutch":
					m_PrevK3000UI = UI_LANG.Dutch;
					break;
				case "French":
					m_PrevK3000UI = UI_LANG.French;
					break;
				case "German":
					m_PrevK3000UI = UI_LANG.German;
					break;
				case "English":
					m_PrevK3000UI = UI_LANG.English;	
					break;
				default:
					m_PrevK3000UI = m_InstalledK3000UI;
					break;
			}
		}

		
		private void getInstalledSwitchUILanguages()
		{
			// Only direct subfolders are listed; each name appears once in a listing, so each flag
			// is added at most once and the sum stays a valid set.
			System.Collections.Generic.IEnumerable<string> lstFolders = System.IO.Directory.EnumerateDirectories(m_sK3000Path, "*", System.IO.SearchOption.TopDirectoryOnly);
			foreach (string sFolder in lstFolders)
			{
				// The folder's own name, whichever separator the system uses.
				string sLanguage = System.IO.Path.GetFileName(sFolder);
				
				// Folders with any other name add nothing to either field.
				switch (sLanguage)
				{
				    case "Dutch":
						m_iCntSwitchUIS++;
						m_iInstalledSwitchUIS += DUTCH;
						break;
					case "English":
						m_iCntSwitchUIS++;
						m_iInstalledSwitchUIS += ENGLISH;
						break;
					case "French":
						m_iCntSwitchUIS++;
						m_iInstalledSwitchUIS += FRENCH;
						break;
					case "German":
						m_iCntSwitchUIS++;
						m_iInstalledSwitchUIS += GERMAN;	
						break;
				}
			}
		}
		
		
		private void initForm()
		{	
			// Dutch, French and German get their neutral cultures; every other value, Nothing
			// included, gets "en".
			switch (m_InstalledK3000UI)
			{
				case UI_LANG.Dutch:
					System.Threading.Thread.CurrentThread.CurrentUICulture = new System.Globalization.CultureInfo("nl");
					break;
				case UI_LANG.French:
					System.Threading.Thread.CurrentThread.CurrentUICulture = new System.Globalization.CultureInfo("fr");
					break;
				case UI_LANG.German:
					System.Threading.Thread.CurrentThread.CurrentUICulture = new System.Globalization.CultureInfo("de");
					break;
				case UI_LANG.Spanish:
					// doesn't exist
					System.Threading.Thread.CurrentThread.CurrentUICulture = new System.Globalization.CultureInfo("en");
					break;
				case UI_LANG.Portuguese:
					// doesn't exist
					System.Threading.Thread.CurrentThread.CurrentUICulture = new System.Globalization.CultureInfo("en");
					break;
				default:
					System.Threading.Thread.CurrentThread.CurrentUICulture = new System.Globalization.CultureInfo("en");
					break;
			}
		}

		
		/// <summary>
		/// Runs from Form1_Load when two language folders were found, and acts only if the sum
		/// equals one of the listed pairs; otherwise the designer layout stays as it is. A previous
		/// choice outside the pair leaves no button checked.
		/// </summary>
		private void init2Languages()
		{
			/*
			 * English
			 * French
			 */
			if (m_iInstalledSwitchUIS == (ENGLISH + FRENCH))
			{
				this.radioDutch.Visible	 = false;
				this.radioDutch.Enabled	 = false;
				this.radioGerman.Visible = false;
				this.radioGerman.Visible = false;
				this.radioSpanish.Visible = false;
				this.radioSpanish.Visible = false;
				this.radioPortuguese.Visible = false;
				this.radioPortuguese.Visible = false;
				switch (m_PrevK3000UI)
				{
					case UI_LANG.English:
						this.radioEnglish.Checked = true;
						break;
					case UI_LANG.French:
						this.radioFrench.Checked = true;
						break;
					default:
						break;
				}
			}
			
			/*
			 * English
			 * German
			 */
			if (m_iInstalledSwitchUIS == (ENGLISH + GERMAN))
			{
				this.radioDutch.Visible	 = false;
				this.radioDutch.Enabled	 = false;
				this.radioFrench.Visible = false;
				this.radioFrench.Enabled = false;
				this.radioSpanish.Visible = false;
				this.radioSpanish.Enabled = false;
				this.radioPortuguese.Visible = false;
				this.radioPortuguese.Enabled = false;
				switch (m_PrevK3000UI)
				{
					case UI_LANG.English:
						this.radioEnglish.Checked = true;
						break;
					case UI_LANG.German:
						this.radioGerman.Checked = true;
						break;
					default:
						break;
				}
			}
		}
		
		
		/// <summary>
		/// Same pattern for three folders; in the second set the three remaining buttons are also
		/// moved to a left edge of 20.
		/// </summary>
		private void init3Languages()
		{
			/*
			 * English
			 * French
			 * Dutch
			 */
			if (m_iInstalledSwitchUIS == (ENGLISH + FRENCH + DUTCH))
			{
				this.radioGerman.Visible = false;
				this.radioSpanish.Visible = false;
				this.radioPortuguese.Visible = false;
				switch (m_PrevK3000UI)
				{
					case UI_LANG.English:
						this.radioEnglish.Checked = true;
						break;
					case UI_LANG.Dutch:
						this.radioDutch.Checked = true;
						break;
					case UI_LANG.French:
						this.radioFrench.Checked = true;
						break;
					default:
						break;
				}
			}
			
			/*
			 * English
			 * Spanish
			 * Portuguese
			 */
			if (m_iInstalledSwitchUIS == (ENGLISH + SPANISH + PORTUGUESE))
			{
				this.radioDutch.Visible	 = false;
				this.radioDutch.Enabled	 = false;
				this.radioFrench.Visible = false;
				this.radioFrench.Enabled = false;
				this.radioGerman.Visible = false;
				this.radioGerman.Enabled = false;
				this.radioEnglish.Left = 20;
				this.radioSpanish.Left = 20;
				this.radioPortuguese.Left = 20;
				switch (m_PrevK3000UI)
				{
					case UI_LANG.English:
						this.radioEnglish.Checked = true;
						break;
					case UI_LANG.Spanish:
						this.radioSpanish.Checked = true;
						break;
					case UI_LANG.Portuguese:
						this.radioPortuguese.Checked = true;
						break;
					default:
						break;
				}
			}
		}
		
		
		/// <summary>
		/// Four folders: Dutch, English, French and German together sum to 1 + 2 + 4 + 8 = 15.
		/// </summary>
		private void init4Languages()
		{
			if (m_iInstalledSwitchUIS == (ENGLISH + FRENCH + DUTCH + GERMAN))
			{
				this.radioSpanish.Visible = false;
				this.radioSpanish.Enabled = false;
				this.radioPortuguese.Visible = false;
				this.radioPortuguese.Enabled = false;
				this.radioGerman.Left = 115;
				this.radioGerman.Top = 70;
				switch (m_PrevK3000UI)
				{
					case UI_LANG.English:
						this.radioEnglish.Checked = true;
						break;
					case UI_LANG.Dutch:
						this.radioDutch.Checked = true;
						break;
					case UI_LANG.French:
						this.radioFrench.Checked = true;
						break;
					case UI_LANG.German:
						this.radioGerman.Checked = true;
						break;
					default:
						break;
				}
			}
			if (m_iInstalledSwitchUIS == (ENGLISH + FRENCH + SPANISH + PORTUGUESE))
			{
				this.radioDutch.Visible	 = false;
				this.radioDutch.Enabled	 = false;
				this.radioGerman.Visible = false;
				this.radioGerman.Enabled = false;
				this.radioSpanish.Left = 15;
				this.radioPortuguese.Top = 70;
				switch (m_PrevK3000UI)
				{
					case UI_LANG.English:
						this.radioEnglish.Checked = true;
						break;
					case UI_LANG.French:
						this.radioFrench.Checked = true;
						break;
					case UI_LANG.Spanish:
						this.radioSpanish.Checked = true;
						break;
					case UI_LANG.Portuguese:
						this.radioPortuguese.Checked = true;
						break;
					default:
						break;
				}
			}

		}
		
		
		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		/// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
		protected override void Dispose(bool disposing)
		{
			if (disposing && (components != null))
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}
		
		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(Form1));
			this.lblSelect = new System.Windows.Forms.Label();
			this.radioFrench = new System.Windows.Forms.RadioButton();
			this.radioEnglish = new System.Windows.Forms.RadioButton();
			this.btnK3000 = new System.Windows.Forms.Button();
			this.radioDutch = new System.Windows.Forms.RadioButton();
			this.radioGerman = new System.Windows.Forms.RadioButton();
			this.radioSpanish = new System.Windows.Forms.RadioButton();
			this.radioPortuguese = new System.Windows.Forms.RadioButton();
			this.SuspendLayout();
			// 
			// lblSelect
			// 
			resources.ApplyResources(this.lblSelect, "lblSelect");
			this.lblSelect.Name = "lblSelect";
			// 
			// radioFrench
			// 
			resources.ApplyResources(this.radioFrench, "radioFrench");
			this.radioFrench.Name = "radioFrench";
			this.radioFrench.TabStop = true;
			this.radioFrench.UseVisualStyleBackColor = true;
			// 
			// radioEnglish
			// 
			resources.ApplyResources(this.radioEnglish, "radioEnglish");
			this.radioEnglish.Name = "radioEnglish";
			this.radioEnglish.TabStop = true;
			this.radioEnglish.UseVisualStyleBackColor = true;
			// 
			// btnK3000
			// 
			resources.ApplyResources(this.btnK3000, "btnK3000");
			this.btnK3000.Name = "btnK3000";
			this.btnK3000.UseVisualStyleBackColor = true;
			this.btnK3000.Click += new System.EventHandler(this.btnK3000_Click);
			// 
			// radioDutch
			// 
			resources.ApplyResources(this.radioDutch, "radioDutch");
			this.radioDutch.Name = "radioDutch";
			this.radioDutch.TabStop = true;
			this.radioDutch.UseVisualStyleBackColor = true;
			// 
			// radioGerman
			// 
			resources.ApplyResources(this.radioGerman, "radioGerman");
			this.radioGerman.Name = "radioGerman";
			this.radioGerman.TabStop = true;
			this.radioGerman.UseVisualStyleBackColor = true;
			// 
			// radioSpanish
			// 
			resources.ApplyResources(this.radioSpanish, "radioSpanish");
			this.radioSpanish.Name = "radioSpanish";
			this.radioSpanish.TabStop = true;
			this.radioSpanish.UseVisualStyleBackColor = true;
			// 
			// radioPortuguese
			// 
			resources.ApplyResources(this.radioPortuguese, "radioPortuguese");
			this.radioPortuguese.Name = "radioPortuguese";
			this.radioPortuguese.TabStop = true;
			this.radioPortuguese.UseVisualStyleBackColor = true;
			// 
			// Form1
			// 
			this.AcceptButton = this.btnK3000;
			resources.ApplyResources(this, "$this");
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.ControlBox = false;
			this.Controls.Add(this.radioPortuguese);
			this.Controls.Add(this.radioSpanish);
			this.Controls.Add(this.radioGerman);
			this.Controls.Add(this.radioDutch);
			this.Controls.Add(this.btnK3000);
			this.Controls.Add(this.radioEnglish);
			this.Controls.Add(this.radioFrench);
			this.Controls.Add(this.lblSelect);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
			this.KeyPreview = true;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "Form1";
			this.Load += new System.EventHandler(this.Form1_Load);
			this.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.Form1_KeyPress);
			this.ResumeLayout(false);
			this.PerformLayout();

		}
		#endregion

		private System.Windows.Forms.Label lblSelect;
		private System.Windows.Forms.RadioButton radioFrench;
		private System.Windows.Forms.RadioButton radioEnglish;
		private System.Windows.Forms.Button btnK3000;
		private System.Windows.Forms.RadioButton radioDutch;
		private System.Windows.Forms.RadioButton radioGerman;
		private System.Windows.Forms.RadioButton radioSpanish;
		private System.Windows.Forms.RadioButton radioPortuguese;
		
		/// <summary>
		/// Turns the checked radio button into a language name and a Windows locale ID (1033 en-US,
		/// 1043 nl-NL, 1036 fr-FR, 1031 de-DE), writes both to the registry, starts the program and
		/// closes. With no button checked, English and 1033 are kept. Spanish and Portuguese store
		/// their own names but locale 1033.
		/// </summary>
		void btnK3000_Click(object sender, System.EventArgs e)
		{
			int iLocaleID = 1033;
			string sLocalizationName = "English";
			
			try
			{
				// Radio buttons sharing the form as parent are mutually exclusive, so at most one
				// of these tests is true.
				if (radioDutch.Checked)
				{
					sLocalizationName = "Dutch";
					iLocaleID = 1043;
				}
				if (radioEnglish.Checked)
				{
					sLocalizationName = "English";
					iLocaleID = 1033;
				}
				if (radioFrench.Checked)
				{
					sLocalizationName = "French";
					iLocaleID = 1036;
				}
				if (radioGerman.Checked)
				{
					sLocalizationName = "German";
					iLocaleID = 1031;
				}
				if (radioSpanish.Checked)
				{
					sLocalizationName = "Spanish";
					iLocaleID = 1033;
				}
				if (radioPortuguese.Checked)
				{
					sLocalizationName = "Portuguese";
					iLocaleID = 1033;
				}
				
				Microsoft.Win32.RegistryKey oKesSubKey = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.CurrentUser, Microsoft.Win32.RegistryView.Registry32).OpenSubKey(@"Software\DALNELIO\Welnemex 3000", true);
				if (oKesSubKey != null)
				{
					oKesSubKey.SetValue("LocalizationName", sLocalizationName, Microsoft.Win32.RegistryValueKind.String);
					oKesSubKey.Close();			
				}
				
				// Writing under the local-machine hive needs rights the user may lack; if
				// OpenSubKey refuses, it throws, the catch below runs, and the program is not
				// started. A missing key is simply skipped.
				oKesSubKey = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, Microsoft.Win32.RegistryView.Registry32).OpenSubKey(@"Software\DALNELIO\Welnemex 3000", true);
				if (oKesSubKey != null)
				{
					oKesSubKey.SetValue("LocalizationName", sLocalizationName, Microsoft.Win32.RegistryValueKind.String);
					oKesSubKey.Close();			
				}
				
				oKesSubKey = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, Microsoft.Win32.RegistryView.Registry32).OpenSubKey(@"Software\Brivodor\IxdaNo", true);
				if (oKesSubKey != null)
				{
					oKesSubKey.SetValue("ProductLanguage", iLocaleID, Microsoft.Win32.RegistryValueKind.DWord);
					oKesSubKey.Close();			
				}
				
				// Process.Start returns at once; closing this form then ends Application.Run in
				// Program.Main.
				System.Diagnostics.Process.Start(System.IO.Path.Combine(m_sK3000Path, "Welnemex 3000.exe"));
				
				this.Close();
			}
			catch (System.Exception Exp)
			{
				// Errors are shown and logged, and the form stays open so the user can pick again
				// or press Escape.
				System.Windows.Forms.MessageBox.Show(Exp.Message);
				LogMessage(Exp.Message, "btnK3000_Click", "");
				LogMessage("Exception Source: ", "btnK3000_Click", "");
				LogMessage(Exp.Source, "btnK3000_Click", "");
				LogMessage("Exception stacktrace: ", "btnK3000_Click", "");
				LogMessage(Exp.StackTrace, "btnK3000_Click", "");
				
			}
		}
		
		/// <summary>
		/// Appends one line, "function - message - remark", to a log under the common application
		/// data folder, creating the folder when absent; AppendAllText creates the file on first
		/// use.
		/// </summary>
		private void LogMessage(string sMessage, string sFunction, string sRemark = "")
		{
		    string sFileName = System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData);
		    sFileName = System.IO.Path.Combine(sFileName, "Brivodor");
		
		    if (!System.IO.Directory.Exists(sFileName)) 
		    {
		        System.IO.Directory.CreateDirectory(sFileName);
		    }
		    sFileName = System.IO.Path.Combine(sFileName, "K3000SwitchUILanguage.log");
		
		    System.IO.File.AppendAllText(sFileName, sFunction + " - " + sMessage + " - " + sRemark + "\r\n");
		}
		
		/// <summary>
		/// Runs after InitializeComponent has built the buttons. Counts other than 2, 3 or 4 leave
		/// the designer layout untouched, and the click handler then uses whichever button is
		/// checked, or English.
		/// </summary>
		void Form1_Load(object sender, System.EventArgs e)
		{
			switch (m_iCntSwitchUIS)
			{
				case 2:
					init2Languages();
					break;
				case 3:
					init3Languages();
					break;
				case 4:
					init4Languages();
					break;
				default:
					break;
			}
		}
		/// <summary>
		/// Character 27 is Escape; KeyPreview lets the form see it before the focused control, and
		/// with ControlBox off this is a way to close without launching.
		/// </summary>
		void Form1_KeyPress(object sender, System.Windows.Forms.KeyPressEventArgs e)
		{
			if (e.KeyChar == (char)27)
			{
				this.Close();
			}
		}
	}
}
