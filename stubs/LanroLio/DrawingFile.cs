// Stands in for the CAD system's API: reads and writes the stand-in's plain-text drawing files and block files (*.sldblk).
//
// One item a line: a kind, then key=value fields; a value with blanks or quotes goes in "quotes" (\" and \\ inside);
// "#" starts a comment line. Lengths in metres, angles in radians. Annotations and views sit at sheet coordinates; a
// block instance at coordinates of its view's sketch (sheet position = view position + view scale * instance position).
//   prop  name= value= [config=] [model=] [type=30]    custom property (model=: of the model a view shows)
//   pref  id= value=                                   document setting (24: decimal places of dimensions)
//   layer name= [desc=] [visible=0] [current=1]
//   block name= [file=]           block definition; the note and seg lines after it belong to it
//   seg   name=                   named sketch segment of the block, e.g. Kreisbogen1
//   sheet name= [scale=1:1] [paper=] [w=0.42 h=0.297]  starts a sheet; the lines after it lie on the sheet itself
//   view  name= x= y= [scale=1:1] [angle=] [w=0.1 h=0.1] [config=] [model=] [broken=1]  starts a view of that sheet
//   dim   name=D1@Sketch1@Part value= x= y= [type=linear|angular|radial|diameter|chamfer|unknown|<number>]
//         [prefix= suffix= above= below=] [tol=none|bilat|limit|symmetric|min|max|fit|fitwithtol|fittolonly min= max=
//         hole= shaft=] [prec=-2 tolprec=-2] [ref=1] [inspection=1] [chamfer=length,angle] [ents=edge:x1,y1,z1,x2,y2,z2;line:...]
//   note  text= x= y= [angle=] [tag=] [height= width= italic=1 font=]   (in a block: tag=count or tag=pos makes an attribute)
//   gtol  t0= t1= ... x= y=       datum label= x= y=       sf t1= ... t7= x= y=
//   inst  block= name= x= y= [angle=] [scale=1] [layer=] [hidden=1] attr.count= attr.pos=   block instance
//   ole   file= bounds=x1,y1,z1,x2,y2,z2
// Annotations also take name= (a dimension's name is its full name), z=, hidden=1 and layer=. A block file holds one block.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;
using SwConst;

namespace LanroLio
{
    internal static class DrawingFile
    {
        static readonly CultureInfo C = CultureInfo.InvariantCulture;
        internal static string P(string path) => System.IO.Path.DirectorySeparatorChar == '/' ? path.Replace('\\', '/') : path;

        class Rec
        {
            public string Kind = "";
            public readonly Dictionary<string, string> F = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
            public string S(string k, string d = "") => F.TryGetValue(k, out var v) ? v : d;
            public double D(string k, double d = 0) => F.ContainsKey(k) ? double.Parse(F[k], C) : d;
            public int I(string k, int d = 0) => F.ContainsKey(k) ? int.Parse(F[k], C) : d;
            public bool B(string k) => S(k) == "1";
            public double[] A(string k) => S(k) == "" ? null : S(k).Split(',').Select(x => double.Parse(x, C)).ToArray();
        }

        /// <summary>
        /// Splits one trimmed line into fields. The first bare word, one without "=", becomes Kind,
        /// and later bare words are dropped. A repeated key keeps its last value. Inside quotes a
        /// backslash takes the next character as it is, and a quote left open runs to the end of
        /// the line.
        /// </summary>
        static Rec Parse(string s)
        {
            var r = new Rec();
            for (int i = 0; ;)
            {
                while (i < s.Length && char.IsWhiteSpace(s[i])) i++;
                if (i >= s.Length) return r;
                int k = i;
                while (i < s.Length && s[i] != '=' && !char.IsWhiteSpace(s[i])) i++;
                var key = s.Substring(k, i - k);
                if (i >= s.Length || s[i] != '=') { if (r.Kind == "") r.Kind = key.ToLowerInvariant(); continue; }
                var v = new StringBuilder();
                if (++i < s.Length && s[i] == '"')
                {
                    for (i++; i < s.Length && s[i] != '"'; i++) { if (s[i] == '\\' && i + 1 < s.Length) i++; v.Append(s[i]); }
                    i++;
                }
                else while (i < s.Length && !char.IsWhiteSpace(s[i])) v.Append(s[i++]);
                r.F[key] = v.ToString();
            }
        }

