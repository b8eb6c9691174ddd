using System;
using System.IO;
using System.Text;
using LicenseHelper;

namespace MHTToPDF
{
    /// <summary>
    /// Converts the archive named by the first argument into the PDF named by the second, widening
    /// the page to the widest table width found.
    /// </summary>
    public class Program
    {
        /// <summary>
        /// Returns 1 on success, -1 if loading or conversion throws, and 0 when fewer than two
        /// arguments are given or a license cannot be applied.
        /// </summary>
        public static int Main(string[] args)
        {
            //----- license pdf -----
            try
            {
                // Both libraries need their own license, so each one is applied separately before
                // any document work starts.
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
            int retval = 0;
            Console.WriteLine("MHTToPDF v1.00 -= Contoso Labs =-\r\n");
            string sourcefile = "";
            string destfile = "";
            int argcount = args.Length;
            if (argcount > 0) sourcefile = args[0];
            if (argcount > 1) destfile = args[1];
            sourcefile = sourcefile.Replace("\"", "");
            destfile = destfile.Replace("\"", "");

            // With either path missing, nothing is converted and the method returns 0.
            if ( (sourcefile != "") && (destfile != "") )
            {
                string tmpmht = sourcefile;
                string tmppdf = destfile;
                Aspose.Pdf.MhtLoadOptions lo = new Aspose.Pdf.MhtLoadOptions();
                retval = 1;

                try
                {
                    //--- first we need to find out the size of the document ---
                    Aspose.Words.Document doc0 = new Aspose.Words.Document(tmpmht);
                    Aspose.Words.Saving.PdfSaveOptions option = new Aspose.Words.Saving.PdfSaveOptions();

                    Console.WriteLine("height: " + doc0.GetPageInfo(0).HeightInPoints);
                    Console.WriteLine("width: " + doc0.GetPageInfo(0).WidthInPoints);

                    MemoryStream stream = new MemoryStream();
                    // Re-saving as MHTML gives one text form of the page, so the width attributes
                    // can be searched for as plain strings.
                    doc0.Save(stream, Aspose.Words.SaveFormat.Mhtml);

                    stream.Position = 0;

                    Byte[] bytes = stream.ToArray();

                    string instring = System.Text.Encoding.Default.GetString(bytes);

                    // Lowercasing and stripping quotes and CRLF breaks lets one pattern match
                    // WIDTH="800", width=800 and values wrapped across encoded lines.
                    instring = instring.ToLower();
                    instring = instring.Replace("\r\n","");
                    instring = instring.Replace("\"", "");

                    // 612 points is the starting page width, so the page is only ever widened,
                    // never narrowed below it.
                    int PageWidth = 612;
                    int monitor_old = 0;

                    bool tables_found = false;

                    //outer loop
                    while (monitor_old >= 0)
                    {
                        // The search starts at monitor_old + 1, so a match at offset 0 is never
                        // found; the loop ends once IndexOf returns -1.
                        monitor_old = instring.IndexOf("<table", monitor_old + 1);
                        
                        if (monitor_old >= 0)
                        {
                            tables_found = true;  //if we dont find any tables then dont bother 
                        }

                    }

                    int monitor2 = 0;
                    if (tables_found)
                    {
                        
                        while (monitor2 >= 0)
                        {
                            // In the quoted-printable MHTML body "=" is encoded as "=3d", so this
                            // pattern matches width attributes written in that form.
                            monitor2 = instring.IndexOf("width=3d", monitor2 + 1);
                            string st = instring.Substring(monitor2 + 8, 7).Replace("\\","").Replace("\"","");
                            string buf1 = "";

                            // Collects leading digits and stops at the first printable non-digit;
                            // control characters are skipped. From "640px;" the result is 640.
                            foreach (char i in st)
                            {
                                if ((i >= '0') && (i <= '9'))
                                {
                                    buf1 += i.ToString();
                                }
                                else if (i >= ' ')
                                {
                                    break;
                                }
                            }

                            int ifinal = 0;
                            // If the text has no digits, TryParse fails and leaves 0, which never
                            // widens the page.
                            int.TryParse(buf1, out ifinal);
                            if (ifinal > PageWidth)
                            {
                                PageWidth = ifinal;
                            }

                        }

                        monitor2 = 0;
                        while (monitor2 >= 0)
                        {
                            // Second pass over unencoded "width=" forms, which also takes in any
                            // "width=3d" hit by reading its leading "3".
                            monitor2 = instring.IndexOf("width=", monitor2 + 1);
                            string st = instring.Substring(monitor2 + 6, 7).Replace("\\", "");
                            string buf1 = "";

                            foreach (char i in st)
                            {
                                if ((i >= '0') && (i <= '9'))
                                {
                                    buf1 += i.ToString();
                                }
                                else if (i >= ' ')
                                {
                                    break;
                                }
                            }

                            int ifinal = 0;
                            int.TryParse(buf1, out ifinal);
                            if (ifinal > PageWidth)
                            {
                                PageWidth = ifinal;
                            }

                        }
                    }

                    instring = "";
                    bytes = null;

                    //---
                    doc0.FirstSection.PageSetup.PageWidth = PageWidth;
                    Aspose.Words.PageSetup ps = doc0.FirstSection.PageSetup;
                    // The usable width is the page width minus both margins, and it caps the width
                    // of every shape.
                    double measure = ps.PageWidth - (ps.LeftMargin + ps.RightMargin);

                    foreach (Aspose.Words.Drawing.Shape sh in doc0.GetChildNodes(Aspose.Words.NodeType.Shape, true))
                    {
                        if (sh.Width > measure)
                        {
                            // The height is scaled by the same ratio to keep the aspect: a
                            // 1200x600 shape on a 900-point measure becomes 900x450.
                            double resize = measure / sh.Width;
                            sh.Width = measure;
                            sh.Height = sh.Height * resize;
                        }
                    }

                    //------
                    Console.WriteLine("height: " + doc0.GetPageInfo(0).HeightInPoints);
                    Console.WriteLine("width: " + doc0.GetPageInfo(0).WidthInPoints);

                    //--- save as pdf to the memory stream
                    doc0.Save(stream, Aspose.Words.SaveFormat.Pdf);

                    //---
                    doc0.Save(tmppdf, option);
                }
                catch (Exception ex)
                {
                    string r = ex.Message;
                    Console.WriteLine("error: " + r + "\n");
                    retval = -1;
                }

                if (retval == 1)
                {
                    Console.WriteLine("Ok\n");
                }

            }

            return retval;

        }


    }
}
