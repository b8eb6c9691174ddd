/*
 * Converts a document, typically an MHT web archive, to PDF from the command line. Main applies
 * the Aspose PDF and Words licenses from the streams held by License, then hands the arguments to
 * Run. Run loads the source with Aspose.Words and re-saves it as MHTML in memory so it can scan
 * the markup text for table width values. The widest value found becomes the page width. Shapes
 * wider than the printable area are then shrunk, and the document is saved as PDF to the
 * destination path.
 */
using System;
using System.IO;
using System.Text;
using LicenseHelper;

namespace MHTToPDF
{
    public class Program
    {
        /// <summary>
        /// Returns 0 when either license fails, which is the same code Run gives when an argument
        /// is missing.
        /// </summary>
        public static int Main(string[] args)
        {
            //----- license pdf -----
            try
            {
                // The first access to License runs all of its static initializers, so a bad Key2
                // also throws here, wrapped in a TypeInitializationException.
                Stream stm = LicenseHelper.License.LStream;
                Aspose.Pdf.License li1 = new Aspose.Pdf.License();
                li1.SetLicense(stm);
            }
            catch (Exception ex)
            {
                string r = ex.Message;
                Console.WriteLine("error: " + r + "\n");
                return 0;
            }

            //----- license doc -----
            try
            {
                Stream stm2 = LicenseHelper.License.LStream2;
                Aspose.Words.License li2 = new Aspose.Words.License();
                li2.SetLicense(stm2);
            }
            catch (Exception ex)
            {
                string r = ex.Message;
                Console.WriteLine("error: " + r + "\n");
                return 0;
            }

            return Run(args);
        }

