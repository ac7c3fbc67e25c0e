using System;
using System.Diagnostics;
using System.IO;
using System.IO.MemoryMappedFiles;

namespace ExternalProcessDriver
{
    /// <summary>
    /// Runs the external executable and waits for it; disposing kills the process it started, if
    /// that still runs.
    /// </summary>
    internal class GeoProcessHandler: IDisposable
    {
        private readonly string _filename;
        private int _processId = -1;

        /// <summary>
        /// Initializes a new instance of the <see cref="GeoProcessHandler" /> class.
        /// </summary>
        /// <param name="filename">The filename.</param>
        internal GeoProcessHandler(string filename)
        {
            if (string.IsNullOrWhiteSpace(filename))
                throw new ArgumentException("'filename' cannot be null or whitespace.", nameof(filename));
            _filename = filename;

        }

        /// <summary>
        /// Performs application-defined tasks associated with freeing, releasing, or resetting unmanaged resources.
        /// </summary>
        public void Dispose()
        {
            //Kill the instance of this driver that this handler started, not another job's
            var processName = Path.GetFileNameWithoutExtension(_filename);
            foreach (var p in Process.GetProcessesByName(processName))
            {
                if (p.Id == _processId) p.Kill();
            }
        }

        /// <summary>
        /// Executes the defined external driver by using the MemoryMappedFilename 
        /// </summary>
        internal bool ExecuteUsingMMFile(string inputMMFilename)
        {
            if(inputMMFilename == null) return false;

            // Kills an instance that this handler started earlier; other jobs' instances run on.
            Dispose();
            using (var process = CreateProcess(inputMMFilename))
            {
                process.Start();
                _processId = process.Id;
                // Waits with no timeout; a hung external process blocks the caller forever. Exit
                // code is ignored.
                process.WaitForExit();
                return true;
            }
        }

        /// <summary>
        /// Creates the process.
        /// </summary>
        /// <param name="arguments">The arguments.</param>
        private Process CreateProcess(string arguments = "") => new Process
        {
            StartInfo = new ProcessStartInfo
            {
                FileName = this._filename,
                UseShellExecute = true,
                WindowStyle = ProcessWindowStyle.Hidden,
                Arguments = string.IsNullOrEmpty(arguments) ? arguments : "\"" + arguments + "\"",
                WorkingDirectory = Path.GetDirectoryName(_filename)
            }
        };

        /// <summary>
        /// Reads the errors.
        /// </summary>
        /// <param name="p">The p.</param>
        private string ReadErrors(Process p)
        {
            string error = "";
            // StandardError is only available when redirected, which CreateProcess does not set
            // up.
            using (StreamReader reader = p.StandardError)
            {
                error = reader.ReadToEnd();
            }

            return error;
        }
    }
}
