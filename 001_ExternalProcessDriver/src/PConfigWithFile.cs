/*
 * Adds a file name, empty by default, to the base configuration sent to the external process.
 */
namespace ExternalProcessDriver
{
    public class PConfigWithFile : PConfiguration
    {
        public string Filename { get; set; } = string.Empty;
    }
}
