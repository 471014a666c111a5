/*
 * Exercises logging, timing, array files and error reporting, with all paths relative to the
 * program's folder. For the error report it starts an SMTP sink in a child process and waits until
 * the sink accepts connections. It then arms a thread that fills in the report dialog, submits the
 * report, kills the sink and prints chosen lines of the newest mail stored.
 */
using System;
using System.Configuration;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Net.Sockets;
using System.Threading;
using System.Windows.Forms;
using IXROREL.Logging;

namespace Examples
{
    // The logging library (005). Its files go to the program's folder. The error report is mailed to
    // the SMTP sink aiosmtpd (Debian package python3-aiosmtpd), started here on the host and port of
    // Examples.exe.config, which keeps each mail in the maildir "mail"; the example types the feedback
    // into the report's dialog as the user would.
    static class LoggingExample
    {
        public static void Run()
        {
            Directory.SetCurrentDirectory(AppDomain.CurrentDomain.BaseDirectory);
            Logger.LogLine("Example started", true);
            Logger.LogLine(new InvalidOperationException("Measurement failed", new TimeoutException("No answer from the instrument")));
            // The inner blocks are disposed before the outer one, so Acquire and Analyse are timed
            // inside Measurement.
            using (Logger.LogExecutionTime("Measurement"))
            {
                using (Logger.LogExecutionTime("Acquire"))
                    Thread.Sleep(20);
                using (Logger.LogExecutionTime("Analyse"))
                    Thread.Sleep(10);
            }
            Console.WriteLine("today's log " + Logger.GetTodaysLogFile() + ", logged today: " + Logger.LogsExists() + ", ends with:");
            // Reverse, Take(4), Reverse keeps the last four lines in file order.
            foreach (string line in File.ReadAllLines(Logger.GetTodaysLogFile()).Reverse().Take(4).Reverse())
                Console.WriteLine("  " + line);

            FileHelper.ArrayToFile(Path.Combine("arrays", "rates.txt"), new[] { 1.25, 10.3125, 25.78125 });
            Console.WriteLine("FileHelper read back: " + string.Join(" ", FileHelper.ArrayFromFile<double>(Path.Combine("arrays", "rates.txt"))));
            // The file is written as lanes with csv: true and then read as lanes.csv, so this
            // relies on the name getting that extension.
            DebugHelper.ArrayToFile("lanes", new[] { 0, 1, 2, 3 }, csv: true, force: true);
            Console.WriteLine("DebugHelper lanes.csv holds \"" + File.ReadAllText("lanes.csv") + "\", read back: " + string.Join(" ", DebugHelper.ArrayFromFile<int>("lanes", csv: true)));
            DebugHelper.ArrayToFile("lanes.txt", new[] { 4, 5, 6 }, force: true);
            Console.WriteLine("DebugHelper lanes.txt read back: " + string.Join(" ", DebugHelper.ArrayFromFile<int>("lanes.txt")));

            string host = ConfigurationManager.AppSettings["SmtpHost"], port = ConfigurationManager.AppSettings["SmtpPort"];
            string mailDir = Path.GetFullPath("mail");
            using (Process sink = Process.Start(new ProcessStartInfo("/usr/bin/python3", "-m aiosmtpd -n -l " + host + ":" + port + " -c aiosmtpd.handlers.Mailbox " + mailDir) { UseShellExecute = false }))
            {
                try
                {
                    // Polls at most 100 times, 100 ms apart (about 10 s), and then goes on whether
                    // or not the port answers.
                    for (int i = 0; !Listens(host, int.Parse(port)) && i < 100; i++)
                        Thread.Sleep(100);
                    // The thread is armed before the submit call, so it is already watching for
                    // the dialog.
                    TypeFeedbackWhenAsked("The measurement stopped with a timeout.");
                    Console.WriteLine("error report sent to " + host + ":" + port + ": " + ErrorReporting.SubmitIfAvailable("Examples 1.0", "."));
                }
                finally
                {
                    // Kill also runs when submitting throws, so the sink process is stopped in
                    // that case too.
                    sink.Kill();
                }
            }
            // Takes the newest file in mail/new by write time; Last throws
            // InvalidOperationException if the sink stored nothing.
            FileInfo mail = new DirectoryInfo(Path.Combine(mailDir, "new")).GetFiles().OrderBy(f => f.LastWriteTime).Last();
            Console.WriteLine("mail received by the sink: " + mail.FullName);
            foreach (string line in File.ReadAllLines(mail.FullName).Where(l => l.StartsWith("To:") || l.StartsWith("Subject:") || l.Contains("The measurement") || l.Contains("filename=")))
                Console.WriteLine("  " + line);
        }

        static bool Listens(string host, int port)
        {
            try
            {
                // The constructor connects. A refused connection raises SocketException, which
                // counts as not listening yet; other exceptions propagate.
                new TcpClient(host, port).Close();
                return true;
            }
            catch (SocketException)
            {
                return false;
            }
        }

        static void TypeFeedbackWhenAsked(string feedback)
        {
            new Thread(() =>
            {
                Form dialog;
                // Waits for the first open form, checking every 100 ms; IsBackground lets the
                // process end if no form ever appears.
                while ((dialog = Application.OpenForms.Cast<Form>().FirstOrDefault()) == null)
                    Thread.Sleep(100);
                // Invoke runs the edits on the dialog's own UI thread, and Single throws unless
                // the form has exactly one TextBox.
                dialog.Invoke((Action)(() =>
                {
                    dialog.Controls.OfType<TextBox>().Single().Text = feedback;
                    dialog.AcceptButton.PerformClick();
                }));
            }) { IsBackground = true }.Start();
        }
    }
}
