// Stand-in for the Windows Task Scheduler (the TaskScheduler package's Microsoft.Win32.TaskScheduler API), which Mono cannot reach: a task definition (registration info, principal, settings, actions) and its enums.
using System;
using System.Collections.ObjectModel;
using System.Diagnostics;

namespace Microsoft.Win32.TaskScheduler
{
    /// <summary>
    /// The library's definition wraps the Task Scheduler service's own object, but this one only
    /// holds plain values, which are stored only when TaskFolder.RegisterTaskDefinition writes them
    /// to a file.
    /// </summary>
    public class TaskDefinition
    {
        internal TaskDefinition() { }
        public TaskRegistrationInfo RegistrationInfo { get; } = new TaskRegistrationInfo();
        public TaskPrincipal Principal { get; } = new TaskPrincipal();
        public TaskSettings Settings { get; } = new TaskSettings();
        public TriggerCollection Triggers { get; } = new TriggerCollection();
        public ActionCollection Actions { get; } = new ActionCollection();
    }

    public class TaskRegistrationInfo
    {
        public string Description { get; set; }
    }

    public class TaskPrincipal
    {
        public string UserId { get; set; }
        public TaskLogonType LogonType { get; set; }
        public TaskRunLevel RunLevel { get; set; }
    }

    public class TaskSettings
    {
        public bool AllowDemandStart { get; set; } = true;
        public bool AllowHardTerminate { get; set; } = true;
        public bool DisallowStartIfOnBatteries { get; set; } = true;
        public bool StopIfGoingOnBatteries { get; set; } = true;
        public bool Enabled { get; set; } = true;
        public bool Hidden { get; set; }
        public bool StartWhenAvailable { get; set; }
        public TimeSpan ExecutionTimeLimit { get; set; } = TimeSpan.FromDays(3);
        public ProcessPriorityClass Priority { get; set; } = ProcessPriorityClass.BelowNormal;
        public TaskInstancesPolicy MultipleInstances { get; set; } = TaskInstancesPolicy.IgnoreNew;
    }

    public abstract class Action { }

    public class ExecAction : Action
    {
        public ExecAction(string path, string arguments = null, string workingDirectory = null)
        {
            Path = path; Arguments = arguments; WorkingDirectory = workingDirectory;
        }
        public string Path { get; set; }
        public string Arguments { get; set; }
        public string WorkingDirectory { get; set; }
    }

    public sealed class ActionCollection : Collection<Action> { }

    public enum TaskLogonType { None = 0, Password = 1, S4U = 2, InteractiveToken = 3, Group = 4, ServiceAccount = 5, InteractiveTokenOrPassword = 6 }

    public enum TaskRunLevel { LUA = 0, Highest = 1 }

    public enum TaskInstancesPolicy { Parallel = 0, Queue = 1, IgnoreNew = 2, StopExisting = 3 }

    public enum TaskCreation { Create = 2, Update = 4, CreateOrUpdate = 6, Disable = 8, DontAddPrincipalAce = 16, IgnoreRegistrationTriggers = 32 }
}
