/*
 * Base configuration serialized to the external process; each instance records its runtime type
 * name, so DeserializeToConfig can rebuild the matching subclass.
 */
namespace ExternalProcessDriver
{
    public class PConfiguration
    {
        public string MyTypeFullName { get; set; } = string.Empty;
        public PConfiguration() => this.MyTypeFullName = this.GetType().FullName;
        public string ProcessFile { get; set; } = string.Empty;
        public string MethodName { get; set; } = string.Empty;
    }
}
