namespace Sydevex.Maps.UrlTemplateTiles
{
    using System;
    using System.Collections.Generic;

    /// <summary>
    /// Entry for defining Url Template layer
    /// </summary>
    public class UrlEntry
    {
        #region Static Fields

        /// <summary>
        /// Save file separator
        /// </summary>
        private const char SAVEFILE_LINE_SEPARATOR = ';';

        /// <summary>
        /// Replacement replacements
        /// </summary>
        private static readonly Dictionary<string, string> _replacements = new Dictionary<string, string>
                {
                    { "%7Bz%7D", "{z}" }, { "%7By%7D", "{y}" }, { "%7Bx%7D", "{x}" }
                };

        #endregion Static Fields

        #region Properties

        /// <summary>
        /// Gets or sets an entry name
        /// </summary>
        public string Name { get; set; }

        /// <summary>
        /// Gets or sets a URI template filled with OSM %7B%7D or standard {} tags
        /// </summary>
        public string Template { get; set; }

        #endregion Properties

        #region Constructors

        /// <summary>
        /// Initializes a new instance for the <see cref="UrlEntry/"> class. If the template uri cannot
        /// result in a valid uri, or the name is null or empty an argument exception will be thrown
        /// </summary>
        /// <param name="name">Aliases name of the service.</param>
        /// <param name="template">Uri template for Url Tempalte tiles</param>
        public UrlEntry(string name, string template)
        {
            // Name is checked before template, so an entry with both invalid reports the name
            // error.
            if (!IsNameValid(name))
            {
                throw new ArgumentException("Template name cannot be empty or null", "Name");
            }

            if (!IsUriValid(template))
            {
                throw new ArgumentException("Template uri is invalid. Valid uri must be non-empty and of http or https scheme", "Template");
            }

            // The properties are assigned only after both checks pass, but their public setters
            // can later hold values the constructor would have rejected.
            Name = name;
            Template = template;
        }

        #endregion Constructors

        #region Methods

        /// <summary>
        /// Decodes a string as a UrlEntry
        /// </summary>
        /// <param name="text">Text to be converted</param>
        /// <returns>converted object</returns>
        public static UrlEntry FromString(string text)
        {
            UrlEntry result = null;
            // A name or template that contains ';' gives more than two parts, so such a line is
            // skipped instead of loaded.
            string[] lineParts = text.Split(new char[] { SAVEFILE_LINE_SEPARATOR });
            // Returns null, not an exception, when the line does not have exactly two parts; an
            // empty part still throws from the constructor.
            if (lineParts != null
                && lineParts.Length == 2)
            {
                string name = lineParts[0];
                string template = lineParts[1];
                result = new UrlEntry(name, template);
            }
            return result;
        }

/// <summary>
        /// Check if a string is a valid template URI
        /// </summary>
        /// <param name="uriTemplate">The uri to check</param>
        /// <returns>True if valid</returns>
        public static bool IsUri(string uriTemplate)
        {
            Uri uri;
            // Only absolute URIs pass; a relative template such as "tiles/{z}/{x}/{y}.png" fails
            // before the scheme check.
            if (!Uri.TryCreate(uriTemplate, UriKind.Absolute, out uri))
            {
                return false;
            }
            // Any scheme other than http or https, such as ftp or file, is rejected.
            return uri.Scheme == Uri.UriSchemeHttp || uri.Scheme == Uri.UriSchemeHttps;
        }

        /// <summary>
        /// Check if the name is valid
        /// </summary>
        /// <param name="name">The name to check</param>
        /// <returns>True if valid</returns>
        public static bool IsNameValid(string name)
        {
            return !string.IsNullOrEmpty(name);
        }

        /// <summary>
        /// Check if the uri is valid
        /// </summary>
        /// <param name="template">The uri to check</param>
        /// <returns>True if uri is valid</returns>
        public static bool IsUriValid(string template)
        {
            // The empty check lets a null or empty template fail here before Uri.TryCreate is
            // tried.
            return !string.IsNullOrEmpty(template) && IsUri(template);
        }

        /// <summary>
        /// Encodes the string with the standard {} indicators
        /// </summary>
        /// <param name="uri">The url</param>
        /// <returns>url with substitutions</returns>
        public static string SanitizeUri(string uri)
        {
            // A null input gives back an empty string, not null.
            if (string.IsNullOrEmpty(uri))
            {
                return string.Empty;
            }
            foreach (KeyValuePair<string, string> replacements in _replacements)
            {
                // Matching is case-sensitive, so a lowercase "%7bz%7d" stays as it is.
                if (uri.Contains(replacements.Key))
                {
                    uri = uri.Replace(replacements.Key, replacements.Value);
                }
            }
            return uri;
        }

        /// <summary>
        /// Returns the string encoded representation of the EntryUri object
        /// </summary>
        /// <returns>encoded string</returns>
        public override string ToString()
        {
            // Written as "name;template", the form FromString reads back, as long as neither part
            // contains ';'.
            return string.Join(SAVEFILE_LINE_SEPARATOR.ToString(), new string[] { Name, Template });
        }

        #endregion Methods
    }
}
