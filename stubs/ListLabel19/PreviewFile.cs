// Stand-in for combit List & Label 19's preview file class (a .LL file holds a finished print), which the
// archive converts before it stores or indexes a print. This stand-in's preview files are the text files
// its print job writes (ListLabel.cs), so a conversion to TXT copies that text. A PDF can only be rendered
// by the engine itself: that conversion fails.
using System;
using System.IO;

namespace combit.ListLabel19
{
    public class PreviewFile : IDisposable
    {
        private readonly string _pfad;

        public PreviewFile(string path)
        {
            if (!File.Exists(path)) throw new FileNotFoundException("Die Vorschaudatei wurde nicht gefunden.", path);
            _pfad = path;
        }

        /// <summary>Writes the preview as "TXT" (its text); other formats need the engine.</summary>
        public void ConvertTo(string target, string format)
        {
            if (!string.Equals(format, "TXT", StringComparison.OrdinalIgnoreCase))
                throw new NotSupportedException("Die Umwandlung einer List & Label-Vorschau nach " + format + " ist ohne List & Label nicht möglich.");
            File.Copy(_pfad, target, true);
        }

        public void Dispose() { }
    }
}
