// Stand-in for the TaskScheduler package (Microsoft.Win32.TaskScheduler): keeps the program's scheduled tasks as files in a folder instead of Windows' Task Scheduler service.
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Runtime.Serialization;
using System.Text;
namespace Microsoft.Win32.TaskScheduler
{
    [Flags]
    public enum DaysOfTheWeek : short
    {
        Sunday = 1, Monday = 2, Tuesday = 4, Wednesday = 8, Thursday = 16, Friday = 32, Saturday = 64,
        AllDays = 127
    }

    [Flags]
    public enum MonthsOfTheYear : short
    {
        January = 1, February = 2, March = 4, April = 8, May = 16, June = 32,
        July = 64, August = 128, September = 256, October = 512, November = 1024, December = 2048,
        AllMonths = 4095
    }

    [Flags]
    public enum WhichWeek : short
    {
        FirstWeek = 1, SecondWeek = 2, ThirdWeek = 4, FourthWeek = 8,
        /// <summary>
        /// This stub has no LastWeek flag and AllWeeks is 15, unlike the library, where LastWeek is
        /// 16 and AllWeeks is 31.
        /// </summary>
        AllWeeks = 15
    }

    public enum TaskLogonType { None, InteractiveToken }

    /// <summary>Entry point: the task store of this machine's user, one file a task.</summary>
    public class TaskService : IDisposable
    {
        /// <summary>The folder holding the task files.</summary>
        public static string StorePath
        {
            get
            {
                return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "ScheduledTasks");
            }
        }

        private readonly TaskFolder _root = new TaskFolder(StorePath);

        public TaskFolder RootFolder { get { return _root; } }

        public TaskDefinition NewTask() { return new TaskDefinition(); }

