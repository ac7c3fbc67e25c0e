namespace Sydevex.Maps.UrlTemplateTiles.Factory
{
    using System.Net;

    /// <summary>
    /// Makes the proxy that tile requests go through
    /// </summary>
    public static class WebProxyFactory
    {
        /// <summary>
        /// A proxy at address:port, with the user's credentials when a user name is given
        /// </summary>
        /// <param name="address">Proxy host name or address</param>
        /// <param name="port">Proxy port</param>
        /// <param name="username">User name; empty for none</param>
        /// <param name="password">Password</param>
        /// <returns>The proxy</returns>
        public static WebProxy Create(string address, int port, string username, string password)
        {
            var proxy = new WebProxy(address, port);
            if (!string.IsNullOrEmpty(username))
                proxy.Credentials = new NetworkCredential(username, password);
            return proxy;
        }
    }
}
