// Stands in for the CAD system's API: documents (ModelDoc2, DrawingDoc), sheets, views, selection, layers, sketches.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.Linq;
using System.Runtime.CompilerServices;
using SwConst;

namespace LanroLio
{
    internal class CustomProp { public string Config, Name, Value; public int Type; }

    // C# gives a class one indexer name only: the one-argument CustomInfo lives here, CustomInfo2 in ModelDoc2.
    public class ModelDoc
    {
        internal readonly List<CustomProp> Props = new List<CustomProp>();
        internal CustomProp Prop(string config, string name) =>
            Props.Find(p => p.Config == (config ?? "") && string.Equals(p.Name, name, StringComparison.OrdinalIgnoreCase));
        internal void SetProp(string config, string name, string value, int type = (int)swCustomInfoType_e.swCustomInfoText)
        {
            var p = Prop(config, name);
            if (p == null) Props.Add(p = new CustomProp { Config = config ?? "", Name = name, Type = type });
            p.Value = value ?? "";
        }
        [IndexerName("CustomInfo")]
        public string this[string FieldName] { get => Prop("", FieldName)?.Value ?? ""; set => SetProp("", FieldName, value); }
    }

    public class ModelDoc2 : ModelDoc
    {
        internal string Path = "", Title;
        internal readonly Dictionary<int, int> Prefs = new Dictionary<int, int> { [24] = 2 };   // 24: decimal places of dimensions
        internal readonly List<Layer> Layers = new List<Layer>();
        internal string CurrentLayer = "";
        internal readonly List<SketchBlockDefinition> Blocks = new List<SketchBlockDefinition>();
        internal readonly List<Sheet> Sheets = new List<Sheet>();
        internal readonly Dictionary<string, ModelDoc2> Models = new Dictionary<string, ModelDoc2>();
        internal Sheet CurSheet;
        internal View ActView;
        internal double[] Zoom;
        int nameCount;

        public ModelDoc2()
        {
            SelectionManager = new SelectionMgr(this); Extension = new ModelDocExtension(this); SketchManager = new SketchManager(this);
        }

        internal IEnumerable<View> AllViews => Sheets.SelectMany(s => s.AllViews);
        internal ModelDoc2 GetModel(string name)
        {
            if (!Models.TryGetValue(name, out var m)) Models[name] = m = new ModelDoc2 { Title = name };
            return m;
        }
        internal string NewName(string kind)
        {
            string n;
            do n = kind + ++nameCount; while (AllViews.SelectMany(v => v.Annotations).Any(a => a.Name == n));
            return n;
        }

        [IndexerName("CustomInfo2")]
        public string this[string Configuration, string FieldName] { get => Prop(Configuration, FieldName)?.Value ?? ""; set => SetProp(Configuration, FieldName, value); }
        public string GetCustomInfoValue(string Configuration, string FieldName) => this[Configuration, FieldName];
        public bool AddCustomInfo3(string Configuration, string FieldName, int FieldType, string FieldValue)
        {
            if (Prop(Configuration, FieldName) != null) return false;
            SetProp(Configuration, FieldName, FieldValue, FieldType);
            return true;
        }
        public bool DeleteCustomInfo2(string Configuration, string FieldName) => Props.Remove(Prop(Configuration, FieldName));
        public string[] GetCustomInfoNames2(string Configuration) => Props.Where(p => p.Config == (Configuration ?? "")).Select(p => p.Name).ToArray();

        public SelectionMgr SelectionManager { get; }
        public ModelDocExtension Extension { get; }
        public SketchManager SketchManager { get; }
        public LayerMgr GetLayerManager() => new LayerMgr(this);
        public string GetTitle() => Title ?? System.IO.Path.GetFileNameWithoutExtension(DrawingFile.P(Path));
        public string GetPathName() => Path;

