/*
 * Wraps one Quartz scheduler, obtained from the factory at construction, and manages cron-driven
 * TareasJob jobs by name. Callers can add or replace a job, delete it, and move the scheduler
 * between running and standby. Every job's trigger is keyed as the job name plus "-trigger";
 * AddOrUpdateJobAsync relies on this to find the trigger to replace. Every state change is logged.
 */
using Microsoft.Extensions.Logging;
using Quartz;
using SabioWeb.Shared.Services;

namespace SabioWeb.Services.Quartz
{
    public class JobSchedulerService : IJobSchedulerService
    {
        private readonly ISchedulerFactory _schedulerFactory;
        private readonly IScheduler _scheduler;
        private readonly ILogger<JobSchedulerService> _logger;

        public JobSchedulerService(ISchedulerFactory schedulerFactory, ILogger<JobSchedulerService> logger)
        {
            _schedulerFactory = schedulerFactory;
            // The constructor blocks on GetScheduler's task, so the scheduler instance is ready
            // before any method runs.
            _scheduler = _schedulerFactory.GetScheduler().Result;
            _logger = logger;
        }

        public async Task<bool> IsSchedulerRunningAsync()
        {
            // Counts as running only when started and not in standby. The method has no await, so
            // it completes synchronously.
            return _scheduler.IsStarted && !_scheduler.InStandbyMode;
        }
        public async Task AddOrUpdateJobAsync(string jobName, string cronExpression)
        {

            // Keys use the default group, so a name maps to at most one job. For example, job "A"
            // gets trigger key "A-trigger".
            var jobKey = new JobKey(jobName);
            var triggerKey = new TriggerKey(jobName + "-trigger");

            var jobDetail = JobBuilder.Create<TareasJob>()
                .WithIdentity(jobKey)
                .Build();

            var trigger = TriggerBuilder.Create()
                .WithIdentity(triggerKey)
                .WithCronSchedule(cronExpression)
                .ForJob(jobDetail)
                .Build();

            var jobExists = await _scheduler.CheckExists(jobKey);

            // For an existing job only the trigger is swapped. The freshly built jobDetail goes
            // unused in this branch, so the stored job definition is kept. A fresh ScheduleJob on
            // an existing key would be rejected by Quartz.
            if (jobExists) {
                // Update job
                await _scheduler.RescheduleJob(triggerKey, trigger);
                _logger.LogInformation("Trabajo {JobName} actualizado con la nueva expresión cron {CronExpression}", jobName, cronExpression);
            } else {
                // Schedule job
                await _scheduler.ScheduleJob(jobDetail, trigger);
                _logger.LogInformation("Trabajo {JobName} programado con la expresión cron {CronExpression}", jobName, cronExpression);
            }

        }

        public async Task RemoveJobAsync(string jobName)
        {
            var jobKey = new JobKey(jobName);
            // Quartz removes the job's triggers along with it. The log line is written whether or
            // not a job with that name existed.
            await _scheduler.DeleteJob(jobKey);
            _logger.LogInformation("Trabajo {JobName} eliminado", jobName);
        }

        public async Task StartSchedulerAsync()
        {
            // Start covers both resuming from standby and the very first start. A scheduler that
            // is already running is left as is, and nothing is logged.
            if (_scheduler.InStandbyMode) {
                await _scheduler.Start();
                _logger.LogInformation("Scheduler reanudado");
            } else if (!_scheduler.IsStarted) {
                await _scheduler.Start();
                _logger.LogInformation("Scheduler iniciado");
            }
        }

        public async Task StopSchedulerAsync()
        {
            // Standby only pauses trigger firing, so StartSchedulerAsync can resume it later. A
            // scheduler that has been shut down is skipped.
            if (!_scheduler.IsShutdown) {
                await _scheduler.Standby();
                _logger.LogInformation("Scheduler pausado");
            }
        }
    }
}
