using System;

namespace LicenseHelper
{
    public static class License
    {
        public const string Key =
            "<ASPOSE_LICENSE_BASE64>";

        /// <summary>
        /// Built once on first use of the class, and this one stream instance is shared by every
        /// caller.
        /// </summary>
        public static System.IO.Stream LStream = new System.IO.MemoryStream(
            System.Convert.FromBase64String(Key));

        // Without a static constructor the runtime may build the streams before the caller's
        // method starts, so that a bad key escapes the caller's try; with it they are built
        // at first use.
        static License()
        {
        }
    }
}
