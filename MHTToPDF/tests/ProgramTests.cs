/*
 * Tests the archive-to-PDF converter by writing small quoted-printable MHT archives to a temporary
 * folder and running the entry points with console output captured. The results are read back with
 * PdfPig as the page width and the size of each drawn box. The tests cover widening the page to a
 * table, shrinking a wide image, quoted paths, a missing source, a missing argument, and the
 * licence step stopping Main.
 */
using System;
using System.IO;
using System.Linq;
using UglyToad.PdfPig;
using UglyToad.PdfPig.Core;
using Xunit;

public class ProgramTests
{
    /// <summary>
    /// A new GUID-named folder for each test run keeps files from earlier runs from affecting the
    /// assertions.
    /// </summary>
    static readonly string Folder = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())).FullName;

    // An MHT archive whose HTML part is quoted-printable encoded, as such archives are.
    static string Archive(string name, string html)
    {
        string file = Path.Combine(Folder, name);
        // Only "=" is encoded, as "=3D". Run lowercases this to "=3d", which is the form its first
        // width search looks for.
        File.WriteAllText(file, "MIME-Version: 1.0\r\nContent-Type: multipart/related; boundary=\"part\"\r\n\r\n--part\r\n" +
            "Content-Type: text/html; charset=\"utf-8\"\r\nContent-Transfer-Encoding: quoted-printable\r\n\r\n" +
            html.Replace("=", "=3D") + "\r\n--part--\r\n");
        return file;
    }

    /// <summary>
    /// Console.Out is swapped for a StringWriter and restored in finally, even if the entry point
    /// throws. Carriage returns are removed, so expected text can use "\n" alone.
    /// </summary>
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
            output = writer.ToString().Replace("\r", "");
        }
    }

    // The page's width and the size of each box drawn on it, in points.
    static string[] Read(string pdf)
    {
        using (PdfDocument document = PdfDocument.Open(pdf))
        {
            var page = document.GetPage(1);
            // The first entry is the page width, followed by one "box WxH" for each path's
            // bounding rectangle.
            return new[] { "page " + page.Width }.Concat(page.Paths.Select(p => p.GetBoundingRectangle().Value)
                .Select(r => "box " + r.Width + "x" + r.Height)).ToArray();
        }
    }

    [Fact]
    public void WidensThePageToTheWidestTable()
    {
        string mht = Archive("table.mht", "<html><body><p>Report</p>\r\n<table width=\"900\"><tr><td>cell</td></tr></table>\r\n<img src=\"a.png\" width=\"800\" height=\"400\">\r\n</body></html>");
        string pdf = Path.Combine(Folder, "table.pdf");
        Assert.Equal(1, Convert(MHTToPDF.Program.Run, out string output, mht, pdf));
        // The width line reads 612 before the table is seen and 900 after, because the 900 table
        // width is the largest found and exceeds 612.
        Assert.Contains("height: 792\nwidth: 612\nheight: 792\nwidth: 900\nOk", output);
        Assert.Equal(new[] { "page 900", "box 600x300" }, Read(pdf));
    }

    [Fact]
    public void ShrinksWideImagesQuotedPathsConvertAndErrorsAndTheLicenceStopIt()
    {
        string mht = Archive("wide image.mht", "<html><body><p>Picture</p>\r\n<img width=\"1200\" height=\"600\">\r\n</body></html>");
        string pdf = Path.Combine(Folder, "wide image.pdf");
        Assert.Equal(1, Convert(MHTToPDF.Program.Run, out _, mht, pdf));
        // The page stays at 612. The image is capped at the usable width of 468, and its height is
        // scaled by the same ratio, keeping 2:1 as 234.
        Assert.Equal(new[] { "page 612", "box 468x234" }, Read(pdf));

        string quoted = Path.Combine(Folder, "quoted.pdf");
        // The literal quotes around both paths are stripped, so the conversion still finds the
        // source and writes the target.
        Assert.Equal(1, Convert(MHTToPDF.Program.Run, out _, "\"" + mht + "\"", "\"" + quoted + "\""));
        Assert.True(File.Exists(quoted));

        // Loading a nonexistent source throws inside the try, so Run prints the error and returns
        // -1.
        Assert.Equal(-1, Convert(MHTToPDF.Program.Run, out string output, Path.Combine(Folder, "missing.mht"), pdf));
        Assert.Contains("error:", output);

        string unwritten = Path.Combine(Folder, "unwritten.pdf");
        // With only one argument the destination is empty, so nothing is converted and Run returns
        // 0.
        Assert.Equal(0, Convert(MHTToPDF.Program.Run, out _, mht));
        // The PDF licence class refuses every licence, so Main prints the error and returns 0
        // before Run is called. As a result, no file is written.
        Assert.Equal(0, Convert(MHTToPDF.Program.Main, out output, mht, unwritten));
        Assert.Contains("error:", output);
        Assert.False(File.Exists(unwritten));
    }
}
