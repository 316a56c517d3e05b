/*
 * Enumerates security kinds as explicit integers; the fixed GUID identifies the type for COM
 * interop.
 */
namespace elbeLia
{
    [System.Runtime.InteropServices.Guid("F74676B5-A21A-49AC-9DE7-998FA3987E96")]
    public enum enuSecureType
    {
        secureNone = 0,
        secureDongle = 1,
        secureMirage = 2,
        secureCC = 3,
        secureOther = 9,
    }

}
