namespace Jaltazo.Common.Log
{
    /// <summary>
    /// The shared error log, a file in the user-data folder of the running host.
    /// </summary>
    public class ExceptionLogger : Logger<ExceptionLogger>
    {
        private ExceptionLogger() : base("Exceptions.log")
        {
        }
    }
}
