/*
 * Wraps JavaScriptSerializer for the JSON exchanged with the external process, and rebuilds a
 * configuration as the subclass whose name it carries.
 */
using System.Web.Script.Serialization;

namespace ExternalProcessDriver
{
    public class GeoProcessJavaSerializer
    {
        private static JavaScriptSerializer Serializer
        {
            get
            {
                // Builds a fresh serializer on each access; MaxJsonLength raises the limit to
                // 52,428,800 characters (50 MiB).
                return new JavaScriptSerializer() { MaxJsonLength = 52428800 }; 
            }
        }

        public string Serialize(object array) => Serializer.Serialize(array);

        public T Deserialize<T>(string json)
        {
            // Null or empty text, such as a reply that was never written, gives default(T) instead
            // of a parse attempt.
            if (string.IsNullOrEmpty(json))
                return default(T);
            return Serializer.Deserialize<T>(json);
        }

        public PConfiguration DeserializeToConfig(string mmFileContent)
        {
            // Parses as the base class only to learn MyTypeFullName, then parses the same text
            // again as the named subclass; an unmatched name keeps the base object. Empty content
            // gives null here, so the property check that follows throws.
            PConfiguration config = Deserialize<PConfiguration>(mmFileContent);
            if (config.MyTypeFullName == typeof(PConfigWithFile).FullName) config = Deserialize<PConfigWithFile>(mmFileContent);
            if (config.MyTypeFullName == typeof(PConfigForSamplePoints).FullName) config = Deserialize<PConfigForSamplePoints>(mmFileContent);
            if (config.MyTypeFullName == typeof(PConfigForSampleSection).FullName) config = Deserialize<PConfigForSampleSection>(mmFileContent);
            if (config.MyTypeFullName == typeof(PCConfigForMerge).FullName) config = Deserialize<PCConfigForMerge>(mmFileContent);
            return config;
        }
    }
}
