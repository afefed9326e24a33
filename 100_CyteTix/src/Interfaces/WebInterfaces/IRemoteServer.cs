namespace CyteTix.Interfaces.WebInterfaces
{
    /// <summary>
    /// Connection settings for a remote server: address, port, user name and password.
    /// </summary>
    public interface IRemoteServer
    {
        string Server { get; set; }

        string Username { get; set; }

        string Password { get; set; }

        int Port { get; set; }
    }
}
