/*
 * Converts the XPS file named by the first argument into a PDF at the path in the second, after
 * applying an Aspose.Pdf licence from an embedded stream. Main applies the licence and only then
 * calls Run. Run returns 0 when either path is missing, 1 on success and -1 when loading or saving
 * throws.
 */
using System;
using Aspose.Pdf;
using LicenseHelper;

namespace XPSToPDF
{
    public class Program
    {
        public static int Main(string[] args)
        {
            try
            {
                Aspose.Pdf.License l = new Aspose.Pdf.License();
                l.SetLicense(LicenseHelper.License.LStream);
            }
            catch (Exception ex)
            {
                var msg = ex.Message;
                Console.WriteLine("error: " + msg + "\n");
                // A licence failure also returns 0, the same code as missing arguments, so the two
                // cannot be told apart by exit code.
                return 0;
            }

            return Run(args);
        }

        /// <summary>
        /// The conversion that Main runs once the licence is applied.
        /// </summary>
        public static int Run(string[] args)
        {
            int rc = 0;
            string sInFile = "";
            string sOutFile = "";

            Console.WriteLine("XPSToPDF v1.00 -= Contoso Labs =-\r\n");

            int argc = args.Length;
            sInFile = argc > 0 ? args[0] : "";
            sOutFile = argc > 1 ? args[1] : "";

            // Quotes are stripped anywhere in the path, so "C:\in.xps becomes C:\in.xps.
            sInFile = sInFile.Replace("\"", "");
            sOutFile = sOutFile.Replace("\"", "");

            if (sInFile != "" && sOutFile != "")
            {
                // Set before the try so rc stays 1 only if nothing throws; the catch sets -1,
                // which also suppresses the Ok line.
                rc = 1;
                try
                {
                    LoadOptions loadOption = new XpsLoadOptions();
                    Document document = new Document(sInFile, loadOption);
                    Console.WriteLine("height: " + document.PageInfo.Height);
                    Console.WriteLine("width: " + document.PageInfo.Width);
                    document.Save(sOutFile);
                }
                catch (Exception ex)
                {
                    Console.WriteLine("error: " + ex.Message + "\n");
                    rc = -1;
                }
                if (rc == 1) Console.WriteLine("Ok\n");
            }
            return rc;
        }
    }
}
