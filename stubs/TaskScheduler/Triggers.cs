// Stand-in for the Windows Task Scheduler (the TaskScheduler package's Microsoft.Win32.TaskScheduler API), which Mono cannot reach: the time, daily, weekly and monthly triggers and their enums.
using System;
using System.Collections.ObjectModel;

namespace Microsoft.Win32.TaskScheduler
{
    public abstract class Trigger
    {
        internal Trigger(TaskTriggerType type) { TriggerType = type; }
        public TaskTriggerType TriggerType { get; }
        public DateTime StartBoundary { get; set; }
        public RepetitionPattern Repetition { get; set; } = new RepetitionPattern();
        internal abstract string Every { get; }
        public override string ToString() => $"At {StartBoundary:t} {Every}, starting {StartBoundary:d}";
    }

    /// <summary>
    /// Empty here, so the library's Interval, Duration and StopAtDurationEnd can be neither set nor
    /// stored.
    /// </summary>
    public sealed class RepetitionPattern { }

    public sealed class TriggerCollection : Collection<Trigger> { }

    public class TimeTrigger : Trigger
    {
        public TimeTrigger() : base(TaskTriggerType.Time) { }
        public TimeSpan RandomDelay { get; set; }
        internal override string Every => "once";
    }

    public class DailyTrigger : Trigger
    {
        public DailyTrigger(short daysInterval = 1) : base(TaskTriggerType.Daily) { DaysInterval = daysInterval; }
        public short DaysInterval { get; set; }
        public TimeSpan RandomDelay { get; set; }
        internal override string Every => DaysInterval == 1 ? "every day" : $"every {DaysInterval} days";
    }

    public class WeeklyTrigger : Trigger
    {
        public WeeklyTrigger(DaysOfTheWeek daysOfWeek = DaysOfTheWeek.Sunday, short weeksInterval = 1) : base(TaskTriggerType.Weekly)
        {
            DaysOfWeek = daysOfWeek; WeeksInterval = weeksInterval;
        }
        public DaysOfTheWeek DaysOfWeek { get; set; }
        public short WeeksInterval { get; set; }
        internal override string Every => $"every {DaysOfWeek} of every " + (WeeksInterval == 1 ? "week" : $"{WeeksInterval} weeks");
    }

    public class MonthlyTrigger : Trigger
    {
        public MonthlyTrigger(int dayOfMonth = 1, MonthsOfTheYear monthsOfYear = MonthsOfTheYear.AllMonths) : base(TaskTriggerType.Monthly)
        {
            DaysOfMonth = new[] { dayOfMonth }; MonthsOfYear = monthsOfYear;
        }
        public int[] DaysOfMonth { get; set; }
        public MonthsOfTheYear MonthsOfYear { get; set; }
        public bool RunOnLastDayOfMonth { get; set; }
        internal override string Every => $"on day {string.Join(", ", DaysOfMonth)} of " + (MonthsOfYear == MonthsOfTheYear.AllMonths ? "every month" : MonthsOfYear.ToString());
    }

    public enum TaskTriggerType { Time = 1, Daily = 2, Weekly = 3, Monthly = 4 }

    [Flags]
    public enum DaysOfTheWeek : short { Sunday = 1, Monday = 2, Tuesday = 4, Wednesday = 8, Thursday = 16, Friday = 32, Saturday = 64 }

    /// <summary>
    /// Only AllMonths, all twelve month bits, is named here, while the library also names each
    /// month from January = 1 to December = 2048. Any other value therefore prints as a number in
    /// Every.
    /// </summary>
    [Flags]
    public enum MonthsOfTheYear : short { AllMonths = 4095 }
}
