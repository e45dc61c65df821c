// Stand-in for LogicNP.CryptoLicensing (commercial licence library with a remote licence service,
// not served by any registry). A licence service stand-in always refuses: Status is never Valid.
namespace LogicNP.CryptoLicensing
{
    public enum LicenseStatus
    {
        Valid,
        Invalid
    }

    public class CryptoLicense
    {
        public CryptoLicense(string licenseCode, string validationKey)
        {
        }

        public string LicenseServiceURL { get; set; }

        public LicenseStatus Status
        {
            get { return LicenseStatus.Invalid; }
        }
    }
}
