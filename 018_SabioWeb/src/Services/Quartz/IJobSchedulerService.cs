/*
 * Job scheduler contract: add or update a named job on a cron expression, remove it, start or stop
 * the scheduler, and ask whether it is running.
 */
using System.Threading.Tasks;

namespace SabioWeb.Services.Quartz
{
    public interface IJobSchedulerService
    {
        Task AddOrUpdateJobAsync(string jobName, string cronExpression);

        Task RemoveJobAsync(string jobName);

        Task StartSchedulerAsync();
        Task StopSchedulerAsync();
        Task<bool> IsSchedulerRunningAsync();
    }
}
