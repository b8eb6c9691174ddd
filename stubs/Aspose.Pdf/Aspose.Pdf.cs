// Stand-in for the paid PDF library that XPSToPDF and MHTToPDF call, which is not to be had here.
// Own code written from its callers, with only the members they use: the licence always refuses;
// a Document reads an XPS package's fixed pages and their text, and saves them as a PDF through
// PdfPig.
using System;
using System.Collections.Generic;
using System.IO;
using System.IO.Compression;
using System.Linq;
using System.Xml.Linq;
using UglyToad.PdfPig.Core;
using UglyToad.PdfPig.Fonts.Standard14Fonts;
using UglyToad.PdfPig.Writer;

namespace Aspose.Pdf
{
    public class License
    {
        /// <summary>No licence can be checked here, so every licence is refused.</summary>
        public void SetLicense(Stream licenseStream)
        {
            throw new InvalidOperationException("This stand-in accepts no licence.");
        }
    }

    public class LoadOptions
    {
    }

    public class XpsLoadOptions : LoadOptions
    {
    }

    public class MhtLoadOptions : LoadOptions
    {
    }

    /// <summary>A page size in points.</summary>
    public class PageInfo
    {
        public double Height { get; set; }
        public double Width { get; set; }
    }

    public class Document
    {
        class Text
        {
            public string String;
            public double X, Y, Size;
        }

        class Page
        {
            public double Width, Height;
            public List<Text> Texts = new List<Text>();
        }

        readonly List<Page> pages = new List<Page>();

        /// <summary>The first page's size in points.</summary>
        public PageInfo PageInfo { get; private set; }

        /// <summary>
        /// Reads an XPS package: the fixed document sequence that the package's relationships name,
        /// its fixed documents and their fixed pages, in order. Sizes and origins in 1/96 inch
        /// become points; a file that is not such a package throws.
        /// </summary>
        public Document(string filename, LoadOptions options)
        {
            using (ZipArchive package = ZipFile.OpenRead(filename))
            {
                string sequence = Elements(package, "_rels/.rels", "Relationship")
                    .Where(r => ((string)r.Attribute("Type") ?? "").EndsWith("/fixedrepresentation"))
                    .Select(r => Part("", (string)r.Attribute("Target"))).FirstOrDefault();
                if (sequence == null)
                    throw new InvalidDataException(filename + " is not an XPS document.");
                foreach (XElement documentReference in Elements(package, sequence, "DocumentReference"))
                {
                    string document = Part(sequence, (string)documentReference.Attribute("Source"));
                    foreach (XElement pageContent in Elements(package, document, "PageContent"))
                    {
                        string pagePart = Part(document, (string)pageContent.Attribute("Source"));
                        XElement fixedPage = Elements(package, pagePart, "FixedPage").Single();
                        Page page = new Page { Width = 0.75 * (double)fixedPage.Attribute("Width"), Height = 0.75 * (double)fixedPage.Attribute("Height") };
                        foreach (XElement glyphs in fixedPage.Descendants().Where(e => e.Name.LocalName == "Glyphs"))
                        {
                            string unicode = (string)glyphs.Attribute("UnicodeString") ?? "";
                            page.Texts.Add(new Text
                            {
                                String = unicode.StartsWith("{}") ? unicode.Substring(2) : unicode,
                                X = 0.75 * (double)glyphs.Attribute("OriginX"),
                                Y = page.Height - 0.75 * (double)glyphs.Attribute("OriginY"),
                                Size = 0.75 * (double)glyphs.Attribute("FontRenderingEmSize"),
                            });
                        }
                        pages.Add(page);
                    }
                }
            }
            PageInfo = new PageInfo { Height = pages[0].Height, Width = pages[0].Width };
        }

        /// <summary>The part that a reference from another part names, as a path in the package.</summary>
        static string Part(string from, string reference)
        {
            return Uri.UnescapeDataString(new Uri(new Uri("http://package/" + from), reference).AbsolutePath).TrimStart('/');
        }

        static IEnumerable<XElement> Elements(ZipArchive package, string part, string name)
        {
            ZipArchiveEntry entry = package.GetEntry(part);
            if (entry == null)
                throw new InvalidDataException("The XPS package has no part " + part + ".");
            using (Stream stream = entry.Open())
                return XDocument.Load(stream).Descendants().Where(e => e.Name.LocalName == name).ToList();
        }

        /// <summary>Writes the pages, with their sizes and texts, as a PDF.</summary>
        public void Save(string outputFileName)
        {
            PdfDocumentBuilder builder = new PdfDocumentBuilder();
            PdfDocumentBuilder.AddedFont font = builder.AddStandard14Font(Standard14Font.Helvetica);
            foreach (Page page in pages)
            {
                PdfPageBuilder pdfPage = builder.AddPage(page.Width, page.Height);
                // The standard font covers ASCII only; any other character is written as '?'.
                foreach (Text text in page.Texts)
                    pdfPage.AddText(new string(text.String.Select(c => c < 128 ? c : '?').ToArray()), text.Size, new PdfPoint(text.X, text.Y), font);
            }
            File.WriteAllBytes(outputFileName, builder.Build());
        }
    }
}
