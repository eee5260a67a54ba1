using System;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Brimeto.Ssi.Components.Controls.Connection;
using Brimeto.Ssi.Core;
using Brimeto.Ssi.Driver.SPSGNSS;
using Brimeto.Ssi.Interfaces.Gnss.Positioning;
using Brimeto.Ssi.Interfaces.Gnss.Rtk;
using Xunit;

namespace Brimeto.Ssi.NewBrimetoFunctions.Tests
{
    public class GpsJobsTests
    {
        private const double Degree = Math.PI / 180;

        /// <summary>
        /// Starts GPS mode with "SPS GPS" chosen; once the driver load has met the licence refusal,
        /// hands the stand-in driver's sensor to FormMain where ImportDriver would have.
        /// </summary>
        private static SimulatedReceiver StartBehindTheLicence(ProgramRun run)
        {
            File.WriteAllText(ProgramRun.File("K-GPS.TXT"), "SPS");
            run.Start("/GPS");
            Assert.True(run.WaitFor(() => run.Messages.Count > 0, 5));
            var receiver = (SimulatedReceiver)new SpsGnssDriver().CreateSensor();
            run.HandIn(receiver);
            receiver.Position = new GeodeticCoordinates(-33.8688 * Degree, 151.2093 * Degree, 42.125);
            return receiver;
        }

        [Fact]
        public void LoadingTheSpsGpsDriverMeetsTheLicenceRefusalOnce()
        {
            using (var run = new ProgramRun())
            {
                StartBehindTheLicence(run);
                run.WaitFor(() => false, 1);
                Assert.StartsWith("No valid ISV licence", Assert.Single(run.Messages));
                Assert.True(run.Control<Panel>("panelGPS").Visible);
            }
        }

        [Fact]
        public void ConnectDisconnectAndReconnectAfterADrop()
        {
            using (var run = new ProgramRun())
            using (var acceptConnection = new Timer { Interval = 50 })
            {
                var receiver = StartBehindTheLicence(run);
                var dialogs = 0;
                acceptConnection.Tick += (sender, e) =>
                {
                    foreach (var dialog in Application.OpenForms.OfType<ConnectionSettingsDialog>().Where(d => d.DialogResult == DialogResult.None).ToList())
                    {
                        dialogs++;
                        dialog.DialogResult = DialogResult.OK;
                    }
                };
                acceptConnection.Start();
                run.Control<Button>("btnConnect").PerformClick();
                receiver.DropConnection();
                run.Control<Button>("btnDisconnect").PerformClick();
                run.WaitFor(() => false, 0.5);
                Assert.Equal(2, dialogs);
                Assert.Equal(new[] { "Driver Load Completed", "Sensor Connected!", "Sensor Connected!", "Sensor Disconnected", "Sensor Disconnected", "GPS Disconnection Compelete" },
                    run.Log.Split('\n').Where(line => line != "").Select(line => line.Substring(line.IndexOf("] ") + 2)));
            }
        }

        [Fact]
        public void TrackingHandsEachEpochOnOnceTheLastLineWasRead()
        {
            using (var run = new ProgramRun())
            {
                var receiver = StartBehindTheLicence(run);
                receiver.Satellites = 12;
                receiver.Hdop = 0.9;
                receiver.HorizontalPrecision = 0.015;
                File.WriteAllText(ProgramRun.ComsFile, "unread");

                run.Control<Button>("btnStartTracking").PerformClick();
                Assert.True(run.WaitFor(() => run.Log.Contains("Autonomous = -33.86880000,151.20930000"), 3));
                Assert.Equal("unread", File.ReadAllText(ProgramRun.ComsFile));
                Assert.Equal(new[] { "-33.86880000", "151.20930000", "42.125m" },
                    new[] { "lblBigLat", "lblBigLng", "lblBigAlt" }.Select(name => run.Control<Label>(name).Text));

                File.Delete(ProgramRun.ComsFile);
                Assert.True(run.WaitFor(() => File.Exists(ProgramRun.ComsFile), 3));
                Assert.Matches(@"^\$TPGPS,1,12,\d\d.\d\d.\d{4} \d\d:\d\d:\d\d,-33\.86880000,151\.20930000,42\.125,0\.000,0\.000,0\.900,0\.015$", File.ReadAllText(ProgramRun.ComsFile));

                receiver.Position = null;
                File.Delete(ProgramRun.ComsFile);
                Assert.True(run.WaitFor(() => File.Exists(ProgramRun.ComsFile), 3));
                Assert.Matches(@"^\$TPGPS,0,1,.*,0\.00000000,0\.00000000,0\.000,0\.000,0\.000,0\.000,999\.000$", File.ReadAllText(ProgramRun.ComsFile));
                Assert.Contains("No Position", run.Log);
            }
        }

        [Theory]
        [InlineData(SolutionType.Float, "$TPGPS,2,")]
        [InlineData(SolutionType.Fixed, "$TPGPS,3,")]
        [InlineData(SolutionType.DGPS, "$TPGPS,4,")]
        public void EachSolutionTypeHasItsFixCode(SolutionType solutionType, string line)
        {
            using (var run = new ProgramRun())
            {
                StartBehindTheLicence(run).SolutionType = solutionType;
                run.Control<Button>("btnStartTracking").PerformClick();
                Assert.True(run.WaitFor(() => File.Exists(ProgramRun.ComsFile), 3));
                Assert.StartsWith(line, File.ReadAllText(ProgramRun.ComsFile));
            }
        }

        [Theory]
        [InlineData("127.0.0.1,2101,MP1,surveyor,secret", "127.0.0.1,2101,MP1,surveyor,secret")]
        [InlineData(null, "203.0.113.10,2101,TVN_RTCM_31,<NTRIP_USER>,<NTRIP_PASSWORD>")]
        public void StartVrsStartsTheSurveyWithTheVrsSettingOrItsDefault(string setting, string used)
        {
            using (var run = new ProgramRun())
            {
                var vrs = ProgramRun.File("Precision/VRS.TXT");
                if (setting != null)
                {
                    Directory.CreateDirectory(Path.GetDirectoryName(vrs));
                    File.WriteAllText(vrs, setting);
                }
                var receiver = StartBehindTheLicence(run);

                run.Control<Button>("btnConfigureVRS").PerformClick();
                Assert.Equal(used, File.ReadAllText(vrs));
                var ntrip = (ICorrectionDataSourceNTRIPSettings)receiver.Survey.CorrectionDataSource;
                Assert.Equal(used, string.Join(",", ntrip.ServerAddress, ntrip.ServerPort, ntrip.MountPoint, ntrip.User, ntrip.Password));
            }
        }
    }
}
