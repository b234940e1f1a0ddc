/*
 * Quartz job used for every configured task. Each time it fires, it only logs the local short time
 * and the job's name, then completes at once.
 */
using Microsoft.Extensions.Logging;
using Quartz;

namespace SabioWeb.Services.Quartz {
    public class TareasJob : IJob {
        private readonly ILogger<TareasJob> _logger;

        public TareasJob (ILogger<TareasJob> logger) {
            _logger = logger;
        }

        public Task Execute (IJobExecutionContext context) {
            _logger.LogInformation("{Time} Ejecutando trabajo: {JobName}", DateTime.Now.ToShortTimeString(), context.JobDetail.Key.Name);
            return Task.CompletedTask;
        }
    }
}
