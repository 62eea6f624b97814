using System;
using System.Diagnostics;
using System.IO;
using Xunit;

namespace SSRP.Tests
{
    public class ProgramTests
    {
        private readonly string folder = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName());

        public ProgramTests()
        {
            Directory.CreateDirectory(folder);
        }

        // Starts the built SSRP.exe under Mono in the test's folder and returns what it printed.
        private string Run()
        {
            ProcessStartInfo psi = new ProcessStartInfo("mono", "\"" + Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SSRP.exe") + "\"");
            psi.WorkingDirectory = folder;
            psi.UseShellExecute = false;
            psi.RedirectStandardOutput = true;
            using (Process process = Process.Start(psi))
            {
                string output = process.StandardOutput.ReadToEnd();
                process.WaitForExit();
                return output;
            }
        }

        [Fact]
        public void WithoutTheBatchFilesItSaysListRPIsMissing()
        {
            Assert.Equal("ListRP.bat not found." + Environment.NewLine, Run());
        }
    }
}
