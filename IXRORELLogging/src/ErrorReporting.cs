/*
 * Builds a feedback report and emails it to the fixed recipient list. The user types feedback into
 * a blocking input box, and the user name, machine name, host name and every resolved IP address
 * are appended to it. Today's log file from Logger is copied into a freshly recreated "Exception"
 * folder, which is zipped and attached. SMTP settings come from appSettings with built-in
 * fallbacks. Any exception at any step is caught, and the method reports it as false instead of
 * throwing.
 */
using ICSharpCode.SharpZipLib.Zip;
using Microsoft.VisualBasic;
using System;
using System.Configuration;
using System.Net;
using System.Net.Mail;
using System.Text;

namespace IXROREL.Logging
{
    public static class ErrorReporting
    {
        #region Constants and Fields

        private const String from = "error.reports@reporting.example";
        private static readonly string[] recipients = new string[] { "developers@vendor.example" };
        #endregion
        #region Methods

        /// <summary>
        /// asks the user for feedback, zips a copy of today's log file and attempts to send both to the associated developers
        /// </summary>
        /// <param name="FolderPath">nothing is sent when this is null</param>
        /// <returns>true if the report was sent and false if FolderPath is null or the report could not be submitted</returns>
        public static Boolean SubmitIfAvailable(String appNameAndRevision, String FolderPath, Boolean exceptionsOnly = false)
        {
            if (FolderPath != null)
            {
                try
                {
                    // The mail server comes from the program's configuration file (appSettings), with
                    // these values as defaults.
                    var settings = ConfigurationManager.AppSettings;
                    // Port and EnableSsl go through int.Parse and bool.Parse, so a malformed
                    // setting such as "abc" throws here, before the user is prompted, and the
                    // method returns false.
                    var smtp = new SmtpClient
                    {
                        Host = settings["SmtpHost"] ?? "smtp.gmail.com",
                        Port = int.Parse(settings["SmtpPort"] ?? "587"),
                        EnableSsl = bool.Parse(settings["SmtpEnableSsl"] ?? "true"),
                        UseDefaultCredentials = false,
                        Credentials = new NetworkCredential(settings["SmtpUserName"] ?? from, settings["SmtpPassword"] ?? "<smtp-password>")
                    };

                    String subject = "Exception " + DateTime.Now.ToString("M-d-yyyy");

                    var body = new StringBuilder();

                    body.AppendLine();
                    body.AppendLine();
                    // Execution stops here until the user closes the dialog, so this method must
                    // run where a UI prompt is acceptable.
                    body.Append(Interaction.InputBox("Kindly enter your feedback below and describe if there's any issue you are facing. Include your email address.",
                                 "Feedback Report", "Type feedback here", -1, -1));
                    body.AppendLine();
                    body.AppendLine();
                    body.AppendLine("Current Logged UserName: " + System.Environment.UserName);
                    body.AppendLine("Local Machine Name: " + System.Environment.MachineName);
                    var hostName = System.Net.Dns.GetHostName();
                    body.AppendLine("Local Machine Name: " + hostName);
                    // Each resolved address gets its own numbered line, so a host with two
                    // addresses adds "IP Address 0" and "IP Address 1".
                    var addresses = System.Net.Dns.GetHostEntry(hostName).AddressList;
                    for (var i = 0; i < addresses.Length; i++)
                    {
                        body.AppendLine($"IP Address {i}: {addresses[i].ToString()}");
                    }
                    // The folder path is relative, so both the folder and the zip land in the
                    // process's current directory. Deleting the folder first leaves only today's
                    // copied log in the zip, not files from an earlier report.
                    string folder = "Exception";
                    if (System.IO.Directory.Exists(folder))
                        System.IO.Directory.Delete(folder, true);
                    System.IO.Directory.CreateDirectory(folder);
                    // If nothing has been logged today, the log file does not exist, the copy
                    // throws, and no report is sent.
                    System.IO.File.Copy(Logger.GetTodaysLogFile(), System.IO.Path.Combine(folder, System.IO.Path.GetFileName(Logger.GetTodaysLogFile())));
                    var zip = new FastZip();
                    zip.CreateZip(folder + ".zip", folder, true, null);

                    // The first recipient goes into the constructor and the loop adds any others.
                    // With a single recipient the loop body never runs.
                    using (var message = new MailMessage(from, recipients[0], subject, body.ToString()))
                    {
                        for (int i = 1; i < recipients.Length; i++)
                            message.To.Add(recipients[i]);
                        message.Attachments.Add(new Attachment(folder + ".zip"));

                        smtp.Send(message);
                    }

                    return true;
                }
                catch
                {
                    // Failures in settings parsing, DNS lookup, file copying, zipping or sending
                    // all end here.
                    return false;
                }
            }
            else
            {
                return false;
            }
        }

        #endregion
    }
}
