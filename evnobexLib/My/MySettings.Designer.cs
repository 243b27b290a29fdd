using System.Configuration;

namespace evnobex.My {
	// The project's settings class that MySettingsProperty hands out as My.Settings; it holds no setting.
	internal sealed partial class MySettings : ApplicationSettingsBase {
		private static readonly MySettings defaultInstance = (MySettings)Synchronized(new MySettings());

		public static MySettings Default {
			get {
				return defaultInstance;
			}
		}
	}
}