        public string[] GetSheetNames() => Sheets.Select(s => s.Name).ToArray();
        public Sheet GetCurrentSheet() => CurSheet;
        public bool ActivateSheet(string Name)
        {
            var s = Sheets.Find(x => x.Name == Name);
            if (s == null) return false;
            CurSheet = s; ActView = null;
            return true;
        }
        public bool NewSheet(string Name, int PaperSize, int TemplateIn, double Scale1, double Scale2)
        {
            if (Sheets.Exists(x => x.Name == Name)) return false;
            var s = new Sheet(this, Name);
            // TemplateIn loads no template, and only the A4 vertical size changes the sheet's
            // width and height, so every other paper size keeps the default size, where the CAD
            // system sizes the sheet for the paper chosen.
            s.Props[0] = PaperSize; s.Props[1] = TemplateIn; s.Props[2] = Scale1; s.Props[3] = Scale2;
            if (PaperSize == (int)swDwgPaperSizes_e.swDwgPaperA4sizeVertical) { s.Props[5] = 0.21; s.Props[6] = 0.297; }
            Sheets.Add(s); CurSheet = s; ActView = null;
            return true;
        }
        // The first view of a sheet is the sheet itself.
        public View GetFirstView() => CurSheet?.SheetView;
        public View ActiveDrawingView => ActView;
        public bool ActivateView(string ViewName)
        {
            var v = CurSheet?.Views.Find(x => x.Name == ViewName);
            if (v == null) return false;
            ActView = v;
            return true;
        }

        public void ClearSelection() { SelectionManager.Items.Clear(); }
        public void ClearSelection2(bool All) { SelectionManager.Items.Clear(); }
        public bool DeleteSelection(bool Confirm) => DeleteSelected();
        public void EditDelete() { DeleteSelected(); }
        /// <summary>
        /// Only block instances and annotations leave the drawing; selected views, sheets and
        /// sketch segments are just dropped from the selection, while the CAD system deletes them
        /// too.
        /// </summary>
        internal bool DeleteSelected()
        {
            var items = SelectionManager.Items.Select(i => i.Obj).ToList();
            SelectionManager.Items.Clear();
            foreach (var o in items)
                if (o is SketchBlockInstance bi) { bi.Def.Instances.Remove(bi); bi.Own.Instances.Remove(bi); }
                else if (o is IAnn a) (a.GetAnnotation().Own as View)?.Annotations.Remove(a.GetAnnotation());
            return items.Count > 0;
        }

        /// <summary>
        /// Nothing is rebuilt or redrawn and SetAddToDB has no effect here; the CAD system rebuilds
        /// the model, redraws the graphics and switches direct entry into its database.
        /// </summary>
        public bool EditRebuild3() => true;
        public void GraphicsRedraw2() { }
        public void SetAddToDB(bool Setting) { }

        public Note InsertNote(string Text)
        {
            var v = ActView ?? CurSheet.SheetView;
            var a = new Annotation { Kind = (int)swAnnotationType_e.swNote, Own = v, Name = NewName("Note"), Layer = CurrentLayer };
            var n = new Note { Ann = a, Txt = Text ?? "" };
            a.Specific = n; v.Annotations.Add(a);
            return n;
        }

        // Acts on the selected display dimension. A fit takes its deviations from its fit classes, which the drawing
        // carries with the dimension; the other types take TolMax and TolMin.
        public bool EditDimensionProperties2(int TolType, double TolMax, double TolMin, string TolMaxFit, string TolMinFit, bool UseDocPrec,
            int Precision, int ArrowsIn, bool UseDocArrows, int Arrow1, int Arrow2, string PrefixText, string SuffixText, bool ShowValue,
            string CalloutText1, string CalloutText2, bool CenterText)
        {
            var d = SelectionManager.Items.Select(i => i.Obj).OfType<DisplayDimension>().FirstOrDefault();
            if (d == null) return false;
            var t = d.Dim.Tol;
            t.Type = TolType; t.Hole = TolMaxFit ?? ""; t.Shaft = TolMinFit ?? "";
            // ArrowsIn, UseDocArrows, Arrow1, Arrow2, ShowValue and CenterText are ignored in this
            // stub, though the CAD system applies them to the dimension.
            if (TolType != (int)swTolType_e.swTolFIT && TolType != (int)swTolType_e.swTolFITWITHTOL && TolType != (int)swTolType_e.swTolFITTOLONLY)
            { t.Max = TolMax; t.Min = TolMin; }
            if (!UseDocPrec) d.Prec = Precision;
            d.Text[1] = PrefixText ?? ""; d.Text[2] = SuffixText ?? ""; d.Text[3] = CalloutText1 ?? ""; d.Text[4] = CalloutText2 ?? "";
            return true;
        }