        /// <summary>
        /// The stripped, case-insensitive enum names are the file's words: swTolBILAT gives
        /// "BILAT", which matches "bilat", and swLinearDimension gives "Linear". A plain number is
        /// taken as the value itself.
        /// </summary>
        static string Short(string enumName) => enumName.Replace("swTol", "").Replace("Dimension", "").Replace("Type", "").Replace("sw", "");
        static int E<T>(string v) where T : Enum
        {
            if (int.TryParse(v, out var n)) return n;
            foreach (var x in Enum.GetNames(typeof(T)))
                if (Short(x).Equals(v, StringComparison.OrdinalIgnoreCase)) return (int)Enum.Parse(typeof(T), x);
            throw new InvalidDataException("unknown value: " + v);
        }
        static string EN<T>(int n) where T : Enum => Enum.IsDefined(typeof(T), n) ? Short(Enum.GetName(typeof(T), n)).ToLowerInvariant() : n.ToString(C);
        /// <summary>
        /// "1:2" gives [1, 2], and "2" alone gives [2, 1].
        /// </summary>
        static double[] Scale(string s) { var p = s.Split(':'); return new[] { double.Parse(p[0], C), p.Length > 1 ? double.Parse(p[1], C) : 1 }; }

        internal static void Read(string file, ModelDoc2 doc)
        {
            SketchBlockDefinition blk = null; Sheet sh = null; View view = null;
            foreach (var line in File.ReadAllLines(P(file)))
            {
                var t = line.Trim();
                if (t == "" || t[0] == '#') continue;
                var r = Parse(t);
                switch (r.Kind)
                {
                    case "prop":
                        (r.S("model") == "" ? doc : doc.GetModel(r.S("model"))).SetProp(r.S("config"), r.S("name"), r.S("value"), r.I("type", (int)swCustomInfoType_e.swCustomInfoText));
                        break;
                    case "pref": doc.Prefs[r.I("id")] = r.I("value"); break;
                    case "layer":
                        doc.Layers.Add(new Layer { Name = r.S("name"), Description = r.S("desc"), Visible = r.S("visible") != "0" });
                        if (r.B("current")) doc.CurrentLayer = r.S("name");
                        break;
                    case "block":
                        blk = new SketchBlockDefinition { Doc = doc, File = r.S("file", file) };
                        blk.Feat.SetName(r.S("name", System.IO.Path.GetFileNameWithoutExtension(P(file))));
                        // A block line ends the current sheet and view, and a sheet line ends the
                        // current block. So notes after a block line belong to the block until the
                        // next sheet line.
                        doc.Blocks.Add(blk); sh = null; view = null;
                        break;
                    case "seg": blk.Segs.Add(r.S("name")); break;
                    case "sheet":
                        sh = new Sheet(doc, r.S("name"));
                        var sc = Scale(r.S("scale", "1:1"));
                        sh.Props[0] = r.I("paper"); sh.Props[2] = sc[0]; sh.Props[3] = sc[1]; sh.Props[5] = r.D("w", 0.42); sh.Props[6] = r.D("h", 0.297);
                        doc.Sheets.Add(sh); view = sh.SheetView; blk = null;
                        break;
                    case "view":
                        var vs = Scale(r.S("scale", "1:1"));
                        view = new View(doc, sh, false)
                        {
                            Name = r.S("name"), X = r.D("x"), Y = r.D("y"), Scale1 = vs[0], Scale2 = vs[1], Angle = r.D("angle"),
                            W = r.D("w", 0.1), H = r.D("h", 0.1), Config = r.S("config"), Model = r.S("model"), Broken = r.B("broken")
                        };
                        sh.Views.Add(view);
                        break;
                    case "inst":
                        var def = doc.Blocks.Find(b => b.Name == r.S("block")) ?? throw new InvalidDataException("unknown block: " + r.S("block"));
                        var inst = new SketchBlockInstance(def, view, r.S("name", null))
                        { X = r.D("x"), Y = r.D("y"), Angle = r.D("angle"), Scale = r.D("scale", 1), Layer = r.S("layer"), Visible = !r.B("hidden") };
                        foreach (var kv in r.F.Where(f => f.Key.StartsWith("attr.", StringComparison.OrdinalIgnoreCase))) inst.Attrs[kv.Key.Substring(5)] = kv.Value;
                        break;
                    case "ole": sh.Oles.Add(new SwOLEObject { File = r.S("file"), B = r.A("bounds") ?? new double[6] }); break;
                    default:
                        var a = ReadAnn(r);
                        if (blk != null && a.Specific is Note n) { a.Own = blk; blk.Notes.Add(n); continue; }
                        a.Own = view; view.Annotations.Add(a);
                        // Only view annotations without a name get one, from the kind with its
                        // first letter capitalised ("note" gives "Note"). Block notes skip this
                        // through the continue above.
                        if (a.Name == "") a.Name = doc.NewName(r.Kind.Substring(0, 1).ToUpperInvariant() + r.Kind.Substring(1));
                        break;
                }
            }
            doc.CurSheet = doc.Sheets.FirstOrDefault();
        }

