/*
 * Wraps a serial number string, stored unchanged and readable only inside this assembly.
 */
using System.Runtime.InteropServices;

namespace Sydevex.LiveLockerClient.AppCode.Components
{
    [ComVisible(false)]
    public class SerialNumber
    {
        internal string Number { get; }

        public SerialNumber(string sn)
        {
            Number = sn;
        }
    }
}
