/*
 * Forwards ILogger calls to a named NLog logger at the matching Info, Debug or Error level,
 * passing message and parameters through for NLog to format.
 */
using NLog;

namespace Alvedor.Communication
{
    internal class NLogBasedLogger : ILogger
    {
        private readonly Logger _logger;

        public NLogBasedLogger(string loggerName)
        {
            // The logger is looked up by name once and kept for the life of this instance.
            this._logger = LogManager.GetLogger(loggerName);
        }

        public void LogInfo(string message, params object[] parameters)
        {
            this._logger.Log(LogLevel.Info, message, parameters);
        }

        public void LogDebug(string message, params object[] parameters)
        {
            this._logger.Log(LogLevel.Debug, message, parameters);
        }

        public void LogError(string message, params object[] parameters)
        {
            this._logger.Log(LogLevel.Error, message, parameters);
        }
    }
}
