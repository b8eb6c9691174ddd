using System;
using System.IO;


namespace LicenseHelper
{
    public static class License
    {
        /// <summary>
        /// Base64 text of the PDF library license, read through LStream.
        /// </summary>
        public const string Key = @"<BASE64_PDF_LICENSE_PLACEHOLDER>";
        public const string Key2 = @"<BASE64_WORDS_LICENSE_PLACEHOLDER>";

        /// <summary>
        /// The streams are built when the class is first used, and each is read once at startup.
        /// </summary>
        public static Stream LStream = new MemoryStream(Convert.FromBase64String(Key));
        public static Stream LStream2 = new MemoryStream(Convert.FromBase64String(Key2));

        // Without a static constructor the runtime may build the streams before the caller's
        // method starts, so that a bad key escapes the caller's try; with it they are built
        // at first use.
        static License()
        {
        }
    }
}
