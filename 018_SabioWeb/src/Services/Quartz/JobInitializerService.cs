using Microsoft.Extensions.Hosting;
using SabioWeb.Shared.Services;

namespace SabioWeb.Services.Quartz
{
    /// <summary>
    /// Hosted service that registers scheduled jobs when the application starts.
    /// </summary>
    public class JobInitializerService : IHostedService
    {
        private readonly IJobSchedulerService _jobSchedulerService;
        private readonly IAppSettingsService _appSettingsService;

        public JobInitializerService(IJobSchedulerService jobSchedulerService, IAppSettingsService appSettingsService)
        {
            _jobSchedulerService = jobSchedulerService;
            _appSettingsService = appSettingsService;
        }

        public async Task StartAsync(CancellationToken cancellationToken)
        {
            // If either Settings or Servicios is null, the chain yields null and no job is
            // scheduled.
            var jobs = _appSettingsService.GetAppSettings().Settings?.Servicios;
            if (jobs != null) {
                foreach (var job in jobs) {
                    // Each entry's key becomes the job name and its CRON value the schedule.
                    // Entries are awaited one at a time, so an exception, such as an invalid cron
                    // expression, ends StartAsync before later entries are added.
                    await _jobSchedulerService.AddOrUpdateJobAsync(job.Key, job.Value.CRON);
                }
            }
            
        }

        public Task StopAsync(CancellationToken cancellationToken)
        {
            return Task.CompletedTask;
        }

    }
}
