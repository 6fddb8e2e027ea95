/*
 * Stand-in for the installer helper addinutil.exe that the AlneRio bootstrapper embeds (see README).
 * Only the command the bootstrapper runs is served:
 *   closevisualstudio /processId:N /processNames:a;b;c "/title:T" "/message:M"
 * It answers 0 when none of the named processes runs; otherwise it prints the message and the
 * running ones, and answers 1.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;

static class AddInUtil
{
    static int Main(string[] args)
    {
        if (args.Length == 0 || args[0].ToLowerInvariant() != "closevisualstudio")
        {
            Console.Error.WriteLine("usage: addinutil closevisualstudio /processNames:a;b \"/title:T\" \"/message:M\"");
            return 2;
        }
        string names = "", title = "", message = "";
        foreach (string arg in args)
        {
            if (arg.StartsWith("/processNames:")) names = arg.Substring(14);
            else if (arg.StartsWith("/title:")) title = arg.Substring(7);
            else if (arg.StartsWith("/message:")) message = arg.Substring(9);
        }
        List<string> running = new List<string>();
        foreach (string name in names.Split(new[] { ';' }, StringSplitOptions.RemoveEmptyEntries))
            if (Process.GetProcessesByName(name).Length > 0)
                running.Add(name);
        if (running.Count == 0)
            return 0;
        Console.WriteLine(title + ": " + message);
        foreach (string name in running)
            Console.WriteLine("  " + name);
        return 1;
    }
}
