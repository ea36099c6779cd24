// Stands in for the Task Scheduler COM wrapper (ScheduledTasks, Task, OnLogonTrigger, TaskFlags). There is no
// Windows task scheduler here: the tasks are kept for the running process only, so a task that is saved can be
// opened and deleted again, and nothing is started at logon.
using System;
using System.Collections.Generic;
using System.Diagnostics;

namespace TaskScheduler
{
    [Flags]
    public enum TaskFlags
    {
        RunOnlyIfLoggedOn = 0x2000
    }

    public abstract class Trigger
    {
    }

    public class OnLogonTrigger : Trigger
    {
    }

    public class Task
    {
        internal Task(string name)
        {
            Name = name;
            Triggers = new List<Trigger>();
        }

        public string Name { get; private set; }
        public string ApplicationName { get; set; }
        public string Parameters { get; set; }
        public TaskFlags Flags { get; set; }
        public int IdleWaitMinutes { get; set; }
        public ProcessPriorityClass Priority { get; set; }
        public List<Trigger> Triggers { get; private set; }

        public void SetAccountInformation(string accountName, string password)
        {
        }

        public void Save()
        {
            lock (ScheduledTasks.Saved)
                ScheduledTasks.Saved[Name] = this;
        }

        public void Close()
        {
        }
    }

    public class ScheduledTasks
    {
        internal static readonly Dictionary<string, Task> Saved = new Dictionary<string, Task>(StringComparer.OrdinalIgnoreCase);

        /// <summary>The saved task, or null when there is none of that name.</summary>
        public Task OpenTask(string name)
        {
            lock (Saved)
            {
                Task task;
                return Saved.TryGetValue(name, out task) ? task : null;
            }
        }

        /// <summary>A new task; ArgumentException when one of that name exists.</summary>
        public Task CreateTask(string name)
        {
            if (OpenTask(name) != null)
                throw new ArgumentException("The task exists: " + name);
            return new Task(name);
        }

        public bool DeleteTask(string name)
        {
            lock (Saved)
                return Saved.Remove(name);
        }
    }
}
