using System.Globalization;
using System.Text.RegularExpressions;

namespace Sydevex.LiveLockerClient.AppCode.Crypto
{
    static class EmailVerifier
    {
        internal static bool IsValidEmail(string email)
        {
            if (string.IsNullOrWhiteSpace(email))
                return false;

            try
            {
                // Normalize the domain
                email = Regex.Replace(email, @"(@)(.+)$",
                    (match) =>
                    {
                        var mapping = new IdnMapping();

                        // GetAscii throws on a domain that is not a valid IDN name, and the catch
                        // below turns that into false.
                        var domainName = mapping.GetAscii(match.Groups[2].Value);

                        return match.Groups[1].Value + domainName;
                    },
                    RegexOptions.None);
            }
            catch
            {
                return false;
            }

            try
            {
                return Regex.IsMatch(email,
                    @"^[^@\s]+@[^@\s]+\.[^@\s]+$",
                    RegexOptions.IgnoreCase);
            }
            catch
            {
                return false;
            }
        }
    }
}
