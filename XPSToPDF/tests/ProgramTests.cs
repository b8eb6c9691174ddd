/*
 * Tests the XPS-to-PDF converter. It builds a two-page XPS package as a zip of XML parts, runs Run
 * and Main with console output captured, and opens the resulting PDF with PdfPig. The tests check
 * each page's size in points, each page's words, the size printed from the first page, and the
 * return codes. Those codes are 1 for success, -1 for unreadable input, and 0 for a missing path
 * or a refused licence.
 */
using System;
using System.IO;
using System.IO.Compression;
using System.Linq;
using UglyToad.PdfPig;
using Xunit;

public class ProgramTests
{
    /// <summary>
    /// A new GUID-named folder for each run isolates the generated packages and PDFs from earlier
    /// runs.
    /// </summary>
    static readonly string Folder = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())).FullName;

    // An XPS package of two pages, 8.5 x 11 inches and then 11 x 8.5 inches, each with one line of text.
    static string TwoPageXps()
    {
        string file = Path.Combine(Folder, "two pages.xps");
        // ZipFile.Open in Create mode fails if the file exists. Both tests call this helper, so
        // any earlier package is deleted first.
        File.Delete(file);
        using (ZipArchive zip = ZipFile.Open(file, ZipArchiveMode.Create))
        {
            // Writes one part, with the given XML, as a new entry in the package.
            void Part(string name, string xml)
            {
                using (StreamWriter writer = new StreamWriter(zip.CreateEntry(name).Open()))
                    writer.Write(xml);
            }
            // The root relationship's Type ends in "/fixedrepresentation", which is how the reader
            // finds the document sequence part.
            Part("_rels/.rels", "<Relationships xmlns='http://schemas.openxmlformats.org/package/2006/relationships'><Relationship Id='R1' Type='http://schemas.microsoft.com/xps/2005/06/fixedrepresentation' Target='/FixedDocumentSequence.fdseq'/></Relationships>");
            Part("FixedDocumentSequence.fdseq", "<FixedDocumentSequence xmlns='http://schemas.microsoft.com/xps/2005/06'><DocumentReference Source='Documents/1/FixedDocument.fdoc'/></FixedDocumentSequence>");
            // The two PageContent entries are listed in order, so they become the first and second
            // PDF pages.
            Part("Documents/1/FixedDocument.fdoc", "<FixedDocument xmlns='http://schemas.microsoft.com/xps/2005/06'><PageContent Source='Pages/1.fpage'/><PageContent Source='Pages/2.fpage'/></FixedDocument>");
            // Sizes are in 1/96 inch and the reader multiplies by 0.75. So 816x1056 becomes
            // 612x792 points, the origin (96, 96) becomes x 72 at y 792 - 72 = 720, and size 16
            // becomes 12.
            Part("Documents/1/Pages/1.fpage", "<FixedPage xmlns='http://schemas.microsoft.com/xps/2005/06' Width='816' Height='1056'><Canvas><Glyphs OriginX='96' OriginY='96' FontRenderingEmSize='16' UnicodeString='First page'/></Canvas></FixedPage>");
            // This Glyphs element sits directly under FixedPage rather than inside a Canvas. The
            // reader takes Glyphs at any depth, so this page's text is still found. Its size of
            // 1056x816 becomes 792x612.
            Part("Documents/1/Pages/2.fpage", "<FixedPage xmlns='http://schemas.microsoft.com/xps/2005/06' Width='1056' Height='816'><Glyphs OriginX='96' OriginY='192' FontRenderingEmSize='16' UnicodeString='Second page'/></FixedPage>");
        }
        return file;
    }

    static int Convert(Func<string[], int> entry, out string output, params string[] args)
    {
        TextWriter console = Console.Out;
        StringWriter writer = new StringWriter();
        Console.SetOut(writer);
        try
        {
            return entry(args);
        }
        finally
        {
            Console.SetOut(console);
            // Carriage returns are kept here, so the assertions strip them themselves where line
            // breaks matter.
            output = writer.ToString();
        }
    }

    [Fact]
    public void ConvertsEachPageWithItsSizeAndText()
    {
        string pdf = Path.Combine(Folder, "two pages.pdf");
        Assert.Equal(1, Convert(XPSToPDF.Program.Run, out string output, TwoPageXps(), pdf));
        // Only the first page's size is printed, so the landscape second page does not appear in
        // the output.
        Assert.Contains("height: 792\nwidth: 612\n", output.Replace("\r", ""));
        Assert.Contains("Ok", output);
        using (PdfDocument document = PdfDocument.Open(pdf))
        {
            // Each page is checked for its own size in points and its words, in page order.
            Assert.Equal(new[] { "612x792 First page", "792x612 Second page" },
                document.GetPages().Select(p => p.Width + "x" + p.Height + " " + string.Join(" ", p.GetWords())));
        }
    }

    [Fact]
    public void QuotedPathsConvertAndBadInputMissingPathsAndTheLicenceStopIt()
    {
        string xps = TwoPageXps();
        string pdf = Path.Combine(Folder, "quoted.pdf");
        Assert.Equal(1, Convert(XPSToPDF.Program.Run, out _, "\"" + xps + "\"", "\"" + pdf + "\""));
        Assert.True(File.Exists(pdf));

        string notXps = Path.Combine(Folder, "plain.xps");
        // A plain text file is not a zip archive, so opening it as a package throws and Run
        // returns -1.
        File.WriteAllText(notXps, "not a package");
        Assert.Equal(-1, Convert(XPSToPDF.Program.Run, out string output, notXps, Path.Combine(Folder, "plain.pdf")));
        Assert.Contains("error:", output);

        string unwritten = Path.Combine(Folder, "unwritten.pdf");
        Assert.Equal(0, Convert(XPSToPDF.Program.Run, out _, xps));
        // An empty source path counts as missing even when a destination is given, so Run returns
        // 0.
        Assert.Equal(0, Convert(XPSToPDF.Program.Run, out _, "", unwritten));
        // The licence class refuses every licence, so Main returns 0 before Run is called, and the
        // destination is never created.
        Assert.Equal(0, Convert(XPSToPDF.Program.Main, out output, xps, unwritten));
        Assert.Contains("error:", output);
        Assert.False(File.Exists(unwritten));
    }
}
