using System.Configuration;

namespace MelnoNix.Properties
{
    /// <summary>
    /// The program's settings: the product's name, shown in captions and sent with the error log.
    /// </summary>
    internal sealed class Settings : ApplicationSettingsBase
    {
        private static readonly Settings defaultInstance = (Settings)Synchronized(new Settings());

        public static Settings Default
        {
            get { return defaultInstance; }
        }

        [ApplicationScopedSetting]
        [DefaultSettingValue("MelnoNix")]
        public string Product
        {
            get { return (string)this["Product"]; }
        }

        [ApplicationScopedSetting]
        [DefaultSettingValue("MelnoNix")]
        public string ProductName
        {
            get { return (string)this["ProductName"]; }
        }
    }
}
