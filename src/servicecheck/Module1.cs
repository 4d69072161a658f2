/*
 * Checks whether the Windows services named in services.txt are running, and mails a timestamped
 * OK/NOK report through a database stored procedure. Main reads each name, passes it to
 * Check_Service and appends one result line to the shared static Resultstring. It then adds an end
 * timestamp and hands the whole string to Sendmail, which reads a connection string from
 * edokaconn.cfg and calls dbo.SP_SendMail. The report is sent whether services pass or fail, and
 * also when reading the file throws.
 */
using System;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.Data;
using System.Data.SqlClient;
using System.Runtime.CompilerServices;

namespace ServiceCheck
{
    [global::Microsoft.VisualBasic.CompilerServices.StandardModule()]
    sealed class Module1
    {
        /// <summary>
        /// Set during static initialization, before Main runs, so the report opens with the start
        /// time as day.month.year and 24-hour time.
        /// </summary>
        static string Resultstring = "Servicechecker Start: " + Strings.Format(DateAndTime.Now, "dd.MM.yyyy HH:mm:ss") + "\r\n\r\n";

        [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.NoOptimization)]
        [STAThread]
        public static void Main()
        {
            string Servicename = null;
            try
            {
                // File number 1 ties together the FileOpen, EOF, Input and FileClose calls. Input
                // reads comma-delimited fields, so a line holding "a,b" is checked as two separate
                // names.
                FileSystem.FileOpen(1, System.AppDomain.CurrentDomain.BaseDirectory + @"\services.txt", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1);
                // Open the file.
                while (!FileSystem.EOF(1))
                    // Loop until end of file.
                {
                    // Input from file.
                    FileSystem.Input(1, ref Servicename);
                    Console.WriteLine("Check:" + Servicename);
                    // Each name adds exactly one report line, tab-separated from its OK or NOK
                    // status.
                    if (Check_Service(Servicename) == false)
                    {
                        Resultstring = Resultstring + Servicename + ":  \tNOK\r\n";
                        Console.WriteLine("NOK");
                    }
                    else
                    {
                        Resultstring = Resultstring + Servicename + ": \tOK\r\n";
                        Console.WriteLine("OK");
                    }
                }
                FileSystem.FileClose(1);
                // Close file.
            }
            catch (Exception ex)
            {
                // Any error while opening or reading ends the loop, so names after that point are
                // not checked. Lines already added stay in the report, followed by the error
                // message.
                ProjectData.SetProjectError(ex);
                // Handle the error. Display the error or display a message indicating that a run-time error occurred while the file was being read.
                Resultstring = Resultstring + "Fehler: " + ex.Message + "\r\n";
                Console.WriteLine("NOK: " + ex.Message);
                FileSystem.FileClose(1);
                ProjectData.ClearProjectError();
            }
            Resultstring = Resultstring + "\r\n\r\nServicechecker Ende: " + Strings.Format(DateAndTime.Now, "dd.MM.yyyy HH:mm:ss");
            // Recipient and report text come from the NOKMail setting and the accumulated
            // Resultstring.
            Sendmail(ServiceCheck.My.MySettingsProperty.Settings.NOKMail, Resultstring);
        }

        /// <summary>
        /// Returns false when the service is Stopped or StopPending, or when creating the
        /// controller or reading its status throws, for example for an unknown service name. Any
        /// other status counts as OK.
        /// </summary>
        public static bool Check_Service(string Servicename)
        {
            bool functionReturnValue;
            try
            {
                functionReturnValue = true;
                using (System.ServiceProcess.ServiceController MyService = new System.ServiceProcess.ServiceController(Servicename))
                    if (MyService.Status.Equals(System.ServiceProcess.ServiceControllerStatus.Stopped) | MyService.Status.Equals(System.ServiceProcess.ServiceControllerStatus.StopPending))
                        return false;
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                Console.WriteLine(ex.Message);
                functionReturnValue = false;
                ProjectData.ClearProjectError();
            }

            return functionReturnValue;
        }

        /// <summary>
        /// Returns true only when opening the connection and running the procedure both succeed.
        /// Errors are written to the console, not rethrown.
        /// </summary>
        public static bool Sendmail(string email, string msg)
        {
            Console.WriteLine("Sendmail");
            bool functionReturnValue;
            // Only the first line of edokaconn.cfg, in the executable's directory, is used as the
            // connection string.
            System.IO.StreamReader MyFile = System.IO.File.OpenText(ApplicationPath() + @"edokaconn.cfg");
            string Connectionstring = MyFile.ReadLine();
            MyFile.Close();

            // Mail versenden über dbo.SP_SendMail
            var Messagebody = msg;
            // The Umgebung setting is appended directly to the subject without a separator.
            var Messagesubject = "EDOKA-Service-Checker" + ServiceCheck.My.MySettingsProperty.Settings.Umgebung;
            var conn = new SqlConnection(Connectionstring);
            var cmd = new SqlCommand();
            cmd.CommandText = "dbo.SP_SendMail";
            cmd.CommandType = CommandType.StoredProcedure;
            cmd.Parameters.Add(new SqlParameter("@email", SqlDbType.VarChar, 255, ParameterDirection.Input, true, 10, 0, "", DataRowVersion.Proposed, email));
            cmd.Parameters.Add(new SqlParameter("@betreff", SqlDbType.VarChar, 255, ParameterDirection.Input, true, 10, 0, "", DataRowVersion.Proposed, Messagesubject));
            // A Size of 1024 on a VarChar input parameter means a longer report is cut to its
            // first 1024 characters when sent.
            cmd.Parameters.Add(new SqlParameter("@meldung", SqlDbType.VarChar, 1024, ParameterDirection.Input, true, 10, 0, "", DataRowVersion.Proposed, Messagebody));
            cmd.Connection = conn;

            functionReturnValue = true;
            try
            {
                conn.Open();
                cmd.ExecuteNonQuery();
                conn.Close();

                Console.WriteLine("Mail gesendet");
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                functionReturnValue = false;
                Console.WriteLine(ex.Message);
                ProjectData.ClearProjectError();
            }
            finally
            {
                // The finally block disposes the command and connection on both paths, including
                // when Open or ExecuteNonQuery throws before Close.
                cmd.Dispose();
                conn.Dispose();
            }
            return functionReturnValue;
        }

        public static string ApplicationPath()
        {
            // Gives the entry assembly's folder with a trailing backslash, so callers append bare
            // file names.
            return System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetEntryAssembly().Location) + @"\";
        }
    }
}
