// Stands in for the CAD system's API: annotations (display dimensions, notes, gtols, datum tags, surface-finish symbols),
// dimensions with tolerances, text formats and the geometry a dimension is attached to.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using SwConst;

namespace LanroLio
{
    internal interface IAnn { Annotation GetAnnotation(); }

    public class Annotation
    {
        internal int Kind, Vis = 1;
        internal object Specific, Own;          // Own: the View, or the SketchBlockDefinition of a block's note
        internal string Name = "";
        internal double X, Y, Z;                // sheet coordinates (block notes: block coordinates)
        internal TextFormat Tf;

        internal static int KindOf(string selType)
        {
            switch ((selType ?? "").ToUpperInvariant())
            {
                case "DIMENSION": return (int)swAnnotationType_e.swDisplayDimension;
                case "NOTE": return (int)swAnnotationType_e.swNote;
                case "GTOL": return (int)swAnnotationType_e.swGTol;
                case "DATUMTAG": return (int)swAnnotationType_e.swDatumTag;
                case "SFSYMBOL": return (int)swAnnotationType_e.swSFSymbol;
                default: return -1;
            }
        }
        internal int SelType
        {
            get
            {
                switch ((swAnnotationType_e)Kind)
                {
                    case swAnnotationType_e.swDisplayDimension: return (int)swSelectType_e.swSelDIMENSIONS;
                    case swAnnotationType_e.swNote: return (int)swSelectType_e.swSelNOTES;
                    case swAnnotationType_e.swGTol: return (int)swSelectType_e.swSelGTOLS;
                    case swAnnotationType_e.swDatumTag: return (int)swSelectType_e.swSelDATUMTAGS;
                    default: return (int)swSelectType_e.swSelSFSYMBOLS;
                }
            }
        }
        internal string Show()
        {
            switch (Specific)
            {
                case DisplayDimension d: return d.GetText(0);
                case Note n: return n.Txt;
                case Gtol g: return string.Join(" ", g.T);
                case DatumTag t: return t.Label;
                case SFSymbol s: return string.Join(" ", s.T.Where(x => !string.IsNullOrEmpty(x)));
                default: return "";
            }
        }
        List<object> Ents => (Specific as DisplayDimension)?.Dim.Ents ?? new List<object>();

        public new int GetType() => Kind;
        public object GetSpecificAnnotation() => Specific;
        public double[] GetPosition() => new[] { X, Y, Z };
        public bool SetPosition(double X, double Y, double Z) { this.X = X; this.Y = Y; this.Z = Z; return true; }
        public int Visible => Vis;
        public string Layer { get; set; } = "";
        public int OwnerType => (int)(Own is View v && !v.IsSheet ? swAnnotationOwner_e.swDetailingNoOwner : swAnnotationOwner_e.swDetailingSheet);
        public object Owner => Own;
        public Annotation GetNext3()
        {
            var list = (Own as View)?.Annotations;
            int i = list?.IndexOf(this) ?? -1;
            return i >= 0 && i + 1 < list.Count ? list[i + 1] : null;
        }
        public bool Select3(bool AppendFlag, SelectData Data) =>
            Own is View v && v.Doc.SelectionManager.Add(Specific, SelType, GetPosition(), AppendFlag, Data?.Mark ?? 0, v);
        /// <summary>
        /// Index is ignored in this stub: each annotation holds a single text format, where the CAD
        /// system keeps one per text of the annotation.
        /// </summary>
        public TextFormat GetTextFormat(int Index) => (Tf ?? new TextFormat()).Clone();
        public bool SetTextFormat(int Index, bool UseDoc, TextFormat TextFormat) { Tf = UseDoc ? null : TextFormat.Clone(); return true; }
        public object[] GetAttachedEntities2() => Ents.Count == 0 ? null : Ents.ToArray();
        public int[] GetAttachedEntityTypes() => Ents.Count == 0 ? null : Ents.Select(e => e is Edge ? 1 : e is Face2 ? 2 : 10).ToArray();
        public int GetAttachedEntityCount2() => Ents.Count;
    }

    public class DisplayDimension : IAnn
    {
        internal Annotation Ann;
        internal Dimension Dim;
        internal int DimType, Prec = -2, TolPrec = -2;   // -2: the document's setting
        internal readonly string[] Text = { "", "", "", "", "" };   // by swDimensionTextParts_e; 0 is composed

