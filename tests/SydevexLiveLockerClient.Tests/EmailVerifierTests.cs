/*
 * Checks EmailVerifier.IsValidEmail on ordinary and internationalised addresses, and on malformed,
 * single-label-domain, blank and null input.
 */
using Sydevex.LiveLockerClient.AppCode.Crypto;
using Xunit;

namespace SydevexLiveLockerClient.Tests
{
    public class EmailVerifierTests
    {
        [Theory]
        [InlineData("user@mail.example", true)]
        [InlineData("first.last+tag@sub.mail.example", true)]
        [InlineData("χρήστης@παράδειγμα.ελ", true)] // non-ASCII domain, normalised first
        [InlineData("user@localhost", false)]
        [InlineData("user mail.example", false)]
        [InlineData("us er@mail.example", false)]
        [InlineData("user@@mail.example", false)]
        [InlineData("   ", false)]
        [InlineData(null, false)]
        public void IsValidEmail(string email, bool valid) => Assert.Equal(valid, EmailVerifier.IsValidEmail(email));
    }
}
