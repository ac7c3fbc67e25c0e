/*
 * Wraps a VAT identifier string, stored as given and readable only inside this assembly.
 */
using System.Runtime.InteropServices;

namespace Sydevex.LiveLockerClient.AppCode.Components
{
    [ComVisible(false)]
    public class Vat
    {
        internal string Id { get; }

        public Vat(string vatId)
        {
            Id = vatId;
        }
    }
}
