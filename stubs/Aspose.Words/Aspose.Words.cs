// Stand-in for the paid word-processing library that MHTToPDF calls, which is not to be had here.
// Own code written from its callers, with only the members MHTToPDF uses: the licence always
// refuses; a Document loads an MHT archive's HTML (MIME through MimeKit, HTML through
// HtmlAgilityPack) with one section on a letter-size page, its images as shapes, and saves
// as MHTML or, through PdfPig, as a PDF of its text and a box for each shape.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using HtmlAgilityPack;
using MimeKit;
using UglyToad.PdfPig.Core;
using UglyToad.PdfPig.Fonts.Standard14Fonts;
using UglyToad.PdfPig.Writer;

namespace Aspose.Words
{
    public class License
    {
        /// <summary>No licence can be checked here, so every licence is refused.</summary>
        public void SetLicense(Stream stream)
        {
            throw new InvalidOperationException("This stand-in accepts no licence.");
        }
    }

    public enum SaveFormat
    {
        Mhtml,
        Pdf,
    }

    public enum NodeType
    {
        Shape,
    }

    /// <summary>Sizes in points.</summary>
    public class PageSetup
    {
        public double PageWidth { get; set; } = 612;
        public double PageHeight { get; set; } = 792;
        public double LeftMargin { get; set; } = 72;
        public double RightMargin { get; set; } = 72;
    }

    public class Section
    {
        public PageSetup PageSetup { get; } = new PageSetup();
    }

    public class PageInfo
    {
        public double WidthInPoints { get; set; }
        public double HeightInPoints { get; set; }
    }

    public class Document
    {
        const double VerticalMargin = 72, LineHeight = 14;

        readonly HtmlDocument html = new HtmlDocument();
        readonly List<Drawing.Shape> shapes = new List<Drawing.Shape>();

        public Section FirstSection { get; } = new Section();

        /// <summary>
        /// Loads the HTML part of an MHT archive; each img becomes a shape of its width and height
        /// attributes, in pixels, given in points. Input that is not MIME with an HTML part throws.
        /// </summary>
        public Document(string fileName)
        {
            TextPart part = MimeMessage.Load(fileName).BodyParts.OfType<TextPart>().FirstOrDefault(p => p.IsHtml);
            if (part == null)
                throw new InvalidDataException(fileName + " is not an MHT archive with an HTML part.");
            html.LoadHtml(part.Text);
            foreach (HtmlNode img in html.DocumentNode.Descendants("img"))
                shapes.Add(new Drawing.Shape { Node = img, Width = 0.75 * Pixels(img, "width"), Height = 0.75 * Pixels(img, "height") });
        }

        static int Pixels(HtmlNode node, string attribute)
        {
            int.TryParse(new string(node.GetAttributeValue(attribute, "").Trim().TakeWhile(char.IsDigit).ToArray()), out int pixels);
            return pixels;
        }

        public PageInfo GetPageInfo(int pageIndex)
        {
            return new PageInfo { WidthInPoints = FirstSection.PageSetup.PageWidth, HeightInPoints = FirstSection.PageSetup.PageHeight };
        }

        public IEnumerable<Drawing.Shape> GetChildNodes(NodeType nodeType, bool isDeep)
        {
            return shapes;
        }

        /// <summary>
        /// MHTML is the document's HTML as a MIME archive, quoted-printable encoded; a PDF has the
        /// page setup's size.
        /// </summary>
        public void Save(Stream stream, SaveFormat saveFormat)
        {
            if (saveFormat == SaveFormat.Pdf)
            {
                byte[] pdf = Pdf();
                stream.Write(pdf, 0, pdf.Length);
                return;
            }
            MimeMessage archive = new MimeMessage();
            archive.Body = new TextPart("html") { Text = html.DocumentNode.OuterHtml, ContentTransferEncoding = ContentEncoding.QuotedPrintable };
            archive.WriteTo(stream);
        }

        public void Save(string fileName, Saving.PdfSaveOptions saveOptions)
        {
            File.WriteAllBytes(fileName, Pdf());
        }

        /// <summary>
        /// Lays the text and the shapes out from the top left margin down, one text node a line
        /// and each shape as a box of its current size, going on to a new page where one is full.
        /// </summary>
        byte[] Pdf()
        {
            PageSetup setup = FirstSection.PageSetup;
            PdfDocumentBuilder builder = new PdfDocumentBuilder();
            PdfDocumentBuilder.AddedFont font = builder.AddStandard14Font(Standard14Font.Helvetica);
            PdfPageBuilder page = null;
            double y = 0;
            foreach (HtmlNode node in html.DocumentNode.Descendants())
            {
                Drawing.Shape shape = shapes.Find(s => s.Node == node);
                string text = node.NodeType == HtmlNodeType.Text && node.ParentNode.Name != "script" && node.ParentNode.Name != "style"
                    ? HtmlEntity.DeEntitize(node.InnerText).Trim() : "";
                if (shape == null && text == "")
                    continue;
                double height = shape != null ? shape.Height : LineHeight;
                if (page == null || y - height < VerticalMargin)
                {
                    page = builder.AddPage(setup.PageWidth, setup.PageHeight);
                    y = setup.PageHeight - VerticalMargin;
                }
                y -= height;
                if (shape != null)
                    page.DrawRectangle(new PdfPoint(setup.LeftMargin, y), shape.Width, shape.Height);
                else // The standard font covers ASCII only; any other character is written as '?'.
                    page.AddText(new string(text.Select(c => c < 128 ? c : '?').ToArray()), 12, new PdfPoint(setup.LeftMargin, y + 3), font);
            }
            if (page == null)
                builder.AddPage(setup.PageWidth, setup.PageHeight);
            return builder.Build();
        }
    }
}

namespace Aspose.Words.Drawing
{
    /// <summary>An image of the document, with its size in points.</summary>
    public class Shape
    {
        internal HtmlNode Node;

        public double Width { get; set; }
        public double Height { get; set; }
    }
}

namespace Aspose.Words.Saving
{
    public class PdfSaveOptions
    {
    }
}
