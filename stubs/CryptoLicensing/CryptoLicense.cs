// Stand-in for the LogicNP.CryptoLicensing licence library. The licence check stays in force: this stand-in
// makes no key (Generate gives an empty one) and accepts none (never Valid, no expiry, no feature).
using System;

namespace LogicNP.CryptoLicensing
{
    public enum LicenseStatus
    {
        Valid,
        Invalid
    }

    /// <summary>A licence code checked against a validation key; no code is accepted.</summary>
    public class CryptoLicense
    {
        public CryptoLicense(string licenseCode, string validationKey) { }

        public LicenseStatus Status => LicenseStatus.Invalid;

        public bool HasDateExpires => false;

        /// <summary>No expiry date: DateTime.MinValue.</summary>
        public DateTime DateExpires => DateTime.MinValue;

        public bool IsFeaturePresent(int feature, bool oneBased) => false;
    }

    /// <summary>Generates licence codes from a licence project; no code is made.</summary>
    public class CryptoLicenseGenerator
    {
        public DateTime DateExpires { get; set; }
        public int Features { get; set; }

        /// <summary>The codes made by the last Generate: one empty code.</summary>
        public string[] LicenseCodes { get; private set; } = new string[0];

        public void LoadProject(string projectFile) { }

        public void SetLicenseCode(string licenseCode) { }

        public void Generate() { LicenseCodes = new[] { "" }; }
    }
}
