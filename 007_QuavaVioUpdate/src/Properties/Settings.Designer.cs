// The updater's user settings (Properties/Settings.settings).
namespace QuavaVio_Update.Properties
{
	internal sealed partial class Settings : global::System.Configuration.ApplicationSettingsBase
	{
		private static Settings defaultInstance = (Settings)Synchronized(new Settings());

		public static Settings Default => defaultInstance;

		// True until the first run has carried the settings over from the previous version.
		[global::System.Configuration.UserScopedSetting]
		[global::System.Configuration.DefaultSettingValue("True")]
		public bool NeedsUpgrade
		{
			get => (bool)this[nameof(NeedsUpgrade)];
			set => this[nameof(NeedsUpgrade)] = value;
		}
	}
}
