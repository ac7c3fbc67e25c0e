/*
 * Lets callers send a configuration to an external process and exchange named messages, backed
 * either by memory-mapped files or by disk files.
 */
namespace ExternalProcessDriver
{
    public interface IGeoProcessCommunicator
    {
        T TransmitToProcess<T>(PConfiguration config);
        void TransmitMessage(string mmFilename, string message);
        string ReceiveMessage(string mmFilename);
        bool TryLocateExternalProcess(string processName, out string processFile);
    }
}
