/*
 * Passes a configuration to an external executable through a named memory-mapped file and reads
 * the answer back from the same mapping. TransmitToProcess serializes the config to JSON, creates
 * a mapping under a fresh GUID name, writes the UTF-8 text, and runs the executable with that name
 * as its argument. After the executable exits, it reads bytes up to the first zero and
 * deserializes them. The using block keeps the mapping alive for the whole run, so the child can
 * open it by name.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.IO.MemoryMappedFiles;
using System.Reflection;
using System.Text;

namespace ExternalProcessDriver
{
    public class GeoProcessCommunicator: IGeoProcessCommunicator
    {
        private static readonly GeoProcessJavaSerializer _serializer = new GeoProcessJavaSerializer();
        private static readonly Encoding _encoding = Encoding.UTF8;
        /// <summary>
        /// Lower bound for the mapping size in bytes (100 MiB); a larger message gets a mapping of
        /// exactly its encoded size.
        /// </summary>
        private static readonly long _minCapacity = 104857600;

        public GeoProcessCommunicator()
        {
        }


        /// <summary>
        /// Transmitts a PConfiguration class to an external process.
        /// Communication is done by using Memory Mapped File to communicate between the processes.
        /// The serialized PConfiguration is written into the memory mapped file, the external process
        /// is started with the name of that file and the result is read back from it afterwards.
        /// </summary>
        /// <param name="config">Configuration which is serialized and passed to the external process</param>
        /// <returns>
        /// The deserialized result read from the memory mapped file, or the default value
        /// if the external process could not be executed
        /// </returns>
        public T TransmitToProcess<T>(PConfiguration config)
        {
            var json = _serializer.Serialize(config);
            // A new GUID gives each call its own mapping name.
            var mmFileName = Guid.NewGuid().ToString();

            using (var mmFile = CreateMMFile(mmFileName, json))
            {
                WriteInMMFile(mmFile, json);
                using (var p = new GeoProcessHandler(config.ProcessFile))
                {
                    // Returns false only for a null name; if the executable writes nothing back,
                    // the text read afterwards is the request JSON itself.
                    if (!p.ExecuteUsingMMFile(mmFileName))
                        return default(T);

                    var result = ReceiveMessage(mmFile);
                    return _serializer.Deserialize<T>(result);
                }
            }
        }

        public void TransmitMessage(string mmFilename, string message)
        {
            // OpenExisting succeeds only while some process still holds a mapping of this name
            // open.
            using (var mmFile = MemoryMappedFile.OpenExisting(mmFilename))
            {
                WriteInMMFile(mmFile, message);
            }
        }

        public string ReceiveMessage(string mmFilename)
        {
            using (var mmFile = MemoryMappedFile.OpenExisting(mmFilename))
            {
                return ReceiveMessage(mmFile);
            }
        }
        
        /// <summary>
        /// Looks only directly beside the running assembly, unlike the recursive search in the
        /// file-based communicator.
        /// </summary>
        public bool TryLocateExternalProcess(string processName, out string processFile)
        {
            processFile = "";
            if (string.IsNullOrEmpty(processName))
                return false;

            var executingAssembly = Assembly.GetExecutingAssembly();
            var directory = Path.GetDirectoryName(executingAssembly.Location);

            processFile = Path.Combine(directory, processName + ".exe");
            return File.Exists(processFile);
        }

        private void WriteInMMFile(MemoryMappedFile mmfile, string message)
        {
            using (var accessor = mmfile.CreateViewAccessor())
            {
                if (!accessor.CanWrite) return;

                // A null message is written as an empty one.
                var bytes = _encoding.GetBytes(message ?? "");
                accessor.WriteArray(0, bytes, 0, bytes.Length);

                // Worked example: "abc" encodes to 3 bytes, so an 8-byte zero double is written at
                // offsets 3 to 10 and marks the end for ReadMessageFromAccessor. When the message
                // fills the whole view, no terminator is written.
                long encoded = CalculateMessageCapacity(message);
                if (encoded < accessor.Capacity)
                {
                    var dbls = new double[1];
                    accessor.WriteArray(encoded, dbls, 0, dbls.Length);
                }
            }
        }

        private string ReceiveMessage(MemoryMappedFile mmFile)
        {
            if (mmFile == null) return null;

            string str = "";
            using (var accessor = mmFile.CreateViewAccessor())
            {
                str = ReadMessageFromAccessor(accessor);
            }

            return str;
        }

        private string ReadMessageFromAccessor(MemoryMappedViewAccessor accessor)
        {
            if (!accessor.CanRead)
                return "";

            byte b;
            int i = 0;
            var bytes = new List<byte>();
            // Reads byte by byte until a zero byte or the end of the view. A zero byte inside the
            // text would cut the message short; UTF-8 only produces one for the NUL character.
            do
            {
                b = accessor.ReadByte(i);
                if (b != 0) bytes.Add(b);
                i++;
            } while (b != 0 && i < accessor.Capacity);

            string data = _encoding.GetString(bytes.ToArray());
            return data;
        }

        private long CalculateMessageCapacity(string message) => _encoding.GetByteCount(message ?? "");

        /// <summary>
        /// Worked example: a 2 KB message still gets a 100 MiB mapping, while a 150 MiB message
        /// gets exactly its own byte count.
        /// </summary>
        private long CalculateMMFileCapacity(string message)
        {
            long capacity = CalculateMessageCapacity(message);
            return Math.Max(_minCapacity, capacity);
        }

        private MemoryMappedFile CreateMMFile(string mmFilename, string message)
        {
            var capacity = CalculateMMFileCapacity(message);
            return MemoryMappedFile.CreateNew(mmFilename, capacity);
        }
    }
}