        static Annotation ReadAnn(Rec r)
        {
            var a = new Annotation { X = r.D("x"), Y = r.D("y"), Z = r.D("z"), Vis = r.B("hidden") ? 0 : 1, Layer = r.S("layer"), Name = r.S("name") };
            switch (r.Kind)
            {
                case "dim":
                    var d = new Dimension { Full = r.S("name"), Value = r.D("value"), Ref = r.B("ref"), Chamfer = r.A("chamfer") };
                    d.Tol = new DimensionTolerance { Type = E<swTolType_e>(r.S("tol", "none")), Min = r.D("min"), Max = r.D("max"), Hole = r.S("hole"), Shaft = r.S("shaft") };
                    if (d.Chamfer != null) d.Ents.Add(new Face2 { Feat = new FeatureItem { Definition = new ChamferFeatureData2 { Dist = d.Chamfer[0], EdgeChamferAngle = d.Chamfer[1] } } });
                    foreach (var e in r.S("ents").Split(new[] { ';' }, StringSplitOptions.RemoveEmptyEntries))
                    {
                        var p = e.Substring(e.IndexOf(':') + 1).Split(',').Select(x => double.Parse(x, C)).ToArray();
                        d.Ents.Add(e.StartsWith("line:") ? new SketchLine { P = p } : (object)new Edge { P = p });
                    }
                    var dd = new DisplayDimension { Ann = a, Dim = d, DimType = E<swDimensionType_e>(r.S("type", "linear")), Prec = r.I("prec", -2), TolPrec = r.I("tolprec", -2), Inspection = r.B("inspection") };
                    dd.Text[1] = r.S("prefix"); dd.Text[2] = r.S("suffix"); dd.Text[3] = r.S("above"); dd.Text[4] = r.S("below");
                    a.Kind = (int)swAnnotationType_e.swDisplayDimension; a.Specific = dd; a.Name = d.Full;
                    break;
                case "note":
                    a.Kind = (int)swAnnotationType_e.swNote;
                    a.Specific = new Note { Ann = a, Txt = r.S("text"), Tag = r.S("tag"), Angle = r.D("angle") };
                    if (r.F.ContainsKey("height"))
                        a.Tf = new TextFormat { CharHeight = r.D("height"), WidthFactor = r.D("width", 1), Italic = r.B("italic"), TypeFaceName = r.S("font", "Arial") };
                    break;
                case "gtol":
                    var g = new Gtol { Ann = a };
                    for (int i = 0; r.F.ContainsKey("t" + i); i++) g.T.Add(r.S("t" + i));
                    a.Kind = (int)swAnnotationType_e.swGTol; a.Specific = g;
                    break;
                case "datum": a.Kind = (int)swAnnotationType_e.swDatumTag; a.Specific = new DatumTag { Ann = a, Label = r.S("label") }; break;
                case "sf":
                    var sf = new SFSymbol { Ann = a };
                    for (int i = 0; i < sf.T.Length; i++) sf.T[i] = r.S("t" + i);
                    a.Kind = (int)swAnnotationType_e.swSFSymbol; a.Specific = sf;
                    break;
                default: throw new InvalidDataException("unknown line: " + r.Kind);
            }
            return a;
        }

