/*
 * Drives the Logfile against a temp file through writing, exception gathering, string mode and
 * closing, then checks the file's text.
 */
using System;
using System.IO;
using Common.Utilities;
using Xunit;

public class LogfileTests
{
    // Logfile is one per process, so its whole use runs in this one test.
    [Fact]
    public void LogfileWritesHeaderLinesExceptionsAndCloses()
    {
        string path = Path.GetTempFileName();
        Logfile log = Logfile.create(new StreamWriter(path), true, true, false);
        Assert.Same(log, Logfile.instance());

        log.Write("Answer: ");
        log.WriteLine("42");
        log.exception(new InvalidOperationException("boom"));
        // getExceptions returns the gathered summary once and clears it, so the second call gives
        // null.
        Assert.Equal("Exceptions occured: \n0: boom InvalidOperationException\n", log.getExceptions());
        Assert.Null(log.getExceptions());

        log.enableStringMode();
        log.WriteLine("kept aside");
        // In string mode, lines go to a buffer that disableStringMode returns instead of to the
        // file, hence the later DoesNotContain.
        Assert.Equal("kept aside\n", log.disableStringMode());

        log.manualLogfileClose();
        Assert.False(log.isEnabled());

        string text = File.ReadAllText(path);
        Assert.Contains("Logfile Properties: flushEachLine=True timestamp=False", text);
        // The Write and WriteLine pieces end up on one line of the file.
        Assert.Contains(" Answer: 42 ", text);
        Assert.Contains("System.InvalidOperationException: boom", text);
        Assert.DoesNotContain("kept aside", text);
        Assert.Contains("Manual Logfile Close", text);
    }
}
