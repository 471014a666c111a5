/*
 * Exercises the logging library through the file system and a live mail round trip. Each test tags
 * what it writes with the GUID in id, so its assertions find its own lines in the shared daily log
 * even when other tests write there too. The constructor sets the working directory to the test
 * binaries, so the relative array files and the mail folder land there. The error-report test
 * starts a local SMTP sink and answers the feedback dialog from a background thread. It then reads
 * the stored mail back and unpacks the zipped log attached to it.
 */
using System;
using System.Configuration;
using System.Diagnostics;
using System.IO;
using System.Net.Sockets;
using System.Linq;
using System.Threading;
using System.Windows.Forms;
using ICSharpCode.SharpZipLib.Zip;
using IXROREL.Logging;
using MimeKit;
using Xunit;

public class LoggingTests
{
    /// <summary>
    /// xUnit builds a new instance for each test, so every test gets its own id and cannot match
    /// another test's lines.
    /// </summary>
    readonly string id = Guid.NewGuid().ToString("N");

    public LoggingTests()
    {
        // Relative paths used below, such as id + ".csv" and the mail folder, resolve against this
        // folder.
        Directory.SetCurrentDirectory(AppDomain.CurrentDomain.BaseDirectory);
    }

    [Fact]
    public void ForcedLinesAndExceptionChainsGoToTodaysLog()
    {
        // Without the force flag this line is expected to stay out of the log, while the forced
        // line below is written after the date in M-d-yyyy form and two spaces.
        Logger.LogLine("quiet " + id);
        Logger.LogLine("line " + id, true);
        // The inner exception is expected on its own dated line under its full type name, as the
        // check for System.ArgumentException shows.
        Logger.LogLine(new InvalidOperationException("outer " + id, new ArgumentException("inner " + id)));

        string log = File.ReadAllText(Logger.GetTodaysLogFile());
        Assert.DoesNotContain("quiet " + id, log);
        Assert.Contains(DateTime.Now.ToString("M-d-yyyy  ") + "line " + id, log);
        Assert.Contains("InvalidOperationException: outer " + id, log);
        Assert.Contains(DateTime.Now.ToString("M-d-yyyy  ") + "System.ArgumentException: inner " + id, log);
        // Expected true once the forced writes above have created today's file.
        Assert.True(Logger.LogsExists(true));
    }

    [Fact]
    public void NestedScopesLogTheirTimesIndented()
    {
        // The inner scope is disposed first; its line is expected on a new line, indented four
        // spaces under the outer one.
        using (Logger.LogExecutionTime("outer " + id))
        using (Logger.LogExecutionTime("inner " + id))
        {
        }

        string log = File.ReadAllText(Logger.GetTodaysLogFile());
        Assert.Contains("outer " + id + ", time taken: ", log);
        Assert.Contains(Environment.NewLine + "    inner " + id + ", time taken: ", log);

        // a flush inside an open scope keeps that scope's line for its own close
        using (Logger.LogExecutionTime("outer " + id))
        {
            // These two closed scopes put finished lines in the log before the long block starts.
            using (Logger.LogExecutionTime("first " + id))
            using (Logger.LogExecutionTime("done " + id)) { }
            // The 200 nested step scopes inside open and busy are what the test relies on to push
            // a flush while open is still running.
            using (Logger.LogExecutionTime("open " + id))
            using (Logger.LogExecutionTime("busy " + id))
                for (int i = 0; i < 200; i++)
                    using (Logger.LogExecutionTime("step " + i)) { }
        }
        // open sits one level under outer, so its own closing line must still carry the four-space
        // indent.
        Assert.Contains(Environment.NewLine + "    open " + id + ", time taken: ", File.ReadAllText(Logger.GetTodaysLogFile()));
    }

    [Fact]
    public void ArraysReadBackFromTheirFiles()
    {
        // The file goes into a subfolder named by id, and reading it back must keep the original
        // order 3, 1, 2.
        FileHelper.ArrayToFile(Path.Combine(id, "plain.txt"), new[] { 3, 1, 2 });
        Assert.Equal(new[] { 3, 1, 2 }, FileHelper.ArrayFromFile<int>(Path.Combine(id, "plain.txt")));

        // With csv true the name gets ".csv" and values are comma-joined; -2.0 is formatted as
        // "-2", hence the expected text "1.5,-2".
        DebugHelper.ArrayToFile(id, new[] { 1.5, -2.0 }, csv: true, force: true);
        Assert.Equal("1.5,-2", File.ReadAllText(id + ".csv"));
        Assert.Equal(new[] { 1.5, -2.0 }, DebugHelper.ArrayFromFile<double>(id, csv: true));
        DebugHelper.ArrayToFile(id + ".txt", new[] { 4, 5 }, force: true);
        Assert.Equal(new[] { 4, 5 }, DebugHelper.ArrayFromFile<int>(id + ".txt"));

        // Without force the write is expected to do nothing, so no file appears.
        DebugHelper.ArrayToFile(id + ".off", new[] { 6 });
        Assert.False(File.Exists(id + ".off"));
    }