        /// <summary>
        /// The conversion that Main runs once both licenses are applied.
        /// </summary>
        public static int Run(string[] args)
        {
            // retval stays 0 unless both a source and a destination path are given.
            int retval = 0;
            Console.WriteLine("MHTToPDF v1.00 -= Contoso Labs =-\r\n");
            string sourcefile = "";
            string destfile = "";
            int argcount = args.Length;
            if (argcount > 0) sourcefile = args[0];
            if (argcount > 1) destfile = args[1];
            // Stripping quotes means an argument made only of quotes becomes empty and counts as
            // missing.
            sourcefile = sourcefile.Replace("\"", "");
            destfile = destfile.Replace("\"", "");

            if ( (sourcefile != "") && (destfile != "") )
            {
                Aspose.Pdf.MhtLoadOptions lo = new Aspose.Pdf.MhtLoadOptions();
                // Set before the try, so only the catch can turn a started conversion into -1.
                retval = 1;

                try
                {
                    //--- first we need to find out the size of the document ---
                    Aspose.Words.Document doc0 = new Aspose.Words.Document(sourcefile);
                    Aspose.Words.Saving.PdfSaveOptions option = new Aspose.Words.Saving.PdfSaveOptions();

                    // Page sizes are printed before and after the resize so the two can be
                    // compared.
                    Console.WriteLine("height: " + doc0.GetPageInfo(0).HeightInPoints);
                    Console.WriteLine("width: " + doc0.GetPageInfo(0).WidthInPoints);

                    MemoryStream stream = new MemoryStream();
                    // MHTML uses quoted-printable encoding, where '=' is written as "=3D", which
                    // is why the scan below looks for "width=3d".
                    doc0.Save(stream, Aspose.Words.SaveFormat.Mhtml);

                    stream.Position = 0;

                    Byte[] bytes = stream.ToArray();

                    string instring = System.Text.Encoding.Default.GetString(bytes);

                    // Lowercasing makes the search case-insensitive, and removing line breaks and
                    // quotes turns width="500" into width=500.
                    instring = instring.ToLower();
                    instring = instring.Replace("\r\n","");
                    instring = instring.Replace("\"", "");

                    // A floor value: widths found below only ever raise it, never lower it.
                    int PageWidth = 612;
                    int tableIndex = 0;

                    bool tables_found = false;

                    //outer loop
                    while (tableIndex >= 0)
                    {
                        // The search starts at tableIndex + 1, so a match at offset 0 is never
                        // found; the loop ends once IndexOf returns -1.
                        tableIndex = instring.IndexOf("<table", tableIndex + 1);
                        
                        // Only records that a table exists; the widths are scanned only if one
                        // does.
                        if (tableIndex >= 0)
                        {
                            tables_found = true;  //if we dont find any tables then dont bother 
                        }

                    }

                    int widthIndex = 0;
                    if (tables_found)
                    {
                        
                        while (widthIndex >= 0)
                        {
                            // For "width=3d700px", st starts "700px", so digits is "700" because
                            // 'p' stops the loop, and PageWidth rises to 700. Control characters
                            // below space are skipped rather than ending the number.
                            widthIndex = instring.IndexOf("width=3d", widthIndex + 1);
                            string st = instring.Substring(widthIndex + 8, 7).Replace("\\","").Replace("\"","");
                            string digits = "";

                            foreach (char c in st)
                            {
                                if ((c >= '0') && (c <= '9'))
                                {
                                    digits += c.ToString();
                                }
                                else if (c >= ' ')
                                {
                                    break;
                                }
                            }

                            int width = 0;
                            // An empty digit string parses to 0, which never beats PageWidth.
                            int.TryParse(digits, out width);
                            if (width > PageWidth)
                            {
                                PageWidth = width;
                            }

                        }

                        widthIndex = 0;
                        while (widthIndex >= 0)
                        {
                            // Catches widths written without encoding. On "width=3d700" this pass
                            // reads only "3", which stays below the floor.
                            widthIndex = instring.IndexOf("width=", widthIndex + 1);
                            string st = instring.Substring(widthIndex + 6, 7).Replace("\\", "");
                            string digits = "";

                            foreach (char c in st)
                            {
                                if ((c >= '0') && (c <= '9'))
                                {
                                    digits += c.ToString();
                                }
                                else if (c >= ' ')
                                {
                                    break;
                                }
                            }

                            int width = 0;
                            int.TryParse(digits, out width);
                            if (width > PageWidth)
                            {
                                PageWidth = width;
                            }

                        }
                    }

                    // Drops the references to the large text copies before the layout work.
                    instring = "";
                    bytes = null;

                    //---
                    doc0.FirstSection.PageSetup.PageWidth = PageWidth;
                    // The widest value is used directly as the page width in points.
                    Aspose.Words.PageSetup ps = doc0.FirstSection.PageSetup;
                    // Printable width: a 700 page with 72 on each side gives 556.
                    double measure = ps.PageWidth - (ps.LeftMargin + ps.RightMargin);

                    foreach (Aspose.Words.Drawing.Shape sh in doc0.GetChildNodes(Aspose.Words.NodeType.Shape, true))
                    {
                        if (sh.Width > measure)
                        {
                            // A shape 834 wide with measure 556 gets a ratio of 0.667, and its
                            // height is scaled by the same ratio to keep its aspect.
                            double resize = measure / sh.Width;
                            sh.Width = measure;
                            sh.Height = sh.Height * resize;
                        }
                    }

                    //------
                    Console.WriteLine("height: " + doc0.GetPageInfo(0).HeightInPoints);
                    // Reflects the new width taken from the scan.
                    Console.WriteLine("width: " + doc0.GetPageInfo(0).WidthInPoints);

                    //--- save as pdf to the memory stream
                    doc0.Save(stream, Aspose.Words.SaveFormat.Pdf);

                    //---
                    doc0.Save(destfile, option);
                }
                catch (Exception ex)
                {
                    // Any failure in loading, scanning or saving gives -1 and suppresses the "Ok"
                    // line.
                    Console.WriteLine("error: " + ex.Message + "\n");
                    retval = -1;
                }

                if (retval == 1)
                {
                    Console.WriteLine("Ok\n");
                }

            }

            // 0 means missing arguments, 1 means success, and -1 means an exception occurred.
            return retval;

        }


    }
}
