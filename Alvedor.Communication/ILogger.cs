/*
 * Logging contract with three levels; each takes a format message and its parameters.
 */
namespace Alvedor.Communication
{
    public interface ILogger
    {
        void LogInfo(string message, params object[] parameters);

        void LogDebug(string message, params object[] parameters);

        void LogError(string message, params object[] parameters);
    }
}
