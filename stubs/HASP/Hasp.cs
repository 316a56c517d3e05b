// Stand-in for Aladdin.HASP, the .NET API of the Sentinel HASP protection key, which can't be had here.
// Only the members bnNETHasp (005) calls. No key is attached to this machine: GetInfo finds none
// (EmptyScopeResults), Login finds no feature (FeatureNotFound), and whatever needs a session or a key
// answers InvalidHandle or KeyIdNotFound. So no licence is ever read from it.
using System;
using System.Xml;

namespace Aladdin.HASP
{
    /// <summary>Status codes; the numbers are those HaspLizenzException turns into texts.</summary>
    public enum HaspStatus
    {
        StatusOk = 0,
        InvalidHandle = 9,
        KeyIdNotFound = 18,
        FeatureNotFound = 31,
        InvalidFormat = 35,
        EmptyScopeResults = 50,
    }

    [Flags]
    public enum FeatureOptions
    {
        Default = 0,
        Classic = 4,
    }

    public enum HaspFileId
    {
        Main = 0xfff0,
        ReadWrite = 0xfff4,
    }

    /// <summary>A feature of a key: its id and login options.</summary>
    public class HaspFeature
    {
        public int FeatureId { get; private set; }
        public FeatureOptions Options { get; private set; }

        private HaspFeature(int id) { FeatureId = id; }

        public static HaspFeature Default { get { return new HaspFeature(0); } }
        public static HaspFeature FromFeature(int feature) { return new HaspFeature(feature); }
        /// <summary>A program number of the classic keys, as its feature id.</summary>
        public static HaspFeature FromProgNum(int progNum) { return new HaspFeature(progNum); }

        public void SetOptions(FeatureOptions add, FeatureOptions remove)
        {
            Options = (Options | add) & ~remove;
        }
    }

    /// <summary>A login session on one feature.</summary>
    public class Hasp : IDisposable
    {
        public const string KeyInfo = "<haspformat format=\"keyinfo\"/>";
        public const string SessionInfo = "<haspformat format=\"sessioninfo\"/>";

        private readonly HaspFeature _feature;
        private bool _loggedIn;
        private string _libPath;

        public Hasp(HaspFeature feature) { _feature = feature; }

        public void SetLibPath(string path) { _libPath = path; }

        public HaspStatus Login(string vendorCode) { return Login(vendorCode, null); }

        /// <summary>No key carries the feature, so the login fails.</summary>
        public HaspStatus Login(string vendorCode, string scope)
        {
            if (scope != null)
            {
                try { new XmlDocument().LoadXml(scope); }
                catch (XmlException) { return HaspStatus.InvalidFormat; }
            }
            _loggedIn = false;
            return HaspStatus.FeatureNotFound;
        }

        public HaspStatus Logout()
        {
            if (!_loggedIn) return HaspStatus.InvalidHandle;
            _loggedIn = false;
            return HaspStatus.StatusOk;
        }

        public HaspFile GetFile(HaspFileId fileId) { return new HaspFile(this, fileId); }

        internal bool IsLoggedIn { get { return _loggedIn; } }

        public HaspStatus GetSessionInfo(string format, ref string info)
        {
            info = null;
            return _loggedIn ? HaspStatus.StatusOk : HaspStatus.InvalidHandle;
        }

        /// <summary>Lists the keys within the scope: none is attached.</summary>
        public static HaspStatus GetInfo(string scope, string format, string vendorCode, ref string info)
        {
            try { new XmlDocument().LoadXml(scope); new XmlDocument().LoadXml(format); }
            catch (XmlException) { info = null; return HaspStatus.InvalidFormat; }
            info = "<?xml version=\"1.0\" encoding=\"UTF-8\" ?><hasp_info/>";
            return HaspStatus.EmptyScopeResults;
        }

        /// <summary>Installs an update (V2C) on its key: there is no key to take it.</summary>
        public static HaspStatus Update(string updateData, ref string acknowledgeData)
        {
            acknowledgeData = null;
            try { new XmlDocument().LoadXml(updateData); }
            catch (XmlException) { return HaspStatus.InvalidFormat; }
            return HaspStatus.KeyIdNotFound;
        }

        public void Dispose() { _loggedIn = false; }
    }

    /// <summary>A memory file of a logged-in key.</summary>
    public class HaspFile
    {
        private readonly Hasp _hasp;
        public HaspFileId FileId { get; private set; }
        public int FilePos { get; set; }

        internal HaspFile(Hasp hasp, HaspFileId fileId) { _hasp = hasp; FileId = fileId; }

        public bool IsLoggedIn { get { return _hasp.IsLoggedIn; } }

        public HaspStatus Read(byte[] buffer, int offset, int length)
        {
            return IsLoggedIn ? HaspStatus.StatusOk : HaspStatus.InvalidHandle;
        }

        public HaspStatus Write(byte[] buffer, int offset, int length)
        {
            return IsLoggedIn ? HaspStatus.StatusOk : HaspStatus.InvalidHandle;
        }
    }
}