        /// <summary>
        /// Does nothing in this stub, whereas the library's TaskService releases its connection to
        /// the Windows Task Scheduler service.
        /// </summary>
        public void Dispose() { }
    }

    public class TaskFolder
    {
        private static readonly DataContractSerializer Serializer = new DataContractSerializer(typeof(TaskDefinition));
        private readonly string _path;

        internal TaskFolder(string path) { _path = path; }

        private string FileOf(string name)
        {
            if (string.IsNullOrEmpty(name) || name.IndexOfAny(Path.GetInvalidFileNameChars()) >= 0)
                throw new ArgumentException("Invalid task name: " + name, "name");
            return Path.Combine(_path, name + ".task.xml");
        }

        /// <summary>A snapshot of the registered tasks, by name.</summary>
        public TaskCollection Tasks
        {
            get
            {
                var list = new List<Task>();
                if (Directory.Exists(_path))
                {
                    foreach (string file in Directory.GetFiles(_path, "*.task.xml").OrderBy(f => f, StringComparer.OrdinalIgnoreCase))
                    {
                        string name = Path.GetFileName(file);
                        name = name.Substring(0, name.Length - ".task.xml".Length);
                        using (var stream = File.OpenRead(file))
                            list.Add(new Task(name, (TaskDefinition)Serializer.ReadObject(stream)));
                    }
                }
                return new TaskCollection(list);
            }
        }

        /// <summary>Registers the definition under the name, replacing a task of that name.</summary>
        public Task RegisterTaskDefinition(string path, TaskDefinition definition)
        {
            if (definition == null) throw new ArgumentNullException("definition");
            if (definition.Actions.Count == 0) throw new ArgumentException("A task needs at least one action.", "definition");
            // Registering only writes the definition to a file in StorePath. Nothing in this stub
            // runs the action when a trigger comes due, unlike the library, where the Windows Task
            // Scheduler service runs registered tasks on their triggers.
            string file = FileOf(path);
            Directory.CreateDirectory(_path);
            string temp = file + ".tmp";
            using (var stream = File.Create(temp)) Serializer.WriteObject(stream, definition);
            if (File.Exists(file)) File.Delete(file);
            File.Move(temp, file);
            return new Task(path, definition);
        }

        public void DeleteTask(string name)
        {
            string file = FileOf(name);
            if (!File.Exists(file)) throw new FileNotFoundException("No task named " + name, file);
            File.Delete(file);
        }
    }

    public class TaskCollection : IEnumerable<Task>
    {
        private readonly List<Task> _tasks;
        internal TaskCollection(List<Task> tasks) { _tasks = tasks; }
        public int Count { get { return _tasks.Count; } }
        public IEnumerator<Task> GetEnumerator() { return _tasks.GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
    }

    public class Task
    {
        internal Task(string name, TaskDefinition definition) { Name = name; Definition = definition; }
        public string Name { get; private set; }
        public TaskDefinition Definition { get; private set; }
    }

    [DataContract(Namespace = "")]
    public class TaskDefinition
    {
        [DataMember] private RegistrationInfo _registrationInfo = new RegistrationInfo();
        [DataMember] private TaskPrincipal _principal = new TaskPrincipal();
        [DataMember] private TriggerCollection _triggers = new TriggerCollection();
        [DataMember] private ActionCollection _actions = new ActionCollection();

        internal TaskDefinition() { }

        public RegistrationInfo RegistrationInfo { get { return _registrationInfo; } }
        public TaskPrincipal Principal { get { return _principal; } }
        public TriggerCollection Triggers { get { return _triggers; } }
        public ActionCollection Actions { get { return _actions; } }
    }

    [DataContract(Namespace = "")]
    public class RegistrationInfo
    {
        [DataMember] public string Description { get; set; }
        [DataMember] public string Author { get; set; }
    }

    [DataContract(Namespace = "")]
    public class TaskPrincipal
    {
        [DataMember] public TaskLogonType LogonType { get; set; }
        [DataMember] public string UserId { get; set; }
    }

    [CollectionDataContract(Namespace = "")]
    public class TriggerCollection : List<Trigger> { }

    [CollectionDataContract(Namespace = "")]
    public class ActionCollection : List<Action> { }

    [DataContract(Namespace = "")]
    public class RepetitionPattern
    {
        [DataMember] public TimeSpan Duration { get; set; }
        [DataMember] public TimeSpan Interval { get; set; }
    }

    [DataContract(Namespace = "")]
    [KnownType(typeof(BootTrigger)), KnownType(typeof(TimeTrigger)), KnownType(typeof(DailyTrigger)),
     KnownType(typeof(WeeklyTrigger)), KnownType(typeof(MonthlyTrigger)), KnownType(typeof(MonthlyDOWTrigger))]
    public abstract class Trigger
    {
        [DataMember] private RepetitionPattern _repetition = new RepetitionPattern();
        protected Trigger() { EndBoundary = DateTime.MaxValue; }
        [DataMember] public DateTime StartBoundary { get; set; }
        [DataMember] public DateTime EndBoundary { get; set; }
        public RepetitionPattern Repetition { get { return _repetition; } }
    }

    [DataContract(Namespace = "")]
    public class BootTrigger : Trigger { }

    [DataContract(Namespace = "")]
    public class TimeTrigger : Trigger { }

    [DataContract(Namespace = "")]
    public class DailyTrigger : Trigger
    {
        public DailyTrigger(short daysInterval) { DaysInterval = daysInterval; }
        [DataMember] public short DaysInterval { get; set; }
    }

    [DataContract(Namespace = "")]
    public class WeeklyTrigger : Trigger
    {
        public WeeklyTrigger(DaysOfTheWeek daysOfWeek, short weeksInterval) { DaysOfWeek = daysOfWeek; WeeksInterval = weeksInterval; }
        [DataMember] public DaysOfTheWeek DaysOfWeek { get; set; }
        [DataMember] public short WeeksInterval { get; set; }
    }

    [DataContract(Namespace = "")]
    public class MonthlyTrigger : Trigger
    {
        public MonthlyTrigger(int dayOfMonth, MonthsOfTheYear monthsOfYear) { DaysOfMonth = new[] { dayOfMonth }; MonthsOfYear = monthsOfYear; }
        [DataMember] public int[] DaysOfMonth { get; set; }
        [DataMember] public MonthsOfTheYear MonthsOfYear { get; set; }
    }

    [DataContract(Namespace = "")]
    public class MonthlyDOWTrigger : Trigger
    {
        public MonthlyDOWTrigger(DaysOfTheWeek daysOfWeek, MonthsOfTheYear monthsOfYear, WhichWeek weeksOfMonth)
        {
            DaysOfWeek = daysOfWeek; MonthsOfYear = monthsOfYear; WeeksOfMonth = weeksOfMonth;
        }
        [DataMember] public DaysOfTheWeek DaysOfWeek { get; set; }
        [DataMember] public MonthsOfTheYear MonthsOfYear { get; set; }
        [DataMember] public WhichWeek WeeksOfMonth { get; set; }
    }

    [DataContract(Namespace = "")]
    [KnownType(typeof(ExecAction))]
    public abstract class Action { }

    /// <summary>Starts a program; its text is "{Path} {Arguments}".</summary>
    [DataContract(Namespace = "")]
    public class ExecAction : Action
    {
        public ExecAction(string path, string arguments, string workingDirectory)
        {
            Path = path; Arguments = arguments; WorkingDirectory = workingDirectory;
        }
        [DataMember] public string Path { get; set; }
        [DataMember] public string Arguments { get; set; }
        [DataMember] public string WorkingDirectory { get; set; }
        public override string ToString() { return string.IsNullOrEmpty(Arguments) ? Path : Path + " " + Arguments; }
    }
}
