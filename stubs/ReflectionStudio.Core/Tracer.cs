// Stand-in for the report host's Tracer: the host's error log. Errors go to the trace listeners.
using System;
using System.Diagnostics;

namespace ReflectionStudio.Core.Events
{
    public static class Tracer
    {
        public static void Error(string message, Exception ex)
        {
            Trace.TraceError("{0}: {1}{2}{3}", ex == null ? "" : ex.GetType().Name, ex == null ? "" : ex.Message, Environment.NewLine, message);
        }
    }
}