        public Annotation GetAnnotation() => Ann;
        public Dimension GetDimension() => Dim;
        public new int GetType() => DimType;
        public bool Inspection { get; set; }
        public int GetPrimaryPrecision2() => Prec;
        public int GetPrimaryTolPrecision2() => TolPrec;
        public string GetText(int WhichText)
        {
            if (WhichText != 0) return Text[WhichText];
            int p = Prec >= 0 ? Prec : Ann.Own is View v ? v.Doc.Extension.GetUserPreferenceInteger(24, 0) : 2;
            bool deg = DimType == (int)swDimensionType_e.swAngularDimension;
            return Text[1] + Math.Round(Dim.Value * (deg ? 180 / Math.PI : 1000), p).ToString("F" + p, CultureInfo.InvariantCulture) + (deg ? "°" : "") + Text[2];
        }
        public DisplayDimension GetNext5()
        {
            var list = (Ann.Own as View)?.Annotations;
            return list?.Skip(list.IndexOf(Ann) + 1).Select(a => a.Specific).OfType<DisplayDimension>().FirstOrDefault();
        }
    }

    public class Dimension
    {
        internal string Full = "";
        internal double Value;                  // metres or radians
        internal bool Ref;
        internal DimensionTolerance Tol = new DimensionTolerance();
        internal double[] Chamfer;              // length, angle
        internal readonly List<object> Ents = new List<object>();

        public string FullName => Full;
        public double SystemValue => Value;
        /// <summary>
        /// ConfigName is ignored: every configuration gives the one value held, whereas the CAD
        /// system reads the value in the named configuration.
        /// </summary>
        public double GetSystemValue2(string ConfigName) => Value;
        /// <summary>
        /// Both arguments are ignored here, so the one value held comes back whatever
        /// configurations are asked for, unlike the CAD system, which reads the values of the
        /// configurations asked for.
        /// </summary>
        public double GetSystemValue3(int WhichConfigurations, object Config_names) => Value;
        public DimensionTolerance Tolerance => Tol;
        public int GetToleranceType() => Tol.Type;
        public double[] GetToleranceValues() => Tol.Type == (int)swTolType_e.swTolNONE ? null : new[] { Tol.Min, Tol.Max };
        public string GetToleranceFitValues() => Tol.Hole + "," + Tol.Shaft;
        public bool IsReference() => Ref;
        public bool GetSystemChamferValues(ref double Length, ref double Angle)
        {
            if (Chamfer == null) return false;
            Length = Chamfer[0]; Angle = Chamfer[1];
            return true;
        }
    }

    public class DimensionTolerance
    {
        internal double Min, Max;               // signed deviations (symmetric: Max is the ± value)
        internal string Hole = "", Shaft = "";
        public int Type { get; set; }
        public double GetMinValue() => Min;
        public double GetMaxValue() => Max;
        public string GetHoleFitValue() => Hole;
        public string GetShaftFitValue() => Shaft;
    }

    public class Note : IAnn
    {
        internal Annotation Ann;
        internal string Txt = "", Tag = "";
        public Annotation GetAnnotation() => Ann;
        public string GetText() => Txt;
        public double Angle { get; set; }
        public string TagName => Tag;
    }

    public class Gtol : IAnn
    {
        internal Annotation Ann;
        internal readonly List<string> T = new List<string>();
        public Annotation GetAnnotation() => Ann;
        public int GetTextCount() => T.Count;
        public string GetTextAtIndex(int Index) => T[Index];
    }

    public class DatumTag : IAnn
    {
        internal Annotation Ann;
        internal string Label = "";
        public Annotation GetAnnotation() => Ann;
        public string GetLabel() => Label;
    }

    public class SFSymbol : IAnn
    {
        internal Annotation Ann;
        internal readonly string[] T = new string[10];
        public Annotation GetAnnotation() => Ann;
        public string GetText(int Which) => T[Which] ?? "";
    }

    public class TextFormat
    {
        public double CharHeight { get; set; } = 0.0035;
        public double WidthFactor { get; set; } = 1;
        public bool Italic { get; set; }
        public string TypeFaceName { get; set; } = "Arial";
        internal TextFormat Clone() => (TextFormat)MemberwiseClone();
    }

    public class Edge
    {
        internal double[] P;                    // start x, y, z, end x, y, z
        public double[] GetCurveParams() => (double[])P.Clone();
    }

    public class SketchPoint
    {
        public double X { get; internal set; }
        public double Y { get; internal set; }
        public double Z { get; internal set; }
    }

    public class SketchLine
    {
        internal double[] P;
        public SketchPoint GetStartPoint2() => new SketchPoint { X = P[0], Y = P[1], Z = P[2] };
        public SketchPoint GetEndPoint2() => new SketchPoint { X = P[3], Y = P[4], Z = P[5] };
    }

    public class Face2
    {
        internal FeatureItem Feat;
        public FeatureItem GetFeature() => Feat;
    }

    public class ChamferFeatureData2
    {
        internal double Dist;
        public double EdgeChamferAngle { get; set; }
        public double GetEdgeChamferDistance(int Side) => Dist;
    }
}
