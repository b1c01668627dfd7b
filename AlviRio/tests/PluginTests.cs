using System;
using System.IO;
using AlviRio;
using AlviRio.My;
using CadHost;
using Xunit;

namespace AlviRio.Tests
{
    /// <summary>Loads AlviRio.dll once, as the host does, and runs its commands with answers at their prompts.</summary>
    static class Plugin
    {
        internal static readonly string Banner;

        static Plugin()
        {
            Banner = Capture(() => Host.Load(typeof(StartUp).Assembly.Location));
        }

        internal static string Run(string command, string answers)
        {
            Host.In = new StringReader(answers);
            return Capture(() => Host.Run(command));
        }

        internal static string Capture(Action action)
        {
            var output = new StringWriter();
            Host.Out = output;
            action();
            return output.ToString();
        }
    }

    public class StartTests
    {
        [Fact]
        public void Loading_writes_the_banner_and_creates_the_licence_object()
        {
            Assert.StartsWith("\nLoaded version: AlviRio V", Plugin.Banner);
            Assert.NotNull(StartUp.License);
        }
    }

    public class SetupTests : IDisposable
    {
        readonly string total = MySettings.Default.TotalSheets, number = MySettings.Default.SheetNumber;

        public void Dispose()
        {
            MySettings.Default.TotalSheets = total;
            MySettings.Default.SheetNumber = number;
            MySettings.Default.Save();
        }

        [Fact]
        public void Both_answers_are_kept_and_saved()
        {
            Plugin.Run("SheetSetRenumberSetup", "Total Count\nIndex\n");
            MySettings.Default.Reload();
            Assert.Equal("Total Count", MySettings.Default.TotalSheets);
            Assert.Equal("Index", MySettings.Default.SheetNumber);
        }

        [Fact]
        public void Enter_keeps_the_stored_label()
        {
            Plugin.Run("SheetSetRenumberSetup", "Kept\nFirst\n");
            Plugin.Run("SheetSetRenumberSetup", "\nSecond\n");
            MySettings.Default.Reload();
            Assert.Equal("Kept", MySettings.Default.TotalSheets);
            Assert.Equal("Second", MySettings.Default.SheetNumber);
        }

        [Fact]
        public void Escape_at_the_second_prompt_ends_without_saving()
        {
            Plugin.Run("SheetSetRenumberSetup", "Saved\nSaved\n");
            Plugin.Run("SheetSetRenumberSetup", "Unsaved\n");
            Assert.Equal("Unsaved", MySettings.Default.TotalSheets);
            MySettings.Default.Reload();
            Assert.Equal("Saved", MySettings.Default.TotalSheets);
        }
    }

    public class RenumberTests
    {
        [Fact]
        public void A_supported_host_ends_at_the_licence_message()
        {
            var output = Plugin.Run("SheetSetRenumber", "");
            Assert.Equal("License problem, and trial limit reached. Operation stopped.", output);
        }

        [Theory]
        [InlineData("24.3s (LMS Tech)", true)]
        [InlineData("25.0s (LMS Tech)", true)]
        [InlineData("25.1s (LMS Tech)", false)]
        public void ValidCadVersion_accepts_releases_up_to_the_bound(string acadver, bool valid)
        {
            Environment.SetEnvironmentVariable("ACADVER", acadver);
            try { Assert.Equal(valid, md_Commands_Glass.ValidCadVersion(25d)); }
            finally { Environment.SetEnvironmentVariable("ACADVER", null); }
        }

        [Fact]
        public void MessageBoxShow_logonly_writes_to_the_command_line_only()
        {
            var output = Plugin.Capture(() => md_Commands_Glass.MessageBoxShow("Disk full", logonly: true));
            Assert.Equal("\nError:Disk full", output);
        }
    }
}