        /// <summary>
        /// Only keeps the box for SaveBMP; no window is zoomed.
        /// </summary>
        public void ViewZoomTo2(double x1, double y1, double z1, double x2, double y2, double z2) { Zoom = new[] { x1, y1, z1, x2, y2, z2 }; }

        // Draws the zoomed part of the current sheet (whole sheet without zoom): view frames, annotation texts and flag
        // circles with their count; selected items red.
        public bool SaveBMP(string FileNameIn, int widthIn, int heightIn)
        {
            var s = CurSheet;
            if (s == null) return false;
            var z = Zoom ?? new[] { 0, 0, 0, s.Props[5], s.Props[6], 0 };
            PointF At(double x, double y) => new PointF((float)((x - z[0]) / (z[3] - z[0]) * widthIn), (float)((z[4] - y) / (z[4] - z[1]) * heightIn));
            Color C(object o, Color c) => SelectionManager.Items.Exists(i => i.Obj == o) ? Color.Red : c;
            using (var bmp = new Bitmap(widthIn, heightIn))
            using (var g = Graphics.FromImage(bmp))
            using (var f = new Font(FontFamily.GenericSansSerif, 9))
            {
                g.Clear(Color.White);
                foreach (var v in s.AllViews)
                {
                    var o = v.GetOutline(); var p = At(o[0], o[3]); var q = At(o[2], o[1]);
                    if (!v.IsSheet) g.DrawRectangle(Pens.Gray, p.X, p.Y, q.X - p.X, q.Y - p.Y);
                    foreach (var a in v.Annotations.Where(a => a.Vis == 1))
                        using (var b = new SolidBrush(C(a.Specific, Color.Black))) g.DrawString(a.Show(), f, b, At(a.X, a.Y));
                    foreach (var i in v.Instances.Where(i => i.Visible && Layers.Find(l => l.Name == i.Layer)?.Visible != false))
                    {
                        var sp = i.SheetPos(); var c = At(sp[0], sp[1]);
                        using (var pen = new Pen(C(i, Color.Blue))) using (var b = new SolidBrush(pen.Color))
                        {
                            g.DrawEllipse(pen, c.X - 9, c.Y - 9, 18, 18);
                            g.DrawString(i.GetAttributeValue("count"), f, b, c.X - 7, c.Y - 7);
                        }
                    }
                }
                bmp.Save(DrawingFile.P(FileNameIn), ImageFormat.Bmp);
            }
            return true;
        }

        public void Save() { DrawingFile.Write(Path, this); }
        public bool SaveAs(string NewName) { DrawingFile.Write(NewName, this); Path = NewName; return true; }

        internal virtual void OnNewSelection() { }
    }

    public delegate int DDrawingDocEvents_NewSelectionNotifyEventHandler();

    public class DrawingDoc : ModelDoc2
    {
        // Raised after each new selection (by name, by point, Annotation.Select3, SketchBlockInstance.Select). As in the
        // CAD system, an add-in's failing handler does not break the call that selected.
        public event DDrawingDocEvents_NewSelectionNotifyEventHandler NewSelectionNotify;
        internal override void OnNewSelection()
        {
            try { NewSelectionNotify?.Invoke(); }
            catch (Exception e) { Console.Error.WriteLine("NewSelectionNotify: " + e); }
        }
    }

    public class ModelDocExtension
    {
        readonly ModelDoc2 doc;
        internal ModelDocExtension(ModelDoc2 d) { doc = d; }

