// Stand-in for the compile-time reference of the framework's System.ServiceProcess, for the services (002, 046, 047):
// its ServiceBase without the service controller, so that the controller comes from the stand-in
// (System.ServiceProcess.Stub) and both can be named in one program. Nothing copies this assembly: at run time its
// name and key bind the services to Mono's own System.ServiceProcess, whose ServiceBase mono-service runs.
using System.ComponentModel;

[assembly: System.Reflection.AssemblyVersion("4.0.0.0")]

namespace System.ServiceProcess
{
    public class ServiceBase : Component
    {
        public ServiceBase() => throw null;
        public string ServiceName { get => throw null; set => throw null; }
        public bool CanStop { get => throw null; set => throw null; }
        public bool CanShutdown { get => throw null; set => throw null; }
        public bool CanPauseAndContinue { get => throw null; set => throw null; }
        public bool AutoLog { get => throw null; set => throw null; }
        protected virtual void OnStart(string[] args) => throw null;
        protected virtual void OnStop() => throw null;
        protected virtual void OnPause() => throw null;
        protected virtual void OnContinue() => throw null;
        protected virtual void OnShutdown() => throw null;
        protected override void Dispose(bool disposing) => throw null;
        public void Stop() => throw null;
        public static void Run(ServiceBase service) => throw null;
        public static void Run(ServiceBase[] services) => throw null;
    }
}
