// Stand-in for the Windows service controller (System.ServiceProcess.ServiceController), which Mono lacks: service states and the wait timeout error.
namespace System.ServiceProcess
{
    public enum ServiceControllerStatus
    {
        Stopped = 1,
        StartPending = 2,
        StopPending = 3,
        Running = 4,
        ContinuePending = 5,
        PausePending = 6,
        Paused = 7
    }

    public class TimeoutException : SystemException
    {
        public TimeoutException() : base("Time out has expired and the operation has not been completed.") { }
        public TimeoutException(string message) : base(message) { }
    }
}
