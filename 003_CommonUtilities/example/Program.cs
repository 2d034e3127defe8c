/*
 * Runs each part of Common.Utilities once, using the command-line arguments. It opens the single
 * process-wide log, writes a topic, some text and a caught exception to it, and prints the
 * gathered exception summary. It then fills a template, prints a fetched page and uploads a file
 * with a query string and an empty cookie container, and it closes the log last.
 */
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.IO;
using System.Net;
using Common.Utilities;

// Uses the library as a program would: a log, a filled template, a page read and a file upload.
class Program
{
    static int Main(string[] args)
    {
        // Nothing is opened unless exactly four arguments are given; otherwise the program exits
        // with 2.
        if (args.Length != 4)
        {
            Console.Error.WriteLine("usage: CommonUtilities.Example.exe LOG_PATH PAGE_URL UPLOAD_URL FILE_PATH");
            return 2;
        }
        Logfile log = Logfile.create(new StreamWriter(args[0]), true, true, false);
        log.WriteTopic("CommonUtilities example");
        log.Write("Answer: ");
        log.WriteLine("42");
        try
        {
            throw new InvalidOperationException("example failure");
        }
        catch (Exception ex)
        {
            log.exception(ex);
        }
        Console.Write(log.getExceptions());

        Dictionary<string, string> values = new Dictionary<string, string> { { "name", "Ada" }, { "city", "" } };
        // city is empty, so the conditional block is dropped and this prints "Hello Ada!".
        Console.WriteLine(StringUtil.formatString("Hello $name${?city$ from $city$}!", values));

        Console.WriteLine("Page: " + HtmlPage.read(args[1]));
        NameValueCollection query = new NameValueCollection { { "user", "ada" } };
        Console.WriteLine("Upload answer: " + StringUtil.UploadFileEx(args[3], args[2], null, null, query, new CookieContainer()));
        log.manualLogfileClose();
        return 0;
    }
}