        // Type: DIMENSION (Name = full name), NOTE, GTOL, DATUMTAG, SFSYMBOL, SUBSKETCHINST, SKETCHSEGMENT ("segment/instance"),
        // DRAWINGVIEW, SHEET; an empty Name picks at (X, Y) on the current sheet the view there, else the sheet.
        public bool SelectByID2(string Name, string Type, double X, double Y, double Z, bool Append, int Mark, object Callout, int SelectOption)
        {
            // Callout and SelectOption are ignored, and with an empty Name only views and sheets
            // can be picked, where the CAD system also picks edges, annotations and other entities
            // at the point.
            var sm = doc.SelectionManager;
            var pt = new[] { X, Y, Z };
            bool at = X != 0 || Y != 0 || Z != 0;
            Name = Name ?? "";
            if (Name == "")
            {
                var s = doc.CurSheet;
                if (s == null) return false;
                var v = s.Views.LastOrDefault(w => { var o = w.GetOutline(); return X >= o[0] && X <= o[2] && Y >= o[1] && Y <= o[3]; });
                return v != null ? sm.Add(v, (int)swSelectType_e.swSelDRAWINGVIEWS, pt, Append, Mark, v)
                                 : sm.Add(s, (int)swSelectType_e.swSelSHEETS, pt, Append, Mark, s.SheetView);
            }
            switch ((Type ?? "").ToUpperInvariant())
            {
                case "SUBSKETCHINST":
                    var bi = doc.AllViews.SelectMany(v => v.Instances).FirstOrDefault(i => i.Name == Name);
                    return bi != null && sm.Add(bi, (int)swSelectType_e.swSelSUBSKETCHINST, at ? pt : bi.SheetPos(), Append, Mark, bi.Own);
                case "SKETCHSEGMENT":
                    var parts = Name.Split('/');
                    var si = parts.Length == 2 ? doc.AllViews.SelectMany(v => v.Instances).FirstOrDefault(i => i.Name == parts[1]) : null;
                    if (si == null || !si.Def.Segs.Contains(parts[0])) return false;
                    return sm.Add(new SketchSegment { Inst = si, Name = parts[0] }, (int)swSelectType_e.swSelSKETCHSEGS, at ? pt : si.SheetPos(), Append, Mark, si.Own);
                case "DRAWINGVIEW":
                    var dv = doc.Sheets.SelectMany(s => s.Views).FirstOrDefault(v => v.Name == Name);
                    return dv != null && sm.Add(dv, (int)swSelectType_e.swSelDRAWINGVIEWS, at ? pt : dv.Position.Concat(new[] { 0.0 }).ToArray(), Append, Mark, dv);
                case "SHEET":
                    var sh = doc.Sheets.Find(s => s.Name == Name);
                    return sh != null && sm.Add(sh, (int)swSelectType_e.swSelSHEETS, pt, Append, Mark, sh.SheetView);
            }
            int kind = Annotation.KindOf(Type);
            var a = doc.AllViews.SelectMany(v => v.Annotations).FirstOrDefault(x => x.Kind == kind && x.Name == Name);
            return a != null && sm.Add(a.Specific, a.SelType, at ? pt : a.GetPosition(), Append, Mark, (View)a.Own);
        }

        public bool DeleteSelection2(int Options) => doc.DeleteSelected();
        /// <summary>
        /// Only preferences held in Prefs answer; any other gives 0 instead of the document's
        /// setting, and UserPreferenceOption is ignored.
        /// </summary>
        public int GetUserPreferenceInteger(int UserPreferenceValue, int UserPreferenceOption) =>
            doc.Prefs.TryGetValue(UserPreferenceValue, out var v) ? v : 0;

        // Places the file as an OLE object with its top left corner at (X, Y) on the current sheet; Nothing if the file is missing.
        public SwOLEObject InsertObjectFromFile(string FilePath, bool CreateLink, int Option, double X, double Y, double Z)
        {
            // CreateLink and Option are ignored, and the boundaries are the single point (X, Y,
            // Z), so the object gets no size, where the CAD system sizes it from the file's
            // content.
            if (doc.CurSheet == null || !System.IO.File.Exists(DrawingFile.P(FilePath))) return null;
            var o = new SwOLEObject { File = FilePath, B = new[] { X, Y, Z, X, Y, Z } };
            doc.CurSheet.Oles.Add(o);
            return o;
        }
    }

