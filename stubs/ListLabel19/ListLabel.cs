// Stand-in for combit List & Label 19, a native Windows report engine that can't be had here. Only the
// members the licence dialogs (007 clsLL, clsDrucker) and the form administration (clsBnNETcboLL) call.
// It renders no layout: the project file is read as a plain-text template in which {Name} stands for a
// variable or field, the print job fills it once per LlPrint/LlPrintFields pair, and the preview writes the
// result as a text file into the preview temp folder (LlCore.LetzteAusgabe names it). No printer is driven.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Text;

namespace combit.ListLabel19
{
    public enum LlNewExpressions { Disabled = 0, Enabled = 1 }
    public enum LlTabStop { Default = 0 }
    public enum LlExportOption { None = 0 }
    public enum LlOption { None = 0 }
    public enum LlOptionString { None = 0, ExportFileList = 1 }
    public enum LlPrintOption { Copies = 0 }
    public enum LlExtensionType { Export = 0 }
    public enum LlProject { Label = 1, List = 2, Card = 3 }
    public enum LlPrintMode { Normal = 0, Export = 1 }
    public enum LlBoxType { None = 0, BridgeMeter = 1, BridgeWait = 2 }
    public enum LlPrinterConfiguration { Load = 0, Save = 1 }
    public enum LlStgsysPrintFlag { None = 0, AbortableMeter = 1 }

    public class LL_Exception_Exception : Exception
    {
        public LL_Exception_Exception(string message) : base(message) { }
    }
    public class LL_CfgNotFound_Exception : LL_Exception_Exception
    {
        public LL_CfgNotFound_Exception(string message) : base(message) { }
    }
    public class LL_Expression_Exception : LL_Exception_Exception
    {
        public LL_Expression_Exception(string message) : base(message) { }
    }
    public class LL_User_Aborted_Exception : LL_Exception_Exception
    {
        public LL_User_Aborted_Exception(string message) : base(message) { }
    }

    /// <summary>Export options by number.</summary>
    public class ExportOptionCollection
    {
        private readonly Dictionary<LlExportOption, string> _werte = new Dictionary<LlExportOption, string>();
        public void Add(LlExportOption option, string value) { _werte[option] = value; }
    }

    /// <summary>One report engine instance: its options and its print core.</summary>
    public class ListLabel : IDisposable
    {
        public ListLabel(CultureInfo culture)
        {
            Culture = culture;
            Core = new LlCore();
            ExportOptions = new ExportOptionCollection();
        }

        public CultureInfo Culture { get; private set; }
        public LlCore Core { get; private set; }
        public ExportOptionCollection ExportOptions { get; private set; }
        public bool AddVarsToFields { get; set; }
        public bool AutoMultipage { get; set; }
        public bool CompressStorage { get; set; }
        public bool ConvertCRLF { get; set; }
        public bool CreateInfo { get; set; }
        public bool DelayTableHeader { get; set; }
        public LlNewExpressions NewExpressions { get; set; }
        public bool NoNoTableCheck { get; set; }
        public bool NoParameterCheck { get; set; }
        public bool IncrementalPreview { get; set; }
        public bool SortVariables { get; set; }
        public LlTabStop TabStops { get; set; }
        public bool SupportPageBreak { get; set; }
        public bool HelpAvailable { get; set; }
        public string LicensingInfo { get; set; }
        public int PreviewZoom { get; set; }

        public void Dispose() { Core.Dispose(); }
    }

    /// <summary>The print job: variables, fields, options and the text the template gives.</summary>
    public class LlCore : IDisposable
    {
        private readonly Dictionary<string, string> _variablen = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
        private readonly Dictionary<string, string> _felder = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
        private readonly Dictionary<int, int> _optionen = new Dictionary<int, int>();
        private readonly Dictionary<int, int> _druckOptionen = new Dictionary<int, int>();
        private readonly Dictionary<int, string> _texte = new Dictionary<int, string>();
        private readonly StringBuilder _ausgabe = new StringBuilder();
        private string _vorlage;
        private string _projekt;
        private string _tempPfad = Path.GetTempPath();
        private bool _feldDurchlauf;

        /// <summary>The file the last preview or storage print wrote.</summary>
        public static string LetzteAusgabe { get; private set; }

        public static void LlSetDlgboxMode(int mode) { }

