using Serilog;
using Serilog.Core;

namespace Comunes
{
    /// <summary>
    /// The process-wide log: one Serilog logger, created on first use, writing to a file a day in
    /// the Logs folder under LOCAL_PATH.
    /// </summary>
    public static class MyLogger
    {
        private static readonly object candado = new object();
        private static Logger logger_;

        public static Logger logger
        {
            get
            {
                if (logger_ == null)
                {
                    lock (candado)
                    {
                        if (logger_ == null)
                        {
                            logger_ = new LoggerConfiguration()
                                .MinimumLevel.Debug()
                                .WriteTo.File(FuncionesComunes.LOCAL_PATH + "Logs" + FuncionesComunes.PathSeparator + "MELVAZA-.log",
                                    rollingInterval: RollingInterval.Day, retainedFileCountLimit: 31, shared: true)
                                .CreateLogger();
                        }
                    }
                }
                return logger_;
            }
        }
    }
}
