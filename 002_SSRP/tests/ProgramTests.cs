/*
 * Runs the built SSRP.exe under Mono as a child process and checks what it prints and its exit
 * code. xUnit makes a new instance for each test, so each test gets its own empty temporary folder
 * to use as the working directory. LayOutSuite fills that folder with a shell script from the
 * stubs directory. Run starts the program with a chosen PATH, stores the exit code in a field for
 * the test to assert on, and returns the output.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;
using Xunit;

namespace SSRP.Tests
{
    public class ProgramTests
    {
        private static readonly string Stubs = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../../stubs"));
        /// <summary>
        /// Uses a Unix ':' separator and puts the stubs first, so commands in the stubs directory
        /// are found before any system command with the same name.
        /// </summary>
        private static readonly string PathWithStubs = Stubs + ":" + Environment.GetEnvironmentVariable("PATH");

        private readonly string folder = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName());
        private readonly string suite;
        private int exitCode;

        public ProgramTests()
        {
            Directory.CreateDirectory(folder);
            // On Unix this string is not rooted and its backslashes are ordinary characters, so
            // the result is a single entry directly inside folder.
            suite = Path.Combine(folder, @"C:\ProgramData\LormeNixTS");
        }

        // Lays out the stand-in suite in the test's folder, as the README's start command does.
        private void LayOutSuite()
        {
            using (Process process = Process.Start("sh", "\"" + Stubs + "/lay-out-suite\" \"" + folder + "\""))
            {
                process.WaitForExit();
            }
        }

        // Starts the built SSRP.exe under Mono in the test's folder with the given PATH and returns
        // what it printed.
        private string Run(string path)
        {
            ProcessStartInfo psi = new ProcessStartInfo("mono", "\"" + Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SSRP.exe") + "\"");
            psi.WorkingDirectory = folder;
            psi.UseShellExecute = false;
            psi.RedirectStandardOutput = true;
            psi.EnvironmentVariables["PATH"] = path;
            using (Process process = Process.Start(psi))
            {
                // Reading all output before waiting keeps the child from blocking on a full pipe.
                string output = process.StandardOutput.ReadToEnd();
                process.WaitForExit();
                exitCode = process.ExitCode;
                // Converting to "\n" lets the expected strings and the regex use "\n" on every
                // platform.
                return output.Replace(Environment.NewLine, "\n");
            }
        }

        [Fact]
        public void WithoutTheBatchFilesItSaysListRPIsMissing()
        {
            Assert.Equal("ListRP.bat not found.\n", Run(PathWithStubs));
        }

        [Fact]
        public void ItListsDeletesThenCreatesRestorePoints()
        {
            LayOutSuite();
            File.WriteAllText(Path.Combine(suite, "RestorePoints", "RP-old"), "");

            string output = Run(PathWithStubs);

            // Group 1 captures the name of the newly created restore point.
            Match run = Regex.Match(output, "^Restore points:\nRP-old\nRestore points deleted\\.\nSUCCESS: .*\nSysRstPnt\\.exe was terminated\\.\nRestore point (RP-[0-9-]+) created\\.\n$");
            Assert.True(run.Success, output);
            // The new point must be the only file left, which shows RP-old was deleted.
            Assert.Equal(new[] { run.Groups[1].Value }, Directory.GetFiles(Path.Combine(suite, "RestorePoints")).Select(Path.GetFileName));
            Assert.Equal(0, exitCode);
        }

        [Fact]
        public void AMissingBatchFileOrCmdExeStopsTheRunBeforeAnyScript()
        {
            LayOutSuite();
            string createBatch = Path.Combine(suite, "CreateRP.bat");
            File.Move(createBatch, createBatch + ".away");
            Assert.Equal("CreateRP.bat not found.\n", Run(PathWithStubs));

            // The batch file is put back so that the next run differs only in PATH.
            File.Move(createBatch + ".away", createBatch);
            // This PATH leaves out the stubs directory, so the commands it supplies cannot be
            // found.
            Assert.Matches("^Error: .+\n$", Run("/usr/bin:/bin"));
        }
    }
}