    [Fact]
    public void ErrorReportMailsTheFeedbackAndTodaysLogZipped()
    {
        Logger.LogLine("before the report " + id, true);
        // mailDir is made absolute so the sink process, started with its own argument list, stores
        // mail in the same folder this test reads.
        string port = ConfigurationManager.AppSettings["SmtpPort"], mailDir = Path.GetFullPath("mail-" + id);
        // The SMTP sink on this machine stores each mail it receives in the maildir mailDir.
        using (Process sink = Process.Start(new ProcessStartInfo("/usr/bin/python3", "-m aiosmtpd -n -l 127.0.0.1:" + port + " -c aiosmtpd.handlers.Mailbox " + mailDir) { UseShellExecute = false }))
        {
            try
            {
                // The report is only sent once the sink accepts connections, so a slow sink start
                // does not lose the mail.
                WaitForPort(int.Parse(port));
                // The answering thread starts first so that it is already polling when the submit
                // call opens the input box.
                AnswerFeedbackDialog("It stopped " + id);
                Assert.True(ErrorReporting.SubmitIfAvailable("Tests 1.0", "."));
            }
            finally
            {
                // Killing in finally frees the port even when the submit assertion fails.
                sink.Kill();
            }
        }

        // A maildir stores newly delivered messages under "new"; Single requires exactly one mail.
        MimeMessage mail = MimeMessage.Load(Directory.GetFiles(Path.Combine(mailDir, "new")).Single());
        Assert.Equal("developers@vendor.example", mail.To.Mailboxes.Single().Address);
        Assert.Contains("It stopped " + id, mail.TextBody);
        var zipped = new MemoryStream();
        ((MimePart)mail.Attachments.Single(a => a.ContentDisposition.FileName == "Exception.zip")).Content.DecodeTo(zipped);
        // DecodeTo leaves zipped positioned at its end, so the bytes are rewrapped in a new stream
        // that starts at zero for ZipFile.
        using (var zip = new ZipFile(new MemoryStream(zipped.ToArray())))
        {
            ZipEntry entry = zip.Cast<ZipEntry>().Single();
            // Backslashes are turned into slashes so GetFileName also strips a Windows-style
            // folder on a host that splits only on '/'.
            Assert.Equal(Path.GetFileName(Logger.GetTodaysLogFile().Replace('\\', '/')), entry.Name);
            Assert.Contains("before the report " + id, new StreamReader(zip.GetInputStream(entry)).ReadToEnd());
        }
        // With a null second argument nothing is sent and the call reports false.
        Assert.False(ErrorReporting.SubmitIfAvailable("Tests 1.0", null));
    }

    /// <summary>
    /// Tries up to 101 connections 100 ms apart, about ten seconds; once i reaches 100 the filter
    /// lets the SocketException escape and fail the test.
    /// </summary>
    static void WaitForPort(int port)
    {
        for (int i = 0; ; i++)
        {
            try
            {
                new TcpClient("127.0.0.1", port).Close();
                return;
            }
            catch (SocketException) when (i < 100)
            {
                Thread.Sleep(100);
            }
        }
    }

    // Types the feedback into the InputBox once it opens and presses OK, as the user does.
    static void AnswerFeedbackDialog(string feedback)
    {
        // Polls Application.OpenForms every 100 ms until a form appears, then uses Invoke so the
        // text box and button are touched on the form's own thread. IsBackground keeps the thread
        // from holding the process open if no form ever opens.
        new Thread(() =>
        {
            Form dialog = null;
            while (dialog == null)
            {
                Thread.Sleep(100);
                dialog = Application.OpenForms.Cast<Form>().FirstOrDefault();
            }
            dialog.Invoke((Action)(() =>
            {
                dialog.Controls.OfType<TextBox>().Single().Text = feedback;
                dialog.AcceptButton.PerformClick();
            }));
        }) { IsBackground = true }.Start();
    }
}
