namespace DownloadXDemo
{
    /// <summary>
    /// The proxy of one protocol; Port 0 means none is given, Method is the control's HTTP or FTP
    /// proxy method code.
    /// </summary>
    public class ProxySettings
    {
        public string Host { get; set; }
        public int Port { get; set; }
        public string UserName { get; set; }
        public string Password { get; set; }
        public int Method { get; set; }
    }
}
