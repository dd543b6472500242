namespace vbtocscmd {
    [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
    internal sealed class Settings : global::System.Configuration.ApplicationSettingsBase {
        private static Settings defaultInstance = new Settings();

        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public Settings() {
        }

        public static Settings Default {
            get {
                return defaultInstance;
            }
        }
    }
}

namespace vbtocscmd.My
{
    using System.ComponentModel.Design;

    [global::Microsoft.VisualBasic.HideModuleNameAttribute()]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [global::Microsoft.VisualBasic.CompilerServices.StandardModuleAttribute()]
    sealed class MySettingsProperty
    {
        [global::System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")]
        internal static global::vbtocscmd.Settings Settings
        {
            get
            {
                return global::vbtocscmd.Settings.Default;
            }
        }
    }
}
