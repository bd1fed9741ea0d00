using System;
using log4net;

namespace AlreLor.ApplicationBuildingBlocks
{
    /// <summary>
    /// One log4net logger for the application, writing to the console.
    /// </summary>
    public static class LogHelper
    {
        public static readonly ILog Log;

        static LogHelper()
        {
            log4net.Config.BasicConfigurator.Configure();
            Log = LogManager.GetLogger(typeof(LogHelper));
        }

        public static void LogException(Exception ex)
        {
            Log.Error(ex.Message, ex);
        }
    }
}
