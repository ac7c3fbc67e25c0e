/*
 * Holds an application id and version number, set once in the constructor and readable only inside
 * this assembly.
 */
using System.Runtime.InteropServices;

namespace Sydevex.LiveLockerClient.AppCode.Components
{
    [ComVisible(false)]
    public class ApplicationInfo
    {
        internal int Id { get; }
        internal int Version { get; }

        public ApplicationInfo(int appId, int appVer)
        {
            Id = appId;
            Version = appVer;
        }
    }
}
