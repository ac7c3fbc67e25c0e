/*
 * Declares an internal class with no members, so it carries no state or behaviour.
 */
using System.IO.MemoryMappedFiles;
using System.Timers;
using ExternalProcessDriver.Helpers;

namespace ExternalProcessDriver
{
    internal class NonPersistentMemoryFileDriver
    {
    }
}
