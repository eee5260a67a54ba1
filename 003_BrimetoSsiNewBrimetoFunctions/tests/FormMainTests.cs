using System.IO;
using System.Linq;
using System.Windows.Forms;
using Xunit;

namespace Brimeto.Ssi.NewBrimetoFunctions.Tests
{
    public class FormMainTests
    {

        [Theory]
        [InlineData("/TS", @"^\$TPTS,-1\.000,-1\.000,-1\.000$")]
        [InlineData("/GPS", @"^\$TPGPS,0,1,\d\d.\d\d.\d{4} \d\d:\d\d:\d\d,0\.00000000,0\.00000000,0\.000,0\.000,0\.000,0\.000,999\.000$")]
        public void NoReadingWritesTheTimeoutLine(string mode, string line)
        {
            using (var run = new ProgramRun())
            {
                run.Start(mode);
                Assert.True(run.WaitFor(() => File.Exists(ProgramRun.ComsFile), 10));
                Assert.Matches(line, File.ReadAllText(ProgramRun.ComsFile));
            }
        }

        [Fact]
        public void WaitingExchangeLineIsNotOverwritten()
        {
            using (var run = new ProgramRun())
            {
                File.WriteAllText(ProgramRun.ComsFile, "unread");
                run.Start("/GPS");
                run.WaitFor(() => false, 7);
                Assert.Equal("unread", File.ReadAllText(ProgramRun.ComsFile));
            }
        }

        [Fact]
        public void LogLineIsWrittenWhenItsTempFolderIsMissing()
        {
            using (var run = new ProgramRun())
            {
                Directory.Delete(Path.Combine("c:", "temp"));
                run.Start("/TS");
                run.Call("WriteLog", "Started");
                Assert.EndsWith("Started\n", run.Log);
                Assert.Matches("Started", File.ReadAllText(Path.Combine(Directory.GetCurrentDirectory(), "c:", "temp", "TS.txt")));
            }
        }

        [Fact]
        public void ShowMeInstructionBringsTheWindowToTheFrontOnce()
        {
            using (var run = new ProgramRun())
            {
                var instruction = ProgramRun.File("temp/Precision.instruction");
                var form = run.Start("/TS");
                File.WriteAllText(instruction, "SHOWME");
                Assert.True(run.WaitFor(() => form.TopMost, 5));
                Assert.False(File.Exists(instruction));

                form.TopMost = false;
                run.WaitFor(() => form.TopMost, 3);
                Assert.False(form.TopMost);
            }
        }

        [Theory]
        [InlineData("/TS", "Switch To SPS Total Station", "K-TS.TXT", "SPS")]
        [InlineData("/GPS", "Switch To R-Series", "K-GPS.TXT", "R-Series")]
        public void ChosenInstrumentIsKeptAndTheProgramRestarts(string mode, string choice, string file, string instrument)
        {
            using (var run = new ProgramRun())
            {
                run.Answer = text => text == choice ? DialogResult.Yes : DialogResult.No;
                var form = run.Start(mode);
                run.Call("lnkInstrument_LinkClicked", null, null);
                Assert.Equal(instrument, File.ReadAllText(ProgramRun.File(file)));
                Assert.Equal(mode, run.Restarted());
                Assert.True(form.IsDisposed);
            }
        }

        [Fact]
        public void SwapRestartsInTheOtherMode()
        {
            using (var run = new ProgramRun())
            {
                run.Start("/TS");
                run.Control<Button>("btnSwap").PerformClick();
                Assert.Equal("/GPS", run.Restarted());
            }
        }

        [Theory]
        [InlineData("/TS", "K-TS.TXT", "S-Series", @"Driver not found:{0}\Drivers\Brimeto.Ssi.Driver.SSeries.dll")]
        [InlineData("/GPS", "K-GPS.TXT", "R-Series", @"Driver not found:{0}\Drivers\Brimeto.Ssi.Driver.RSeries.dll")]
        [InlineData("/TS", "K-TS.TXT", "", "No Instrument Type Selected")]
        public void DriverIsLoadedOnlyFromTheDriversFolder(string mode, string file, string instrument, string message)
        {
            using (var run = new ProgramRun())
            {
                File.WriteAllText(ProgramRun.File(file), instrument);
                run.Start(mode);
                Assert.True(run.WaitFor(() => run.Messages.Count > 0, 5));
                Assert.Equal(string.Format(message, pelritoUtils.GetAppPath()), run.Messages[0]);
            }
        }

        [Fact]
        public void FreeStationSetupIsReadIntoTheSetupPanel()
        {
            using (var run = new ProgramRun())
            {
                File.WriteAllText(ProgramRun.File("temp/TotalStn Setup.TXT"),
                    "{\"Stn1\":\"CP1 @ 100.0 200.0 50.0\",\"Ih1\":\"1.5\",\"Stn2\":\"CP2 @ 150.0 250.0 55.0\",\"Ih2\":\"1.6\",\"NewStn\":\"STN9\"}");
                run.Start("/TS");
                run.Call("btnPerformSetup_Click", null, null);
                Assert.True(run.Control<Panel>("panelSetup").Visible);
                Assert.Equal(new[] { "CP1", "1.500", "CP2", "1.600", "STN9" },
                    new[] { "lblStn1ID", "lblStn1Ih", "lblStn2ID", "lblStn2Ih", "lblNewStn" }.Select(name => run.Control<Label>(name).Text));
            }
        }
    }
}
