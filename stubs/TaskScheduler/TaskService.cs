// Stand-in for the Windows Task Scheduler (the TaskScheduler package's Microsoft.Win32.TaskScheduler API), which Mono cannot reach: the service, its root folder and the registered tasks, kept as a file per task (nothing is ever run).
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Text.RegularExpressions;

namespace Microsoft.Win32.TaskScheduler
{
    public class TaskService : IDisposable
    {
        public TaskFolder RootFolder { get; } = new TaskFolder();
        public TaskDefinition NewTask() => new TaskDefinition();
        public Task GetTask(string taskPath) => TaskFolder.Load(TaskFolder.FileOf(taskPath));
        /// <summary>
        /// searchAllFolders is ignored here: every .task file in the storage folder is loaded and
        /// matched by name, whereas the library searches subfolders only when it is true.
        /// </summary>
        public Task[] FindAllTasks(Regex name, bool searchAllFolders = true) =>
            Directory.GetFiles(TaskFolder.Dir, "*.task").Select(TaskFolder.Load).Where(t => name.IsMatch(t.Name)).ToArray();
        public void Dispose() { }
    }

    public class Task
    {
        internal Task(string name) { Name = name; }
        public string Name { get; }
        public TaskDefinition Definition { get; } = new TaskDefinition();
    }

    public class TaskFolder
    {
        internal TaskFolder() { }

        internal static string Dir
        {
            get
            {
                var d = Environment.GetEnvironmentVariable("TASKSCHEDULER_STANDIN_DIR");
                if (string.IsNullOrEmpty(d))
                    d = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "TaskScheduler-standin");
                Directory.CreateDirectory(d);
                return d;
            }
        }

        // task names are case-insensitive, as on Windows
        internal static string FileOf(string name) =>
            Path.Combine(Dir, Uri.EscapeDataString(name.TrimStart('\\').ToLowerInvariant()) + ".task");

        public Task RegisterTaskDefinition(string path, TaskDefinition definition) =>
            RegisterTaskDefinition(path, definition, TaskCreation.CreateOrUpdate, definition.Principal.UserId, null, definition.Principal.LogonType);

        /// <summary>
        /// createType, password and sddl are ignored here, and every call overwrites the task's
        /// file, whereas the library hands them to the service, which acts on them.
        /// </summary>
        public Task RegisterTaskDefinition(string path, TaskDefinition definition, TaskCreation createType, string userId,
            string password = null, TaskLogonType logonType = TaskLogonType.S4U, string sddl = null)
        {
            if (userId != null) definition.Principal.UserId = userId;
            definition.Principal.LogonType = logonType;
            var lines = new List<string> { path.TrimStart('\\') };
            var parts = new object[] { definition.RegistrationInfo, definition.Principal, definition.Settings }
                .Concat(definition.Triggers).Concat(definition.Actions);
            foreach (var o in parts)
            {
                lines.Add("[" + o.GetType().Name + "]");
                lines.AddRange(Props(o).Select(p => p.Name + "=" + Format(p.GetValue(o))));
            }
            File.WriteAllLines(FileOf(path), lines);
            return Load(FileOf(path));
        }

        public void DeleteTask(string name, bool exceptionOnNotExists = true)
        {
            var f = FileOf(name);
            if (File.Exists(f)) File.Delete(f);
            else if (exceptionOnNotExists) throw new FileNotFoundException("The task does not exist.", name);
        }

        /// <summary>
        /// A task read back holds only what Props wrote: writable properties that are int[] or
        /// convertible from a string. A trigger's Repetition therefore comes back as a new empty
        /// pattern, while the library returns the whole stored definition.
        /// </summary>
        internal static Task Load(string file)
        {
            if (!File.Exists(file)) return null;
            var lines = File.ReadAllLines(file);
            var task = new Task(lines[0]);
            var d = task.Definition;
            object cur = null;
            foreach (var l in lines.Skip(1))
            {
                if (l.StartsWith("["))
                {
                    var n = l.Trim('[', ']');
                    cur = n == nameof(TaskRegistrationInfo) ? d.RegistrationInfo : n == nameof(TaskPrincipal) ? d.Principal
                        : n == nameof(TaskSettings) ? (object)d.Settings : New(typeof(Task).Namespace + "." + n);
                    if (cur is Trigger tr) d.Triggers.Add(tr);
                    else if (cur is Action a) d.Actions.Add(a);
                    continue;
                }
                var i = l.IndexOf('=');
                var p = cur.GetType().GetProperty(l.Substring(0, i));
                p.SetValue(cur, Parse(p.PropertyType, l.Substring(i + 1)));
            }
            return task;
        }

        static object New(string type)
        {
            var c = Type.GetType(type).GetConstructors()[0];
            return c.Invoke(c.GetParameters().Select(p => p.DefaultValue is DBNull ? null : p.DefaultValue).ToArray());
        }

        static IEnumerable<PropertyInfo> Props(object o) => o.GetType().GetProperties().Where(p => p.CanRead && p.CanWrite &&
            (p.PropertyType == typeof(int[]) || TypeDescriptor.GetConverter(p.PropertyType).CanConvertFrom(typeof(string))));

        static string Format(object v) =>
            v is DateTime dt ? dt.ToString("o") : v is int[] a ? string.Join(",", a)
            : TypeDescriptor.GetConverter(v?.GetType() ?? typeof(string)).ConvertToInvariantString(v);

        static object Parse(Type t, string s) =>
            t == typeof(DateTime) ? DateTime.Parse(s, CultureInfo.InvariantCulture, DateTimeStyles.RoundtripKind)
            : t == typeof(int[]) ? s.Split(new[] { ',' }, StringSplitOptions.RemoveEmptyEntries).Select(int.Parse).ToArray()
            : t == typeof(string) && s.Length == 0 ? null
            : TypeDescriptor.GetConverter(t).ConvertFromInvariantString(s);
    }
}