    public class SelectData { public int Mark { get; set; } }

    public class SelectionMgr
    {
        internal class Item { public object Obj; public int Type, Mark; public double[] Pt; }
        internal readonly List<Item> Items = new List<Item>();
        readonly ModelDoc2 doc;
        internal SelectionMgr(ModelDoc2 d) { doc = d; }

        Item At(int i) => i >= 1 && i <= Items.Count ? Items[i - 1] : null;
        public int GetSelectedObjectCount() => Items.Count;
        public object GetSelectedObject5(int Index) => At(Index)?.Obj;
        public int GetSelectedObjectType2(int Index) => At(Index)?.Type ?? 0;
        public int GetSelectedObjectType(int Index) => GetSelectedObjectType2(Index);
        public double[] GetSelectionPoint(int Index) => (double[])At(Index)?.Pt.Clone();
        public SelectData CreateSelectData() => new SelectData();

        // Selecting an item of a view activates that view (and its sheet), as a click does.
        internal bool Add(object obj, int type, double[] pt, bool append, int mark, View view)
        {
            if (!append) Items.Clear();
            Items.RemoveAll(i => i.Obj == obj);
            Items.Add(new Item { Obj = obj, Type = type, Mark = mark, Pt = (double[])pt.Clone() });
            if (view != null) { doc.CurSheet = view.Sheet; doc.ActView = view.IsSheet ? null : view; }
            doc.OnNewSelection();
            return true;
        }
    }

    public class LayerMgr
    {
        readonly ModelDoc2 doc;
        internal LayerMgr(ModelDoc2 d) { doc = d; }
        // Adds the layer if it is new; either way it becomes the current layer.
        public bool AddLayer(string Name, string Desc, int Color, int Style, int Width)
        {
            // Color, Style and Width are not stored, where the CAD system gives them to the layer.
            if (string.IsNullOrEmpty(Name)) return false;
            if (GetLayer(Name) == null) doc.Layers.Add(new Layer { Name = Name, Description = Desc });
            doc.CurrentLayer = Name;
            return true;
        }
        public bool SetCurrentLayer(string Name)
        {
            if (GetLayer(Name) == null) return false;
            doc.CurrentLayer = Name;
            return true;
        }
        public Layer GetLayer(string Name) => doc.Layers.Find(l => l.Name == Name);
    }

    public class Layer
    {
        public string Name { get; set; }
        public string Description { get; set; } = "";
        public bool Visible { get; set; } = true;
    }

    public class Sheet
    {
        internal readonly string Name;
        internal readonly double[] Props = { 0, 0, 1, 1, 0, 0.42, 0.297 };   // paper, template, scale 1, scale 2, first angle, width, height
        internal readonly View SheetView;
        internal readonly List<View> Views = new List<View>();
        internal readonly List<SwOLEObject> Oles = new List<SwOLEObject>();
        internal Sheet(ModelDoc2 doc, string name) { Name = name; SheetView = new View(doc, this, true) { Name = name }; }
        internal IEnumerable<View> AllViews => new[] { SheetView }.Concat(Views);
        public string GetName() => Name;
        public double[] GetProperties() => (double[])Props.Clone();
    }

    public class View
    {
        internal readonly ModelDoc2 Doc;
        internal readonly Sheet Sheet;
        internal readonly bool IsSheet;
        internal double X, Y, W = 0.1, H = 0.1, Scale1 = 1, Scale2 = 1;
        internal bool Broken, Loaded;
        internal string Config = "", Model = "";
        internal readonly List<Annotation> Annotations = new List<Annotation>();
        internal readonly List<SketchBlockInstance> Instances = new List<SketchBlockInstance>();
        Sketch sketch;
        internal View(ModelDoc2 doc, Sheet sheet, bool isSheet) { Doc = doc; Sheet = sheet; IsSheet = isSheet; }

