// Stand-in for the error-report library ExceptionHandling (outside code that can't be had):
// the text of an exception for the error dialog and the log: type, message and stack trace of
// the exception and of each inner exception in turn.
using System;
using System.Text;

namespace ExceptionHandling
{
    public class ExceptionInfo
    {
        private readonly Exception exception;

        public ExceptionInfo(Exception ex)
        {
            exception = ex;
        }

        internal Exception Exception { get { return exception; } }

        public override string ToString()
        {
            var text = new StringBuilder();
            for (Exception ex = exception; ex != null; ex = ex.InnerException)
            {
                if (ex != exception) text.AppendLine().AppendLine("--- Inner exception ---");
                text.AppendLine(ex.GetType().FullName + ": " + ex.Message);
                if (ex.StackTrace != null) text.AppendLine(ex.StackTrace);
            }
            return text.ToString();
        }
    }
}
