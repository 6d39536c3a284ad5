// Stand-in for the PG.SerialKeyMaker.Utility.API licence library. The licence check stays in force: this
// stand-in makes no key (MakeDemoKey gives an empty one) and accepts none (not valid, no expiry).
using System;

namespace PG.SerialKeyMaker.Utility.API
{
    /// <summary>The outcome of checking one key.</summary>
    public class KeyValidationResult
    {
        public bool IsCurrentlyValid { get; internal set; }
        public bool Expires { get; internal set; }
        /// <summary>No expiry date: DateTime.MinValue.</summary>
        public DateTime DateValidThrough { get; internal set; } = DateTime.MinValue;
    }

    /// <summary>Serial keys for one application key.</summary>
    public class classLicense
    {
        public classLicense(string applicationKey) { }

        /// <summary>A demo key valid for the given days: none is made, the key is empty.</summary>
        public string MakeDemoKey(string applicationKey, int days) => "";

        /// <summary>No key is accepted.</summary>
        public KeyValidationResult ValidateKey(string key) => new KeyValidationResult();
    }
}
