namespace evnobex
{
    /// <summary>
    /// The settings file as the add-in names it: norvoTia on the file given.
    /// </summary>
    public class evnobexSettings : norvoTia
    {
        public evnobexSettings(string sSettingsFile) : base(sSettingsFile)
        {
        }
    }
}