        public string Name { get; set; }
        public double[] Position => new[] { X, Y };
        public double ScaleDecimal => IsSheet ? Sheet.Props[2] / Sheet.Props[3] : Scale1 / Scale2;
        public double Angle { get; set; }
        public double[] GetOutline() => IsSheet ? new[] { 0, 0, Sheet.Props[5], Sheet.Props[6] } : new[] { X - W / 2, Y - H / 2, X + W / 2, Y + H / 2 };
        public bool IsBroken() => Broken;
        public View GetNextView()
        {
            int i = IsSheet ? 0 : Sheet.Views.IndexOf(this) + 1;
            return i < Sheet.Views.Count ? Sheet.Views[i] : null;
        }
        public Sketch GetSketch() => sketch ?? (sketch = new Sketch(this));
        public Annotation GetFirstAnnotation3() => Annotations.FirstOrDefault();
        public DisplayDimension GetFirstDisplayDimension5() => Annotations.Select(a => a.Specific).OfType<DisplayDimension>().FirstOrDefault();
        public string ReferencedConfiguration => Config;
        public bool LoadModel() { Loaded = Model != ""; return Loaded; }
        public ModelDoc2 ReferencedDocument => Loaded ? Doc.GetModel(Model) : null;
    }

    public class Sketch
    {
        readonly View view;
        internal readonly List<SketchRelation> Relations = new List<SketchRelation>();
        internal Sketch(View v) { view = v; }
        public object[] GetSketchBlockInstances() => view.Instances.Count == 0 ? null : view.Instances.ToArray<object>();
        public SketchRelationManager RelationManager => new SketchRelationManager(this);
    }

    public class SketchRelationManager
    {
        readonly Sketch sketch;
        internal SketchRelationManager(Sketch s) { sketch = s; }
        public SketchRelation AddRelation(object EntityArray, int RelationType)
        {
            var r = new SketchRelation { Entities = EntityArray, Type = RelationType };
            sketch.Relations.Add(r);
            return r;
        }
    }

    public class SketchRelation { internal object Entities; internal int Type; }

    // A named segment (for example the arc "Kreisbogen1") of a block instance.
    public class SketchSegment
    {
        internal SketchBlockInstance Inst;
        internal string Name;
        public Sketch GetSketch() => Inst.Own.GetSketch();
    }

    public class SketchManager
    {
        readonly ModelDoc2 doc;
        internal SketchManager(ModelDoc2 d) { doc = d; }

        public object[] GetSketchBlockDefinitions() => doc.Blocks.Count == 0 ? null : doc.Blocks.ToArray<object>();

        // Goes into the active view's sketch, or the current sheet's when no view is active.
        public SketchBlockInstance InsertSketchBlockInstance(SketchBlockDefinition Definition, MathPoint InsertionPoint, double Scale, double Angle)
        {
            if (Definition == null || doc.CurSheet == null) return null;
            var p = InsertionPoint.ArrayData;
            return new SketchBlockInstance(Definition, doc.ActView ?? doc.CurSheet.SheetView, null)
            { X = p[0], Y = p[1], Angle = Angle, Scale = Scale, Layer = doc.CurrentLayer };
        }

        // Reads a block file (format: DrawingFile.cs) into a new definition and inserts one instance of it.
        public SketchBlockDefinition MakeSketchBlockFromFile(MathPoint InsertionPoint, string FileName, bool LinkToFile, double Scale, double Angle)
        {
            // LinkToFile is ignored: the definition is read once and keeps no link to the file,
            // unlike a linked block in the CAD system.
            if (!System.IO.File.Exists(DrawingFile.P(FileName))) return null;
            var def = DrawingFile.ReadBlock(FileName, doc);
            InsertSketchBlockInstance(def, InsertionPoint, Scale, Angle);
            return def;
        }
    }

    public class SwOLEObject
    {
        internal string File;
        internal double[] B = new double[6];
        public object Boundaries { get => B.Clone(); set => B = MathUtility.D(value, 6); }
    }
}