        // A block file read into the document as a new definition; a name already there gets "-1", "-2", ...
        internal static SketchBlockDefinition ReadBlock(string file, ModelDoc2 doc)
        {
            var tmp = new ModelDoc2();
            Read(file, tmp);
            var b = tmp.Blocks.FirstOrDefault() ?? throw new InvalidDataException("no block in " + file);
            string name = b.Name;
            // Each try appends a counter to the original name, compared case-insensitively. If
            // "Bolt" and "Bolt-1" are both taken, the block becomes "Bolt-2".
            for (int i = 1; doc.Blocks.Exists(x => string.Equals(x.Name, b.Name, StringComparison.OrdinalIgnoreCase)); i++) b.Feat.SetName(name + "-" + i);
            b.Doc = doc; doc.Blocks.Add(b);
            return b;
        }

        /// <summary>
        /// An empty value, or one with whitespace or a quote, is written quoted and escaped the way
        /// Parse reads it back.
        /// </summary>
        static string Q(string v) => v.Length > 0 && !v.Any(c => char.IsWhiteSpace(c) || c == '"') ? v : "\"" + v.Replace("\\", "\\\\").Replace("\"", "\\\"") + "\"";
        /// <summary>
        /// Doubles use "R" so they read back to the same value.
        /// </summary>
        static string V(object o) => o is double d ? d.ToString("R", C) : o is double[] a ? string.Join(",", a.Select(x => V(x))) : Convert.ToString(o, C);
        // Fields with a null value are left out.
        static string L(string kind, params object[] kv)
        {
            var sb = new StringBuilder(kind);
            for (int i = 0; i < kv.Length; i += 2) if (kv[i + 1] != null) sb.Append(' ').Append(kv[i]).Append('=').Append(Q(V(kv[i + 1])));
            return sb.ToString();
        }
        static string NZ(string s) => string.IsNullOrEmpty(s) ? null : s;
        /// <summary>
        /// Zero, like scale 1 and precision -2 elsewhere, is left out because Read falls back to
        /// those same defaults.
        /// </summary>
        static object NZ(double d) => d == 0 ? null : (object)d;
        static string B(bool b) => b ? "1" : null;

        internal static void Write(string file, ModelDoc2 doc)
        {
            var w = new List<string> { "# drawing of the CAD stand-in (format: stubs/LanroLio/DrawingFile.cs)" };
            foreach (var p in doc.Props) w.Add(L("prop", "name", p.Name, "value", p.Value, "config", NZ(p.Config), "type", p.Type == (int)swCustomInfoType_e.swCustomInfoText ? null : (object)p.Type));
            foreach (var m in doc.Models)
                foreach (var p in m.Value.Props) w.Add(L("prop", "model", m.Key, "name", p.Name, "value", p.Value, "config", NZ(p.Config), "type", p.Type == (int)swCustomInfoType_e.swCustomInfoText ? null : (object)p.Type));
            foreach (var p in doc.Prefs) w.Add(L("pref", "id", p.Key, "value", p.Value));
            foreach (var l in doc.Layers) w.Add(L("layer", "name", l.Name, "desc", NZ(l.Description), "visible", l.Visible ? null : "0", "current", B(l.Name == doc.CurrentLayer)));
            foreach (var b in doc.Blocks)
            {
                w.Add(L("block", "name", b.Name, "file", NZ(b.File)));
                foreach (var n in b.Notes) w.Add(Ann(n.Ann));
                foreach (var s in b.Segs) w.Add(L("seg", "name", s));
            }
            foreach (var s in doc.Sheets)
            {
                w.Add(L("sheet", "name", s.Name, "scale", V(s.Props[2]) + ":" + V(s.Props[3]), "paper", NZ(s.Props[0]), "w", s.Props[5], "h", s.Props[6]));
                Items(w, s.SheetView);
                foreach (var o in s.Oles) w.Add(L("ole", "file", o.File, "bounds", o.B));
                foreach (var v in s.Views)
                {
                    w.Add(L("view", "name", v.Name, "x", v.X, "y", v.Y, "scale", V(v.Scale1) + ":" + V(v.Scale2), "angle", NZ(v.Angle), "w", v.W, "h", v.H,
                        "config", NZ(v.Config), "model", NZ(v.Model), "broken", B(v.Broken)));
                    Items(w, v);
                }
            }
            File.WriteAllLines(P(file), w);
        }

