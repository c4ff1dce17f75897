// Stands in for the CAD system's API: features (the interop part's Feature and FeatureFolder, and the features the add-in reads).
namespace LanroLio
{
    public interface Feature { }
    public interface FeatureFolder { }

    // A block definition's or a face's feature: its name (unique among the block definitions) and its definition data.
    public class FeatureItem : Feature
    {
        internal System.Func<string, bool> NameTaken;
        internal object Definition;
        string name = "";
        public string Name { get => name; set { if (!string.IsNullOrEmpty(value) && !(NameTaken?.Invoke(value) ?? false)) name = value; } }
        internal void SetName(string n) { name = n; }
        public object GetDefinition() => Definition;
    }
}
