/*
 * Builds the folder under the user's temp path where the file-based communicator writes its
 * message file.
 */
using System.IO;

namespace ExternalProcessDriver.Helpers
{
    public static class ProcessDirectory
    {
        public static string Directory()
        {
            return Path.Combine(Path.GetTempPath(), "GdalExternalDriver");
        }
    }
}
