// Stands in for the CAD system's API: the application's document side (revision, open and active document, math, frame).
namespace LanroLio
{
    public partial class LanroLio
    {
        ModelDoc2 activeDoc;
        readonly MathUtility math = new MathUtility();
        readonly Frame frame = new Frame();

        public string RevisionNumber() => "18.0.0";
        public object ActiveDoc => activeDoc;
        public MathUtility GetMathUtility() => math;
        public MathUtility IGetMathUtility() => math;
        public Frame Frame() => frame;

        // Reads a drawing file (format: DrawingFile.cs) and makes it the active document; Nothing when the file is missing.
        public DrawingDoc OpenDoc6(string FileName, int Type, int Options, string Configuration, ref int Errors, ref int Warnings)
        {
            Warnings = 0;
            if (!System.IO.File.Exists(DrawingFile.P(FileName))) { Errors = 2; return null; }
            var doc = new DrawingDoc();
            DrawingFile.Read(FileName, doc);
            doc.Path = FileName;
            Errors = 0;
            activeDoc = doc;
            return doc;
        }
    }

    public class Frame
    {
        public string StatusBarText { get; private set; } = "";
        public void SetStatusBarText(string Text) { StatusBarText = Text; }
    }
}