        static void Items(List<string> w, View v)
        {
            foreach (var a in v.Annotations) w.Add(Ann(a));
            foreach (var i in v.Instances)
                w.Add(L("inst", new object[] { "block", i.Def.Name, "name", i.Name, "x", i.X, "y", i.Y, "angle", NZ(i.Angle), "scale", i.Scale == 1 ? null : (object)i.Scale,
                    "layer", NZ(i.Layer), "hidden", B(!i.Visible) }.Concat(i.Attrs.SelectMany(kv => new object[] { "attr." + kv.Key, kv.Value })).ToArray()));
        }

        static string Ann(Annotation a)
        {
            var common = new object[] { "x", a.X, "y", a.Y, "z", NZ(a.Z), "hidden", B(a.Vis == 0), "layer", NZ(a.Layer) };
            object[] f;
            switch (a.Specific)
            {
                case DisplayDimension d:
                    // Min and max are written only for a tolerance type other than none.
                    var t = d.Dim.Tol; bool tol = t.Type != (int)swTolType_e.swTolNONE;
                    var ents = string.Join(";", d.Dim.Ents.Select(e => e is Edge g ? "edge:" + V(g.P) : e is SketchLine s ? "line:" + V(s.P) : null).Where(e => e != null));
                    f = new object[] { "dim", "name", d.Dim.Full, "value", d.Dim.Value, "type", EN<swDimensionType_e>(d.DimType),
                        "prefix", NZ(d.Text[1]), "suffix", NZ(d.Text[2]), "above", NZ(d.Text[3]), "below", NZ(d.Text[4]),
                        "tol", tol ? EN<swTolType_e>(t.Type) : null, "min", tol ? (object)t.Min : null, "max", tol ? (object)t.Max : null,
                        "hole", NZ(t.Hole), "shaft", NZ(t.Shaft), "prec", d.Prec == -2 ? null : (object)d.Prec, "tolprec", d.TolPrec == -2 ? null : (object)d.TolPrec, "ref", B(d.Dim.Ref),
                        "inspection", B(d.Inspection), "chamfer", d.Dim.Chamfer, "ents", NZ(ents) };
                    break;
                case Note n:
                    var tf = a.Tf;
                    f = new object[] { "note", "name", NZ(a.Name), "text", n.Txt, "angle", NZ(n.Angle), "tag", NZ(n.Tag), "height", tf?.CharHeight,
                        "width", tf?.WidthFactor, "italic", tf == null ? null : B(tf.Italic), "font", tf?.TypeFaceName };
                    break;
                case Gtol g: f = new object[] { "gtol", "name", a.Name }.Concat(g.T.SelectMany((x, i) => new object[] { "t" + i, x })).ToArray(); break;
                case DatumTag dt: f = new object[] { "datum", "name", a.Name, "label", dt.Label }; break;
                case SFSymbol sf: f = new object[] { "sf", "name", a.Name }.Concat(sf.T.SelectMany((x, i) => new object[] { "t" + i, NZ(x) })).ToArray(); break;
                // Annotation kinds not handled here give an empty line, which Read skips as blank.
                default: return "";
            }
            // The kind comes first, then its own fields, then the position, visibility and layer
            // fields shared by all kinds.
            return L((string)f[0], f.Skip(1).Concat(common).ToArray());
        }
    }
}
