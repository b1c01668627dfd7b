// Stand-in for the licensing library FENROTOR_Licensing.dll (not to be had). It always refuses:
// no options, setting, date or key make it return a licensed level. See README.md.
using System;

public class LicenseOptions
{
    public string AppPath { get; set; }
    public string iCode { get; set; }
    public string ProductName { get; set; }
    public Version ProductVersion { get; set; }
    public object AcadAppCOM { get; set; }
    public string SpecialKey { get; set; }
    public License.TrialMode TrialMode { get; set; }
    public int TrialLimit { get; set; }
}

public class License
{
    public enum TrialMode { Days }

    public static License NewLicense(LicenseOptions options, string dll) => new License();

    /// <summary>Returns the licence level: always the refused one, with no days left.</summary>
    public string CheckLicenseOrTrial(bool quiet, ref int daysLeft, bool flag)
    {
        daysLeft = 0;
        return "Refused";
    }
}
