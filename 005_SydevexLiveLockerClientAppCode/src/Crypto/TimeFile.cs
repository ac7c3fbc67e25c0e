/*
 * Stores the offline expiration and last-use timestamps in a single file under the roaming
 * application data folder. The file sits in a subfolder named after Locker._entryAssemblyGuid, so
 * a Locker constructor must have set that value first. The two values are written as
 * invariant-format text joined by '$', then encrypted with DPAPI at machine scope. Deserialize
 * reverses these steps, and a missing file or malformed contents give two nulls.
 */
using System;
using System.Globalization;
using System.IO;
using System.Runtime.InteropServices;
using System.Security.Cryptography;
using System.Text;

namespace Sydevex.LiveLockerClient.AppCode.Crypto
{
    [ComVisible(false)]
    public static class TimeFile
    {
        /// <summary>
        /// Second precision only: fractional seconds are dropped, and parsed values come back with
        /// an unspecified DateTimeKind.
        /// </summary>
        private static readonly string _format = "yyyy-MM-ddTHH:mm:ss";
        private static readonly char _delim = '$';
        /// <summary>
        /// Machine scope means the file decrypts only on the machine that wrote it, but for any
        /// user account on that machine.
        /// </summary>
        private static readonly DataProtectionScope _scope = DataProtectionScope.LocalMachine;

        private static byte[] Entropy
        {
            get { return Encoding.UTF8.GetBytes("ENTROPY_PLACEHOLDER"); }
        }

        internal static void Serialize(DateTime? expiration, DateTime? appLastUse)
        {
            string path = GetTimeFile();
            // A null date becomes an empty string. With no expiration, the plain text is therefore
            // "$" followed by the last-use stamp.
            var comp = expiration.ToTextFormat();
            var use = appLastUse.ToTextFormat();

            //true machine bound protect. Only from this machine
            //can you restore this information
            if (File.Exists(path)) File.Delete(path);
            byte[] val =
                ProtectedData.Protect(
                    Encoding.UTF8.GetBytes(comp + _delim.ToString() + use), Entropy,
                    _scope);
            File.WriteAllBytes(path, val);
        }

        internal static Tuple<DateTime?, DateTime?> Deserialize()
        {
            DateTime? compDate = null;
            DateTime? appLastUse = null;
            string path = GetTimeFile();
            // No file yet means both dates are unknown.
            if (!File.Exists(path))
                return new Tuple<DateTime?, DateTime?>(compDate, appLastUse);
            // ProtectedData.Unprotect throws if the bytes cannot be decrypted, for example when
            // the file comes from another machine. Nothing here catches that, so the exception
            // reaches the caller.
            byte[] val =
                ProtectedData.Unprotect(
                    File.ReadAllBytes(path), Entropy, _scope);
            var timeStamps = Encoding.UTF8.GetString(val).Split(_delim);
            // Text that does not split into exactly two parts is treated as no data.
            if (timeStamps.Length != 2)
                return new Tuple<DateTime?, DateTime?>(compDate, appLastUse);
            // An empty or unparsable part becomes null through ToDateFormat, not an exception.
            compDate = timeStamps[0].ToDateFormat();
            appLastUse = timeStamps[1].ToDateFormat();
            return new Tuple<DateTime?, DateTime?>(compDate, appLastUse);
        }

        private static string GetTimeFile()
        {
            // Path.Combine throws if _entryAssemblyGuid is still null, as it is when only the
            // parameterless Locker constructor has run.
            var dirPath = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData),
                Locker._entryAssemblyGuid);
            if (!Directory.Exists(dirPath))
                Directory.CreateDirectory(dirPath);
            return Path.Combine(dirPath, "record.dll");
        }

        private static string ToTextFormat(this DateTime? date)
        {
            return !date.HasValue ? string.Empty : date.Value.ToString(_format, CultureInfo.InvariantCulture);
        }

        private static DateTime? ToDateFormat(this string value)
        {
            DateTime temp;
            return DateTime.TryParseExact(value, _format, CultureInfo.InvariantCulture, DateTimeStyles.None, out temp)
                ? temp
                : (DateTime?) null;
        }
    }
}
