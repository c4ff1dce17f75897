// Stands in for Microsoft Word's automation objects (Microsoft.Office.Interop.Word): the members the add-in calls, on DocumentFormat.OpenXml.
using System;
using System.Collections;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using DocumentFormat.OpenXml;
using DocumentFormat.OpenXml.Packaging;
using W = DocumentFormat.OpenXml.Wordprocessing;
using A = DocumentFormat.OpenXml.Drawing;
using DW = DocumentFormat.OpenXml.Drawing.Wordprocessing;
using PIC = DocumentFormat.OpenXml.Drawing.Pictures;

namespace Microsoft.Office.Interop.Word
{
    [ComVisible(true), ProgId("Word.Application")]
    public class Application
    {
        /// <summary>
        /// Version is fixed at "16.0" in this stub, whereas Word reports the version that is
        /// actually installed.
        /// </summary>
        public string Version => "16.0";
        public bool Visible { get; set; }
        public Documents Documents { get; } = new Documents();
        /// <summary>
        /// Quit does nothing here, whereas Word's Quit closes the application.
        /// </summary>
        public void Quit() { }
    }

    public class Documents
    {
        // A template (a .docx package whatever its name) opens as a new document held in memory.
        public Document Add(object Template)
        {
            var ms = new MemoryStream();
            var bytes = File.ReadAllBytes((string)Template);
            ms.Write(bytes, 0, bytes.Length);
            return new Document(WordprocessingDocument.Open(ms, true));
        }
    }

    public class Document
    {
        internal readonly WordprocessingDocument Package;
        internal W.Body Body => Package.MainDocumentPart.Document.Body;
        internal Document(WordprocessingDocument p) { Package = p; }
        public Tables Tables => new Tables(Body.Elements<W.Table>().ToList());
        public Variables Variables => new Variables(Package.MainDocumentPart.DocumentSettingsPart.Settings);
        public Fields Fields => new Fields(this);
        public InlineShapes InlineShapes => new InlineShapes(this);
        public PageSetup PageSetup => new PageSetup(Body.GetFirstChild<W.SectionProperties>());
        public Range Content => new Range(Body);
        public void SaveAs(object FileName) { Package.SaveAs((string)FileName).Dispose(); }
    }

    public class Tables
    {
        private readonly System.Collections.Generic.List<W.Table> list;
        internal Tables(System.Collections.Generic.List<W.Table> l) { list = l; }
        public int Count => list.Count;
        public Table this[int index] => new Table(list[index - 1]);
    }

    public class Table
    {
        private readonly W.Table t;
        internal Table(W.Table table) { t = table; }
        public string Title => t.GetFirstChild<W.TableProperties>()?.GetFirstChild<W.TableCaption>()?.Val?.Value ?? "";
        public Rows Rows => new Rows(t);
        public Cell Cell(int Row, int Column) => new Cell(t.Elements<W.TableRow>().ElementAt(Row - 1).Elements<W.TableCell>().ElementAt(Column - 1));
    }

    public class Rows
    {
        private readonly W.Table t;
        internal Rows(W.Table table) { t = table; }
        public int Count => t.Elements<W.TableRow>().Count();
        // The new last row is a copy of the last row, emptied.
        public void Add()
        {
            var row = (W.TableRow)t.Elements<W.TableRow>().Last().CloneNode(true);
            foreach (var c in row.Elements<W.TableCell>()) new Range(c).Text = "";
            t.AppendChild(row);
        }
    }

    public class Cell
    {
        internal Cell(W.TableCell c) { Range = new Range(c); }
        public Range Range { get; }
    }

    public class Range
    {
        internal readonly OpenXmlCompositeElement Element;
        internal bool AtEnd;
        internal Range(OpenXmlCompositeElement e) { Element = e; }
        public void Collapse(object Direction = null) { AtEnd = Direction is int d && d == 0; }
        // Each line (vbCr or vbCrLf) becomes a paragraph; the first paragraph's properties are kept.
        public string Text
        {
            set
            {
                var pPr = Element.GetFirstChild<W.Paragraph>()?.ParagraphProperties;
                foreach (var p in Element.Elements<W.Paragraph>().ToList()) p.Remove();
                foreach (var line in (value ?? "").Replace("\r\n", "\r").Split('\r'))
                    Element.AppendChild(new W.Paragraph(pPr?.CloneNode(true), new W.Run(new W.Text(line) { Space = SpaceProcessingModeValues.Preserve })));
            }
        }
    }

