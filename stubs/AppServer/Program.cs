// Stand-in for the application server (a program of its own, not to be had here). A console
// program on a loopback port that takes SocketPlus connections and answers each RemoteRequest
// on the connection it came from:
//  - a request carrying a LoginToken is a login: the token comes back Authenticated, with a new
//    session ID, when its user name and password are the ones this server was started with;
//  - Save, Retrieve_Light/Retrieve_Deep and Delete work on an in-memory store by the request's
//    type and key (PrimaryKey, else the object's PrimaryKeyString);
//  - every other request comes back as it was, with its completion time set.
//
//   AppServer.exe <address> <port|0> <user> <password>
using System;
using System.Collections.Concurrent;
using System.Net;
using System.Net.Sockets;
using System.Threading;
using SocketServices;

class AppServer
{
    static string User, Password;
    static readonly ConcurrentDictionary<string, object> Store = new ConcurrentDictionary<string, object>();

    static void Main(string[] args)
    {
        User = args[2];
        Password = args[3];
        var listener = new TcpListener(IPAddress.Parse(args[0]), int.Parse(args[1]));
        listener.Start();
        Console.WriteLine("AppServer listening on " + listener.LocalEndpoint);
        while (true)
        {
            Socket accepted = listener.AcceptSocket();
            SocketPlus connection = null;
            var ready = new ManualResetEventSlim();
            SocketPlus.delPassRequest handler = rr => { ready.Wait(); Answer(connection, rr); };
            connection = new SocketPlus(accepted, ref handler);
            ready.Set();
        }
    }

    static void Answer(SocketPlus connection, RemoteRequest rr)
    {
        var token = rr.TransferObject as LoginToken;
        if (token != null)
        {
            token.Authenticated = token.UserName == User && token.Password == Password;
            token.SessionID = token.Authenticated ? Guid.NewGuid().ToString() : "";
            Console.WriteLine("login " + token.UserName + (token.Authenticated ? " accepted" : " refused"));
        }
        else
        {
            var item = rr.TransferObject as ALBEDEX.ObjectBase;
            string key = (rr.StrongType == null ? "" : rr.StrongType.FullName) + "|"
                + (string.IsNullOrEmpty(rr.PrimaryKey) && item != null ? item.PrimaryKeyString() : rr.PrimaryKey);
            object stored;
            switch (rr.Command)
            {
                case RemoteRequest.enumCommand.Save:
                    Store[key] = rr.TransferObject;
                    break;
                case RemoteRequest.enumCommand.Retrieve_Light:
                case RemoteRequest.enumCommand.Retrieve_Deep:
                    rr.TransferObject = Store.TryGetValue(key, out stored) ? stored : null;
                    break;
                case RemoteRequest.enumCommand.Delete:
                    Store.TryRemove(key, out stored);
                    break;
            }
            Console.WriteLine(rr.Command + " " + key);
        }
        rr.SetCompleteTime();
        connection.Send_Sync(rr);
    }
}
