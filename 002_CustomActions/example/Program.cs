// The setup's part, as a setup would take it: runs the custom action Installer1 with the given
// parameters. Usage: Example install|uninstall [/key=value ...]
using System;
using System.Collections;
using System.Configuration.Install;
using CustomActions;

static class Program
{
    static int Main(string[] args)
    {
        // Context has to be set before Install or Uninstall runs, because the parameters parsed
        // below are stored in it.
        var installer = new Installer1 { Context = new InstallContext() };
        for (int i = 1; i < args.Length; i++)
        {
            // Leading slashes are dropped and only the first '=' splits, so "/dir=a=b" gives key
            // "dir" and value "a=b", and a bare "/quiet" gets an empty value.
            string[] pair = args[i].TrimStart('/').Split(new[] { '=' }, 2);
            installer.Context.Parameters[pair[0]] = pair.Length > 1 ? pair[1] : "";
        }
        try
        {
            // Verbs match exactly, so "Install" falls through to the usage message.
            if (args.Length > 0 && args[0] == "install")
                installer.Install(new Hashtable());
            else if (args.Length > 0 && args[0] == "uninstall")
                installer.Uninstall(new Hashtable());
            else
            {
                Console.Error.WriteLine("Usage: Example install|uninstall [/key=value ...]");
                return 2;
            }
            Console.WriteLine(args[0] + " succeeded");
            return 0;
        }
        catch (InstallException e)
        {
            Console.WriteLine(args[0] + " failed: " + e.Message);
            // Exit codes are 0 for success, 1 for a failed action and 2 for bad usage; other
            // exceptions are not caught here.
            return 1;
        }
    }
}
