using System.Configuration;
using System.Drawing;

namespace WeltaRel.Properties
{
    /// <summary>
    /// The user settings (user.config) that the program reads and writes: the members of My/Settings.Designer.vb
    /// that the C# code uses, with the same names and defaults.
    /// </summary>
    internal sealed class Settings : ApplicationSettingsBase
    {
        private static readonly Settings defaultInstance = (Settings)Synchronized(new Settings());

        public static Settings Default => defaultInstance;

        [UserScopedSetting, DefaultSettingValue("")]
        public string SourcePath { get => (string)this["SourcePath"]; set => this["SourcePath"] = value; }

        [UserScopedSetting, DefaultSettingValue("")]
        public string myLayout { get => (string)this["myLayout"]; set => this["myLayout"] = value; }

        [UserScopedSetting, DefaultSettingValue("False")]
        public bool ShowColGroups { get => (bool)this["ShowColGroups"]; set => this["ShowColGroups"] = value; }

        [UserScopedSetting, DefaultSettingValue("True")]
        public bool DoAnalyzeLength { get => (bool)this["DoAnalyzeLength"]; set => this["DoAnalyzeLength"] = value; }

        [UserScopedSetting, DefaultSettingValue("0")]
        public int myToolBar { get => (int)this["myToolBar"]; set => this["myToolBar"] = value; }

        [UserScopedSetting, DefaultSettingValue("True")]
        public bool bSideBar { get => (bool)this["bSideBar"]; set => this["bSideBar"] = value; }

        [UserScopedSetting, DefaultSettingValue("False")]
        public bool bCustomRowColor { get => (bool)this["bCustomRowColor"]; set => this["bCustomRowColor"] = value; }

        [UserScopedSetting, DefaultSettingValue("Window")]
        public Color RowColor1 { get => (Color)this["RowColor1"]; set => this["RowColor1"] = value; }

        [UserScopedSetting, DefaultSettingValue("Window")]
        public Color RowColor2 { get => (Color)this["RowColor2"]; set => this["RowColor2"] = value; }

        [UserScopedSetting, DefaultSettingValue("True")]
        public bool bShowHelp { get => (bool)this["bShowHelp"]; set => this["bShowHelp"] = value; }

        [UserScopedSetting, DefaultSettingValue("c:\\My Music")]
        public string sBulkTargetPath { get => (string)this["sBulkTargetPath"]; set => this["sBulkTargetPath"] = value; }

        [UserScopedSetting, DefaultSettingValue("False")]
        public bool bShowBulkDetails { get => (bool)this["bShowBulkDetails"]; set => this["bShowBulkDetails"] = value; }

        [UserScopedSetting, DefaultSettingValue("False")]
        public bool bHideBulkHelp { get => (bool)this["bHideBulkHelp"]; set => this["bHideBulkHelp"] = value; }
    }
}
