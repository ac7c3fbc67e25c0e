/*
 * Passes a configuration to an external executable through a JSON file on disk instead of shared
 * memory. TransmitToProcess writes the serialized config to message.epd in the driver folder under
 * the temp path. It then runs the executable with that path as its argument, waits for it to exit,
 * and deserializes whatever text the file holds at that point. Every call uses that same fixed
 * path.
 */
using System.IO;
using System.Linq;
using System.Reflection;
using ExternalProcessDriver.Helpers;

namespace ExternalProcessDriver
{
    public class GeoProcessCommunicatiorByFile : IGeoProcessCommunicator
    {
        private static readonly GeoProcessJavaSerializer _serializer = new GeoProcessJavaSerializer();

        public GeoProcessCommunicatiorByFile()
        {
        }

        public T TransmitToProcess<T>(PConfiguration config)
        {
            var json = _serializer.Serialize(config);
            var file = CreateMessageFile(json);

            using (var p = new GeoProcessHandler(config.ProcessFile))
            {
                // GeoProcessHandler returns false only for a null name, so after a normal run the
                // method always goes on to read the file.
                if (!p.ExecuteUsingMMFile(file))
                    return default(T);

                var result = ReceiveMessage(file);
                return _serializer.Deserialize<T>(result);
            }
        }

        public void TransmitMessage(string file, string message)
        {
            WriteInFile(file, message);
        }

        public string ReceiveMessage(string file)
        {
            // A missing file gives null, which Deserialize turns into default(T).
            if (!File.Exists(file)) return null;

            return File.ReadAllText(file);
        }

        public bool TryLocateExternalProcess(string processName, out string processFile)
        {
            processFile = "";
            if (string.IsNullOrEmpty(processName))
                return false;

            var executingAssembly = Assembly.GetExecutingAssembly();
            var directory = Path.GetDirectoryName(executingAssembly.Location);
            // Searches the assembly folder and every subfolder and takes the first match; when
            // nothing matches, processFile is null and File.Exists returns false.
            processFile = Directory.GetFiles(directory, processName + ".exe", SearchOption.AllDirectories).FirstOrDefault();

            return File.Exists(processFile);
        }

        private void WriteInFile(string file, string message)
        {
            if (!File.Exists(file))
                CreateMessageFile(message);

            File.WriteAllText(file, message);
        }

        private string CreateMessageFile(string message)
        {
            var driverDirectory = ProcessDirectory.Directory();
            if (!Directory.Exists(driverDirectory))
                Directory.CreateDirectory(driverDirectory);

            var path = Path.Combine(driverDirectory, "message.epd");
            // Removes any previous message first, so the file holds only this request.
            if (File.Exists(path)) File.Delete(path);

            File.WriteAllText(path, message);

            return path;
        }
    }
}
