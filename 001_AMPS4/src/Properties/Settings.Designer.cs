using System.CodeDom.Compiler;
using System.Configuration;
using System.Diagnostics;
using System.Drawing;

namespace AMPS4.Properties
{
	[SettingsGroupName("AMPS4.My.MySettings")]
	[GeneratedCode("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "17.0.0.0")]
	internal sealed class Settings : ApplicationSettingsBase
	{
		private static Settings defaultInstance = (Settings)SettingsBase.Synchronized(new Settings());

		public static Settings Default
		{
			get { return defaultInstance; }
		}

		[UserScopedSetting]
		[DebuggerNonUserCode]
		[DefaultSettingValue("True")]
		public bool UpgradeRequired
		{
			get { return (bool)this["UpgradeRequired"]; }
			set { this["UpgradeRequired"] = value; }
		}

		[UserScopedSetting]
		[DebuggerNonUserCode]
		[DefaultSettingValue("WindowText")]
		public Color myNotesFontColor
		{
			get { return (Color)this["myNotesFontColor"]; }
			set { this["myNotesFontColor"] = value; }
		}

		[UserScopedSetting]
		[DebuggerNonUserCode]
		[DefaultSettingValue("Segoe UI, 9pt")]
		public Font myNotesFont
		{
			get { return (Font)this["myNotesFont"]; }
			set { this["myNotesFont"] = value; }
		}

		[UserScopedSetting]
		[DebuggerNonUserCode]
		[DefaultSettingValue("Window")]
		public Color myNotesBackColor
		{
			get { return (Color)this["myNotesBackColor"]; }
			set { this["myNotesBackColor"] = value; }
		}

		[UserScopedSetting]
		[DebuggerNonUserCode]
		[DefaultSettingValue("1")]
		public int tipIndex
		{
			get { return (int)this["tipIndex"]; }
			set { this["tipIndex"] = value; }
		}

		[UserScopedSetting]
		[DebuggerNonUserCode]
		[DefaultSettingValue("0")]
		public int myToolBar
		{
			get { return (int)this["myToolBar"]; }
			set { this["myToolBar"] = value; }
		}

		[UserScopedSetting]
		[DebuggerNonUserCode]
		[DefaultSettingValue("False")]
		public bool bCustomRowColor
		{
			get { return (bool)this["bCustomRowColor"]; }
			set { this["bCustomRowColor"] = value; }
		}

		[UserScopedSetting]
		[DebuggerNonUserCode]
		[DefaultSettingValue("White")]
		public Color RowColor1
		{
			get { return (Color)this["RowColor1"]; }
			set { this["RowColor1"] = value; }
		}

		[UserScopedSetting]
		[DebuggerNonUserCode]
		[DefaultSettingValue("White")]
		public Color RowColor2
		{
			get { return (Color)this["RowColor2"]; }
			set { this["RowColor2"] = value; }
		}

		[UserScopedSetting]
		[DebuggerNonUserCode]
		[DefaultSettingValue("0")]
		public int LowProfile
		{
			get { return (int)this["LowProfile"]; }
			set { this["LowProfile"] = value; }
		}

		[UserScopedSetting]
		[DebuggerNonUserCode]
		[DefaultSettingValue("")]
		public string sBulkTargetPath
		{
			get { return (string)this["sBulkTargetPath"]; }
			set { this["sBulkTargetPath"] = value; }
		}

		[UserScopedSetting]
		[DebuggerNonUserCode]
		[DefaultSettingValue("False")]
		public bool bShowBulkDetails
		{
			get { return (bool)this["bShowBulkDetails"]; }
			set { this["bShowBulkDetails"] = value; }
		}

		[UserScopedSetting]
		[DebuggerNonUserCode]
		[DefaultSettingValue("Segoe UI, 9pt")]
		public Font fontPlayHistory
		{
			get { return (Font)this["fontPlayHistory"]; }
			set { this["fontPlayHistory"] = value; }
		}

		[UserScopedSetting]
		[DebuggerNonUserCode]
		[DefaultSettingValue("http://localhost:8084")]
		public string RequestServer
		{
			get { return (string)this["RequestServer"]; }
			set { this["RequestServer"] = value; }
		}

		[UserScopedSetting]
		[DebuggerNonUserCode]
		[DefaultSettingValue("admin")]
		public string RequestUser
		{
			get { return (string)this["RequestUser"]; }
			set { this["RequestUser"] = value; }
		}

		[UserScopedSetting]
		[DebuggerNonUserCode]
		[DefaultSettingValue("secret")]
		public string RequestPassword
		{
			get { return (string)this["RequestPassword"]; }
			set { this["RequestPassword"] = value; }
		}

		[UserScopedSetting]
		[DebuggerNonUserCode]
		[DefaultSettingValue("Black")]
		public Color myGroupFontColor
		{
			get { return (Color)this["myGroupFontColor"]; }
			set { this["myGroupFontColor"] = value; }
		}

		[UserScopedSetting]
		[DebuggerNonUserCode]
		[DefaultSettingValue("Segoe UI, 9.75pt, style=Bold")]
		public Font myGroupFont
		{
			get { return (Font)this["myGroupFont"]; }
			set { this["myGroupFont"] = value; }
		}

		[UserScopedSetting]
		[DebuggerNonUserCode]
		[DefaultSettingValue("Pass")]
		public string configPass
		{
			get { return (string)this["configPass"]; }
			set { this["configPass"] = value; }
		}
	}
}
