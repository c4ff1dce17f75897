// Stands in for the CAD system's API: sketch block definitions (from block files) and their instances with attributes.
using System;
using System.Collections.Generic;
using System.Linq;
using SwConst;

namespace LanroLio
{
    public class SketchBlockDefinition
    {
        internal ModelDoc2 Doc;
        internal readonly FeatureItem Feat = new FeatureItem();
        internal string File = "";
        internal readonly List<Note> Notes = new List<Note>();          // a note with a tag name is an attribute
        internal readonly List<string> Segs = new List<string>();
        internal readonly List<SketchBlockInstance> Instances = new List<SketchBlockInstance>();
        internal int Count;

        public SketchBlockDefinition()
        {
            Feat.NameTaken = n => Doc != null && Doc.Blocks.Exists(b => b != this && string.Equals(b.Name, n, StringComparison.OrdinalIgnoreCase));
        }
        internal string Name => Feat.Name;

        public FeatureItem GetFeature() => Feat;
        public string FileName => File;
        public object[] GetInstances() => Instances.Count == 0 ? null : Instances.ToArray<object>();
        public object[] GetNotes() => Notes.Count == 0 ? null : Notes.ToArray<object>();
        public int GetNoteCount() => Notes.Count;
    }

    public class SketchBlockInstance
    {
        internal readonly SketchBlockDefinition Def;
        internal readonly View Own;
        internal double X, Y;                   // in the sketch of its view: sheet position = view position + view scale * (X, Y)
        internal readonly Dictionary<string, string> Attrs = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);

        // Attributes start with the texts of the definition's tagged notes.
        internal SketchBlockInstance(SketchBlockDefinition def, View view, string name)
        {
            Def = def; Own = view;
            Name = name ?? def.Name + "-" + ++def.Count;
            foreach (var n in def.Notes.Where(n => n.Tag != "")) Attrs[n.Tag] = n.Txt;
            def.Instances.Add(this); view.Instances.Add(this);
        }
        internal double[] SheetPos() => new[] { Own.X + X * Own.ScaleDecimal, Own.Y + Y * Own.ScaleDecimal, 0 };

        public string Name { get; set; }
        public SketchBlockDefinition Definition => Def;
        /// <summary>
        /// Angle and Scale are only stored: SheetPos and SaveBMP place the instance unturned and
        /// unscaled, unlike the CAD system, which turns and scales the block.
        /// </summary>
        public double Angle { get; set; }
        public double Scale { get; set; } = 1;
        public bool LockAngle { get; set; }
        public bool Visible { get; set; } = true;
        public string Layer { get; set; } = "";
        public MathPoint InstancePosition { get => new MathPoint(new[] { X, Y, 0 }); set { X = value.ArrayData[0]; Y = value.ArrayData[1]; } }
        public string GetAttributeValue(string AttributeName) => Attrs.TryGetValue(AttributeName, out var v) ? v : "";
        public bool SetAttributeValue(string AttributeName, string Value)
        {
            if (!Attrs.ContainsKey(AttributeName)) return false;
            Attrs[AttributeName] = Value ?? "";
            return true;
        }
        public int GetAttributeCount() => Attrs.Count;
        /// <summary>
        /// Style and Position are ignored and no leader is drawn, though success is always
        /// reported.
        /// </summary>
        public bool SetLeader(int Style, int Position) => true;
        public bool Select(bool Append, SelectData Data = null) =>
            Own.Doc.SelectionManager.Add(this, (int)swSelectType_e.swSelSUBSKETCHINST, SheetPos(), Append, Data?.Mark ?? 0, Own);
    }
}
