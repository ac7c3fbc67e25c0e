/*
 * Returns a fixed user id and password. Each literal is copied character by character into a
 * SecureString and then marshalled back to a managed string through an unmanaged buffer.
 */
using System;
using System.Runtime.InteropServices;
using System.Security;

namespace Sydevex.LiveLockerClient.AppCode.Crypto
{
    static class WcfMessage
    {
        internal static string GetPwd()
        {
            var pwd = new SecureString();
            foreach (var ch in "WCF_PASSWORD_PLACEHOLDER")
                pwd.AppendChar(ch);
            return SecureStringToString(pwd);
        }

        internal static string GetUid()
        {
            var pwd = new SecureString();
            foreach (var ch in "WCF_USER_PLACEHOLDER")
                pwd.AppendChar(ch);
            return SecureStringToString(pwd);
        }

        private static string SecureStringToString(SecureString value)
        {
            var valuePtr = IntPtr.Zero;
            try
            {
                valuePtr = Marshal.SecureStringToGlobalAllocUnicode(value);
                return Marshal.PtrToStringUni(valuePtr);
            }
            finally
            {
                // Runs even when marshalling throws: the unmanaged copy is zeroed and freed. The
                // returned managed string is separate from that buffer.
                Marshal.ZeroFreeGlobalAllocUnicode(valuePtr);
            }
        }
    }
}