        public void LlSetOption(LlOption option, int value) { _optionen[(int)option] = value; }
        public void LlSetOptionString(LlOptionString option, string value) { _texte[(int)option] = value; }
        public string LlGetOptionString(LlOptionString option)
        {
            if (option == LlOptionString.ExportFileList) return LetzteAusgabe ?? string.Empty;
            string wert;
            return _texte.TryGetValue((int)option, out wert) ? wert : string.Empty;
        }
        public void LlXSetParameter(LlExtensionType type, string extension, string key, string value) { }
        public void LlSetPrinterDefaultsDir(string path) { }
        public void LlPreviewSetTempPath(string path) { _tempPfad = path; }
        public void LlPrintSetOption(LlPrintOption option, int value) { _druckOptionen[(int)option] = value; }
        public int LlPrintGetOption(LlPrintOption option)
        {
            int wert;
            return _druckOptionen.TryGetValue((int)option, out wert) ? wert : 0;
        }
        public void LlPrintOptionsDialog(IntPtr parent, string text) { }
        public void LlPrintCopyPrinterConfiguration(string file, LlPrinterConfiguration mode)
        {
            if (mode == LlPrinterConfiguration.Save) File.WriteAllText(file, string.Empty);
        }

        /// <summary>Opens the project file (the template); a missing file throws LL_CfgNotFound_Exception.</summary>
        public void LlPrintWithBoxStart(LlProject project, string projectFile, LlPrintMode mode, LlBoxType box, IntPtr parent, string title)
        {
            if (!File.Exists(projectFile)) throw new LL_CfgNotFound_Exception("Projektdatei nicht gefunden: " + projectFile);
            _projekt = projectFile;
            _vorlage = File.ReadAllText(projectFile);
            _ausgabe.Clear();
            _variablen.Clear();
            _felder.Clear();
            _feldDurchlauf = false;
        }

        public void LlDefineVariableStart() { _variablen.Clear(); }
        public void LlDefineVariable(string name, string value) { _variablen[name] = value ?? string.Empty; }
        public void LlDefineFieldStart() { _felder.Clear(); _feldDurchlauf = true; }
        public void LlDefineField(string name, string value) { _felder[name] = value ?? string.Empty; }

        /// <summary>Fills the template once the fields of a record are defined.</summary>
        public int LlPrint()
        {
            if (_vorlage == null) throw new LL_Exception_Exception("Kein Druckauftrag gestartet.");
            if (!_feldDurchlauf) return 0;
            string text = _vorlage;
            foreach (var paar in _variablen) text = text.Replace("{" + paar.Key + "}", paar.Value);
            foreach (var paar in _felder) text = text.Replace("{" + paar.Key + "}", paar.Value);
            _ausgabe.Append(text);
            _feldDurchlauf = false;
            return 0;
        }

        /// <summary>Prints the record's fields; the whole template fits one page, so no page break (-998) follows.</summary>
        public int LlPrintFields() { return LlPrint(); }

        public void LlPrintEnd(int pages) { }

        /// <summary>Writes what the job printed as a text file into the preview folder.</summary>
        public void LlPreviewDisplay(string projectFile, string tempPath, IntPtr parent)
        {
            string ziel = Path.Combine(tempPath, Path.GetFileNameWithoutExtension(projectFile) + ".txt");
            File.WriteAllText(ziel, _ausgabe.ToString(), Encoding.UTF8);
            LetzteAusgabe = ziel;
        }

        /// <summary>Prints a stored job: there is no printer, a missing storage file throws.</summary>
        public static void LlStgsysStoragePrint(string storageFile, string tempPath, string printer, string port, int fromPage, int toPage, int copies, LlStgsysPrintFlag flags, string title, IntPtr parent)
        {
            if (!File.Exists(storageFile)) throw new LL_Exception_Exception("Druckdatei nicht gefunden: " + storageFile);
            LetzteAusgabe = storageFile;
        }

        /// <summary>The form designer of the engine: not rebuilt here.</summary>
        public void LlDefineLayout(IntPtr parent, string title, LlProject project, string projectFile)
        {
            if (!File.Exists(projectFile)) throw new LL_CfgNotFound_Exception("Projektdatei nicht gefunden: " + projectFile);
            throw new LL_Exception_Exception("Der Formulardesigner von List & Label steht hier nicht zur Verfügung.");
        }

        public void Dispose() { _vorlage = null; }
    }
}
