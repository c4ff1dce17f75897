// Stands in for the Windows Scripting runtime (Scripting.FileSystemObject, Scripting.Dictionary): the members the add-in calls, on System.IO.
using System.Collections;
using System.Collections.Specialized;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;

namespace Scripting
{
    public enum IOMode { ForReading = 1 }
    public enum Tristate { TristateFalse = 0 }

    [ComVisible(true), ProgId("Scripting.FileSystemObject")]
    public class FileSystemObject
    {
        public bool FileExists(string FileSpec) => System.IO.File.Exists(FileSpec);
        public void DeleteFile(string FileSpec, bool Force = false) => System.IO.File.Delete(FileSpec);
        public Folder GetFolder(string FolderPath) =>
            Directory.Exists(FolderPath) ? new Folder(FolderPath) : throw new DirectoryNotFoundException(FolderPath);
        public TextStream OpenTextFile(string FileName, IOMode IOMode = IOMode.ForReading, bool Create = false, Tristate Format = Tristate.TristateFalse) =>
            new TextStream(new StreamReader(FileName, System.Text.Encoding.Default));
    }

    // Lists a folder's files by name, as the runtime does.
    public class Folder
    {
        private readonly string path;
        internal Folder(string path) { this.path = path; }
        public Files Files => new Files(Directory.GetFiles(path).OrderBy(f => f, System.StringComparer.OrdinalIgnoreCase).Select(f => new File(f)).ToArray());
    }

    public class Files : IEnumerable
    {
        private readonly File[] files;
        internal Files(File[] files) { this.files = files; }
        public IEnumerator GetEnumerator() => files.GetEnumerator();
    }

    public class File
    {
        private readonly string path;
        internal File(string path) { this.path = path; }
        public string Name => Path.GetFileName(path);
    }

    public class TextStream
    {
        private readonly StreamReader reader;
        internal TextStream(StreamReader reader) { this.reader = reader; }
        public bool AtEndOfStream => reader.Peek() < 0;
        public string ReadLine() => reader.ReadLine();
        public void Close() => reader.Dispose();
    }

    // Keys keep the order they were added in, as the Scripting dictionary does.
    public class Dictionary
    {
        private readonly OrderedDictionary items = new OrderedDictionary();
        public int Count => items.Count;
        public bool Exists(object Key) => items.Contains(Key);
        public void Add(object Key, object Item) => items.Add(Key, Item);
        public object[] Keys() => items.Keys.Cast<object>().ToArray();
        public object this[object Key] { get => items[Key]; set => items[Key] = value; }
    }
}
