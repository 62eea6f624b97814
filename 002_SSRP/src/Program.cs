using System;
using System.Diagnostics;
using System.IO;
using System.Threading;

namespace SSRP
{
    class Program
    {
        static void Main(string[] args)
        {
            // Path to the folder where the batch files are located
            string batchFolder = @"C:\ProgramData\LormeNixTS\";

            // Individual batch file paths
            string listBatch = Path.Combine(batchFolder, "ListRP.bat");
            string deBatch = Path.Combine(batchFolder, "DeRP.bat");
            string createBatch = Path.Combine(batchFolder, "CreateRP.bat");

            try
            {
                // Check each batch file exists before executing
                if (!File.Exists(listBatch))
                {
                    Console.WriteLine("ListRP.bat not found.");
                    return;
                }
                if (!File.Exists(deBatch))
                {
                    Console.WriteLine("DeRP.bat not found.");
                    return;
                }
                if (!File.Exists(createBatch))
                {
                    Console.WriteLine("CreateRP.bat not found.");
                    return;
                }

                // Execute each batch file in sequence
                RunBatch(listBatch);

                // DeRP.bat needs its blocking helper process terminated
                RunBatchThenKillSysRstPnt(deBatch);

                // This runs only after the delete step has fully exited, so creation never
                // overlaps deletion.
                RunBatch(createBatch);

                // Exit the application after completing all batch processes
                Environment.Exit(0);
            }
            catch (Exception ex)
            {
                // A failure to start any script lands here, and the scripts after it are skipped.
                Console.WriteLine("Error: " + ex.Message);
            }
        }

        /// <summary>
        /// Executes a batch file and waits for it to complete.
        /// </summary>
        /// <param name="batchFile">Path to the batch file.</param>
        private static void RunBatch(string batchFile)
        {
            ProcessStartInfo psi = new ProcessStartInfo();
            psi.FileName = "cmd.exe";
            // The quotes keep a path with spaces as one argument. /c makes cmd exit when the
            // script ends, which lets WaitForExit return.
            psi.Arguments = "/c \"" + batchFile + "\"";
            // CreateNoWindow only takes effect when UseShellExecute is false.
            psi.UseShellExecute = false;
            psi.CreateNoWindow = true; // Hides the batch window
            psi.WorkingDirectory = Path.GetDirectoryName(batchFile);

            using (Process process = Process.Start(psi))
            {
                // Process.Start can return null instead of throwing, so only wait on a real
                // process.
                if (process != null)
                {
                    process.WaitForExit();
                }
            }
        }

        /// <summary>
        /// Executes a batch file, waits 60 seconds, then forcefully terminates SysRstPnt.exe.
        /// </summary>
        /// <param name="batchFile">Path to the batch file.</param>
        private static void RunBatchThenKillSysRstPnt(string batchFile)
        {
            ProcessStartInfo psi = new ProcessStartInfo();
            psi.FileName = "cmd.exe";
            psi.Arguments = "/c \"" + batchFile + "\"";
            psi.UseShellExecute = false;
            psi.CreateNoWindow = true;
            psi.WorkingDirectory = Path.GetDirectoryName(batchFile);

            using (Process p = Process.Start(psi))
            {
                if (p != null)
                {
                    // Allow the batch file 60 seconds to run before forcing termination
                    Thread.Sleep(60000);

                    try
                    {
                        // Build the command to forcefully kill SysRstPnt.exe
                        ProcessStartInfo killPsi = new ProcessStartInfo();
                        killPsi.FileName = "taskkill.exe";
                        killPsi.Arguments = "/F /IM SysRstPnt.exe";
                        killPsi.UseShellExecute = false;
                        killPsi.CreateNoWindow = true;

                        using (Process kp = Process.Start(killPsi))
                        {
                            if (kp != null)
                            {
                                // Let taskkill finish before waiting on the batch, so the helper
                                // is gone by then.
                                kp.WaitForExit();
                            }
                        }
                        Console.WriteLine("SysRstPnt.exe was terminated.");
                    }
                    catch (Exception ex)
                    {
                        Console.WriteLine("Failed to terminate SysRstPnt.exe: " + ex.Message);
                    }

                    // Wait for the parent DeRP.bat batch process to exit
                    p.WaitForExit();
                }
            }
        }
    }
}