    public class Variables : IEnumerable
    {
        private readonly W.Settings s;
        internal Variables(W.Settings settings) { s = settings; }
        public Variable this[string Index] => new Variable(s.Descendants<W.DocumentVariable>().First(v => v.Name == Index));
        public IEnumerator GetEnumerator() => s.Descendants<W.DocumentVariable>().Select(v => new Variable(v)).GetEnumerator();
    }

    public class Variable
    {
        private readonly W.DocumentVariable v;
        internal Variable(W.DocumentVariable var) { v = var; }
        public string Name => v.Name;
        public string Value { set => v.Val = value; }
    }

    public class Fields
    {
        private readonly Document d;
        internal Fields(Document doc) { d = doc; }
        // DOCVARIABLE fields (simple fields) show their variable's value.
        public void Update()
        {
            // Only DOCVARIABLE fields that are stored as simple fields get a new value here,
            // whereas Word's Fields.Update updates fields of every type.
            var vars = d.Package.MainDocumentPart.DocumentSettingsPart?.Settings.Descendants<W.DocumentVariable>().ToList();
            foreach (var f in d.Body.Descendants<W.SimpleField>())
            {
                var ins = f.Instruction.Value.Split(new[] { ' ' }, StringSplitOptions.RemoveEmptyEntries);
                var v = ins.Length > 1 && ins[0] == "DOCVARIABLE" ? vars?.FirstOrDefault(x => x.Name == ins[1]) : null;
                if (v == null) continue;
                f.RemoveAllChildren();
                f.AppendChild(new W.Run(new W.Text(v.Val ?? "")));
            }
        }
    }

    public class PageSetup
    {
        private readonly W.SectionProperties s;
        internal PageSetup(W.SectionProperties sect) { s = sect; }
        public float PageWidth => s.GetFirstChild<W.PageSize>().Width / 20f;
        public float LeftMargin => s.GetFirstChild<W.PageMargin>().Left / 20f;
        public float RightMargin => s.GetFirstChild<W.PageMargin>().Right / 20f;
    }

    public class InlineShapes
    {
        private readonly Document d;
        internal InlineShapes(Document doc) { d = doc; }
        // The picture is embedded at its pixel size (96 dpi), in a new paragraph at the range's place (the end when collapsed there, else the start).
        public InlineShape AddPicture(string FileName, object LinkToFile = null, object SaveWithDocument = null, object Range = null)
        {
            // LinkToFile and SaveWithDocument are ignored, so the picture is always embedded,
            // whereas Word links to the file when LinkToFile is true.
            var main = d.Package.MainDocumentPart;
            var part = main.AddImagePart(Path.GetExtension(FileName).ToLower() == ".bmp" ? ImagePartType.Bmp : ImagePartType.Png);
            long cx, cy;
            using (var f = File.OpenRead(FileName)) { part.FeedData(f); f.Position = 0; using (var img = System.Drawing.Image.FromStream(f)) { cx = img.Width * 9525L; cy = img.Height * 9525L; } }
            var id = (uint)d.Body.Descendants<DW.DocProperties>().Count() + 1;
            var graphic = new A.Graphic(new A.GraphicData(new PIC.Picture(
                new PIC.NonVisualPictureProperties(new PIC.NonVisualDrawingProperties { Id = 0U, Name = Path.GetFileName(FileName) }, new PIC.NonVisualPictureDrawingProperties()),
                new PIC.BlipFill(new A.Blip { Embed = main.GetIdOfPart(part) }, new A.Stretch(new A.FillRectangle())),
                new PIC.ShapeProperties(new A.Transform2D(new A.Offset { X = 0, Y = 0 }, new A.Extents { Cx = cx, Cy = cy }), new A.PresetGeometry { Preset = A.ShapeTypeValues.Rectangle })))
            { Uri = "http://schemas.openxmlformats.org/drawingml/2006/picture" });
            var p = new W.Paragraph(new W.Run(new W.Drawing(new DW.Inline(new DW.Extent { Cx = cx, Cy = cy }, new DW.DocProperties { Id = id, Name = "Picture " + id }, graphic))));
            if (Range is Range r && r.AtEnd) d.Body.InsertBefore(p, d.Body.GetFirstChild<W.SectionProperties>());
            else d.Body.PrependChild(p);
            return new InlineShape();
        }
    }

    public class InlineShape { }

    public class Shape { }
}
