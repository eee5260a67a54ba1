using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using Brimeto.Ssi.Driver.MockTotalStation;
using Brimeto.Ssi.Interfaces.Servo;
using Brimeto.Ssi.Interfaces.TotalStation;
using Brimeto.Ssi.Interfaces.TotalStation.Targets;
using Xunit;

namespace Brimeto.Ssi.NewBrimetoFunctions.Tests
{
    public class TotalStationJobsTests
    {
        private const double Tau = 2 * Math.PI;
        private const BindingFlags Private = BindingFlags.Instance | BindingFlags.NonPublic;

        /// <summary>
        /// Starts TS mode with the simulator chosen. LoadTSdriver meets the licence refusal; there
        /// the stand-in driver's sensor is handed to FormMain where ImportDriver would have.
        /// </summary>
        private static MockTotalStation StartBehindTheLicence(ProgramRun run)
        {
            File.WriteAllText(ProgramRun.File("K-TS.TXT"), "Mock");
            var station = (MockTotalStation)new MockTotalStationDriver().CreateSensor();
            run.Answer = text =>
            {
                if (text.StartsWith("No valid ISV licence"))
                {
                    run.HandIn(station);
                }
                return DialogResult.Yes;
            };
            run.Start("/TS");
            Assert.True(run.WaitFor(() => run.Control<Panel>("panelTS").Visible, 5));
            return station;
        }

        /// <summary>
        /// Connects through the connection dialog and waits until the target list has set its
        /// default target and the "Connection Complete" box is closed (while a modal box is open,
        /// Mono disables the main window).
        /// </summary>
        private static MockTotalStation Connect(ProgramRun run)
        {
            var station = StartBehindTheLicence(run);
            using (Next("ConnectionSettingsDialog", dialog => dialog.DialogResult = DialogResult.OK))
            {
                run.Control<Button>("btnTSConnect").PerformClick();
                Assert.True(run.WaitFor(() => Connected(run, 1) && Find<StatusStrip>(TargetList(run), "statusStrip").Items[0].Text == "Setting target completed", 5));
            }
            return station;
        }

        private static bool Connected(ProgramRun run, int times)
        {
            return run.Messages.Count(text => text == "Connection Complete") == times && run.Form.Enabled;
        }

        /// <summary>
        /// Acts once on the next dialog of that type that the program shows.
        /// </summary>
        private static Timer Next(string type, Action<Form> act)
        {
            var timer = new Timer { Interval = 50 };
            timer.Tick += (sender, e) =>
            {
                var dialog = Application.OpenForms.Cast<Form>().FirstOrDefault(form => form.GetType().Name == type && form.Visible);
                if (dialog != null)
                {
                    timer.Stop();
                    act(dialog);
                }
            };
            timer.Start();
            return timer;
        }

        private static T Find<T>(Control parent, string name) where T : Control
        {
            return (T)parent.Controls.Find(name, true).Single();
        }

        private static void Call(object form, string method, params object[] args)
        {
            form.GetType().GetMethod(method, Private).Invoke(form, args);
        }

        private static FormTargetList TargetList(ProgramRun run)
        {
            return (FormTargetList)typeof(FormMain).GetField("_targetListForm", Private).GetValue(run.Form);
        }

        /// <summary>
        /// Opens the Instrument dialog (or what the opener opens) and uses one of its functions,
        /// then waits until the instrument is no longer busy.
        /// </summary>
        private static void Use(ProgramRun run, string function, string opener = "buttonInstrument")
        {
            using (Next("FormBrimetoFunctions", functions =>
            {
                var control = functions.Controls.Find(function, true).Single();
                if (control is CheckBox)
                {
                    ((CheckBox)control).Checked ^= true;
                }
                else
                {
                    ((Button)control).PerformClick();
                }
            }))
            {
                run.Control<Button>(opener).PerformClick();
            }
            Assert.True(run.WaitFor(() => run.Control<Button>("buttonInstrument").Enabled, 5));
        }

        private static void Measure(ProgramRun run, string opener = "buttonInstrument")
        {
            var measured = Regex.Matches(run.Log, "STD: ").Count;
            Use(run, "buttonMeasure", opener);
            Assert.True(run.WaitFor(() => Regex.Matches(run.Log, "STD: ").Count > measured, 5));
        }

        private static void PointAt(MockTotalStation station, double horizontalAngle, double verticalAngle)
        {
            var turnTo = (ITurnToParameterAngle)station.CreateTurnToParameter(TurnToParameterType.Angle);
            turnTo.Angles = new SphericalAngles(horizontalAngle, verticalAngle);
            station.TurnTo(turnTo);
        }

        private static string[] Panel(ProgramRun run)
        {
            return new[] { "lblHa", "lblVa", "lblSD" }.Select(name => run.Control<Label>(name).Text).ToArray();
        }

        /// <summary>
        /// Should the refused driver be loaded again, its second refusal clears the choice, which
        /// ends the loading; should Connect go on without a sensor, its dialog is accepted.
        /// </summary>
        [Fact]
        public void SimulatorRefusedByTheLicenceIsReportedOnceAndConnectAndDisconnectFindNoSensor()
        {
            using (var run = new ProgramRun())
            using (Next("ConnectionSettingsDialog", dialog => dialog.DialogResult = DialogResult.OK))
            {
                File.WriteAllText(ProgramRun.File("K-TS.TXT"), "Mock");
                run.Answer = text =>
                {
                    if (run.Messages.Count(message => message == text) > 1)
                    {
                        run.Control<LinkLabel>("lnkInstrument").Text = "";
                    }
                    return DialogResult.OK;
                };
                run.Start("/TS");
                Assert.True(run.WaitFor(() => run.Control<Button>("btnTSConnect").Enabled, 5));
                run.Control<Button>("btnTSConnect").PerformClick();
                run.Control<Button>("btnTSdisconnect").PerformClick();
                Assert.Equal(2, run.Messages.Count);
                Assert.StartsWith("No valid ISV licence", run.Messages[0]);
                Assert.Equal("no Sensor", run.Messages[1]);
            }
        }

        [Fact]
        public void ConnectDisconnectAndReconnectAfterADrop()
        {
            using (var run = new ProgramRun())
            {
                var station = Connect(run);
                Assert.True(run.Control<Button>("buttonInstrument").Enabled && run.Control<Button>("buttonTarget").Enabled);
                Assert.Equal("Power: Battery (Full)", run.Control<Label>("labelPower").Text);

                using (Next("ConnectionSettingsDialog", dialog => dialog.DialogResult = DialogResult.OK))
                {
                    station.DropConnection();
                    Assert.True(run.WaitFor(() => Connected(run, 2), 5));
                }

                var reconnected = false;
                using (Next("ConnectionSettingsDialog", dialog => reconnected = true))
                {
                    run.Control<Button>("btnTSdisconnect").PerformClick();
                    run.WaitFor(() => false, 0.5);
                }
                Assert.False(reconnected);
                Assert.False(run.Control<Button>("buttonInstrument").Enabled);
                Assert.Matches("Sensor Disconnected\n.* TS Disconnection Compelete\n$", run.Log.Replace(Environment.NewLine, "\n"));
            }
        }

        [Fact]
        public void MeasureShowsTheReadingInEachDisplayModeAndHandsItOnFromTheRestoredStation()
        {
            using (var run = new ProgramRun())
            {
                File.WriteAllText(ProgramRun.File("K-OccStn.TXT"), "STN9,1000.000,2000.000,50.000,1.500,0.500000");
                Connect(run).SlopeDistance = 100;
                var shown = new List<string[]>();
                for (var mode = 0; mode < 3; mode++)
                {
                    Measure(run);
                    shown.Add(Panel(run));
                    run.Call("label8_Click", null, null);
                }
                Assert.Equal(new[]
                {
                    new[] { "0.000000", "90.000000", "100.000m" },
                    new[] { "28.647890", "90.000000", "100.000m" },
                    new[] { "1047.943", "2087.758", "51.500" },
                }, shown);
                Assert.Contains("STD: HA: 0.0000°, VA: 90.0000°, SD: 100.000 m", run.Log);
                Assert.Equal("$TPTS,1047.943,2087.758,51.500", File.ReadAllText(ProgramRun.ComsFile));
            }
        }

        /// <summary>
        /// The link is lost while the progress window waits; the reconnect offered is declined.
        /// </summary>
        [Fact]
        public void MeasurementCutOffByALostLinkIsReportedAndTheInstrumentStaysUnavailable()
        {
            using (var run = new ProgramRun())
            {
                var station = Connect(run);
                var closedByTheProgram = false;
                using (Next("ConnectionSettingsDialog", dialog => dialog.DialogResult = DialogResult.Cancel))
                using (Next("FormProgress", progress =>
                {
                    station.DropConnection();
                    closedByTheProgram = run.WaitFor(() => progress.DialogResult == DialogResult.OK, 5);
                    progress.DialogResult = DialogResult.OK;
                }))
                using (Next("FormBrimetoFunctions", functions => Find<Button>(functions, "buttonMeasure").PerformClick()))
                {
                    run.Control<Button>("buttonInstrument").PerformClick();
                }
                Assert.True(closedByTheProgram);
                Assert.Equal("The link to the instrument is lost.", run.Messages.Last());
                Assert.False(run.Control<Button>("buttonInstrument").Enabled || run.Control<Button>("buttonTarget").Enabled);
            }
        }

        [Fact]
        public void MeasurementWithoutADistanceIsStillShownAndLogged()
        {
            using (var run = new ProgramRun())
            {
                Connect(run).SlopeDistance = 0;
                Measure(run);
                Assert.Equal(new[] { "0.000000", "90.000000", "0.000m" }, Panel(run));
                Assert.Contains("STD: HA: 0.0000°, VA: 90.0000°\n", run.Log.Replace(Environment.NewLine, "\n"));
            }
        }

        [Fact]
        public void TrackingStreamsReadingsUntilSwitchedOff()
        {
            using (var run = new ProgramRun())
            {
                Connect(run).SlopeDistance = 10;
                var status = run.Control<Label>("labelTrkStd");
                Use(run, "checkBoxTrack");
                Assert.True(run.WaitFor(() => Regex.Matches(run.Log, "TRK: HA: 0.0000°, VA: 90.0000°, SD: 10.000 m").Count >= 3, 5));
                Assert.Equal("T", status.Text);
                Assert.Equal("10.000m", Panel(run)[2]);
                Assert.Equal("$TPTS,0.000,10.000,0.000", File.ReadAllText(ProgramRun.ComsFile));

                Use(run, "checkBoxTrack");
                Assert.True(run.WaitFor(() => status.Text == "S", 5));
                var log = run.Log;
                run.WaitFor(() => false, 0.5);
                Assert.Equal(log, run.Log);
            }
        }

        [Fact]
        public void TurnToChangeFaceAndTrackLightDriveTheInstrument()
        {
            using (var run = new ProgramRun())
            {
                var station = Connect(run);
                using (Next("FormTurnToParameter", dialog =>
                {
                    var angles = dialog.Controls.OfType<NumericUpDown>().ToList();
                    angles[0].Value = 30;
                    angles[1].Value = 80;
                    dialog.DialogResult = DialogResult.OK;
                }))
                {
                    Use(run, "buttonTurnTo");
                }
                Measure(run);
                Assert.Equal(new[] { "30.000000", "80.000000" }, Panel(run).Take(2));

                Use(run, "buttonChangeFace");
                Measure(run);
                Assert.Equal(new[] { "210.000000", "280.000000" }, Panel(run).Take(2));

                Use(run, "checkBoxTrackLight");
                Assert.Equal(TrackLightState.Full, station.TrackLightState);
            }
        }

        [Fact]
        public void SearchInTheSearchWindowLocksTheTarget()
        {
            using (var run = new ProgramRun())
            {
                Connect(run);
                var searchWindow = false;
                using (Next("FormSearchParameter", dialog =>
                {
                    searchWindow = true;
                    dialog.DialogResult = DialogResult.OK;
                }))
                {
                    Use(run, "buttonSearch");
                }
                Assert.True(searchWindow);
                Assert.True(run.WaitFor(() => run.Control<Label>("labelLocked").Visible, 5));
            }
        }

        [Fact]
        public void SearchCancelledInTheProgressWindowStopsWithoutAnError()
        {
            using (var run = new ProgramRun())
            {
                Connect(run);
                var messages = run.Messages.Count;
                using (Next("FormSearchParameter", dialog => dialog.DialogResult = DialogResult.OK))
                using (Next("FormProgress", progress => progress.DialogResult = DialogResult.Cancel))
                using (Next("FormBrimetoFunctions", functions => Find<Button>(functions, "buttonSearch").PerformClick()))
                {
                    run.Control<Button>("buttonInstrument").PerformClick();
                }
                Assert.True(run.WaitFor(() => run.Control<Button>("buttonInstrument").Enabled, 5));
                Assert.Equal(messages, run.Messages.Count);
                Assert.False(run.Control<Label>("labelLocked").Visible);
                Measure(run);
            }
        }

        [Fact]
        public void JoystickTurnsTheInstrumentWhileADirectionIsHeld()
        {
            using (var run = new ProgramRun())
            {
                var station = Connect(run);
                using (Next("FormJoystick", joystick =>
                {
                    var right = Find<Button>(joystick, "buttonRight");
                    Call(joystick, "ButtonOnMouseDown", right, new MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0));
                    run.WaitFor(() => false, 1);
                    Call(joystick, "ButtonOnMouseCaptureChanged", right, EventArgs.Empty);
                    joystick.Close();
                }))
                {
                    Use(run, "buttonJoystick");
                }
                var turned = station.GetIdleAngles();
                Assert.InRange(turned.HorizontalAngle, 0.1, 0.5);
                Assert.Equal(Math.PI / 2, turned.VerticalAngle);
                run.WaitFor(() => false, 0.5);
                Assert.Equal(turned, station.GetIdleAngles());
            }
        }

        [Theory]
        [InlineData(true, "100.005m")]
        [InlineData(false, "100.000m")]
        public void WeatherCorrectionAppliesTheInstrumentsPpmOnlyWhenCheckedAndCancelKeepsIt(bool apply, string distance)
        {
            using (var run = new ProgramRun())
            {
                var station = Connect(run);
                station.SlopeDistance = 100;
                station.Temperature = 30;
                station.Pressure = 900;
                using (Next("FormWeatherCorrection", dialog =>
                {
                    dialog.Controls.OfType<CheckBox>().Single().Checked = apply;
                    dialog.DialogResult = DialogResult.OK;
                }))
                {
                    Use(run, "buttonWeatherCorrection");
                }
                Measure(run);
                Assert.Equal(distance, Panel(run)[2]);

                station.Temperature = -20;
                using (Next("FormWeatherCorrection", dialog => dialog.DialogResult = DialogResult.Cancel))
                {
                    Use(run, "buttonWeatherCorrection");
                }
                Measure(run);
                Assert.Equal(distance, Panel(run)[2]);
            }
        }

        [Fact]
        public void TrackingWindowTurnsThroughItsCellsWithTrackingOnUntilCancelled()
        {
            using (var run = new ProgramRun())
            {
                var station = Connect(run);
                station.BeginSetTarget(station.CreateTarget(TargetType.DirectReflexTargetWithoutColouredPattern), null);
                Assert.True(run.WaitFor(() => run.Control<Label>("labelDR").Visible, 5));
                var seen = new List<string>();
                using (Next("FormTrackingWindow", window =>
                {
                    var start = Find<Button>(window, "buttonStartStop");
                    var progress = Find<ProgressBar>(window, "progressBar");
                    PointAt(station, 0.1, 1.4);
                    Find<Button>(window, "buttonCaptureUpperLeft").PerformClick();
                    PointAt(station, 0.4, 1.7);
                    Find<Button>(window, "buttonCaptureLowerRight").PerformClick();
                    seen.Add(Find<TextBox>(window, "textBoxUpperLeftHA").Text + " " + Find<TextBox>(window, "textBoxLowerRightVA").Text);
                    start.PerformClick();
                    seen.Add(run.WaitFor(() => progress.Value >= 3, 5) + " of " + progress.Maximum);
                    start.PerformClick();
                    run.WaitFor(() => start.Text == "Start", 5);
                    seen.Add(start.Text);
                    window.Close();
                }))
                {
                    Use(run, "buttonTrackingWindow");
                }
                Assert.Equal(new[] { "5.7296° 97.4028°", "True of 420", "Start" }, seen);
                var log = run.Log;
                Assert.Matches("Begin TRK WND\n(.*TRK: .*\n)+.*End TRK WND", log.Replace(Environment.NewLine, "\n"));
                var turned = station.GetIdleAngles();
                run.WaitFor(() => false, 0.5);
                Assert.Equal(turned, station.GetIdleAngles());
                Assert.Equal(log, run.Log);
            }
        }

        [Fact]
        public void TrackingWindowRunCutOffByALostLinkIsReportedAndEnds()
        {
            using (var run = new ProgramRun())
            {
                var station = Connect(run);
                station.BeginSetTarget(station.CreateTarget(TargetType.DirectReflexTargetWithoutColouredPattern), null);
                Assert.True(run.WaitFor(() => run.Control<Label>("labelDR").Visible, 5));
                var ended = false;
                using (Next("ConnectionSettingsDialog", dialog => dialog.DialogResult = DialogResult.Cancel))
                using (Next("FormTrackingWindow", window =>
                {
                    var start = Find<Button>(window, "buttonStartStop");
                    PointAt(station, 0.1, 1.4);
                    Find<Button>(window, "buttonCaptureUpperLeft").PerformClick();
                    PointAt(station, 0.4, 1.7);
                    Find<Button>(window, "buttonCaptureLowerRight").PerformClick();
                    start.PerformClick();
                    station.DropConnection();
                    ended = run.WaitFor(() => start.Text == "Start", 5);
                    // A run that never ended would keep the window from closing.
                    typeof(FormTrackingWindow).GetField("_running", Private).SetValue(window, false);
                    window.Close();
                }))
                using (Next("FormBrimetoFunctions", functions => Find<Button>(functions, "buttonTrackingWindow").PerformClick()))
                {
                    run.Control<Button>("buttonInstrument").PerformClick();
                }
                Assert.True(ended);
                Assert.Equal("The link to the instrument is lost.", run.Messages.Last());
                Assert.Matches("Begin TRK WND\n(.*\n)*.*End TRK WND", run.Log.Replace(Environment.NewLine, "\n"));
            }
        }

        [Fact]
        public void TrackingWindowCellsRunColumnByColumnAndWrapThroughZero()
        {
            var calculateAngles = typeof(FormMain).Assembly.GetType("Brimeto.Ssi.NewBrimetoFunctions.TrackingWindow").GetMethod("CalculateAngles");
            var cells = (List<SphericalAngles>)calculateAngles.Invoke(null, new object[] { new SphericalAngles(6.0, 1.0), new SphericalAngles(0.5, 2.0), 0.5 });
            Assert.Equal(new[] { "6.000 1.000", "6.000 1.500", "0.217 1.000", "0.217 1.500" },
                cells.Select(cell => cell.HorizontalAngle.ToString("0.000") + " " + cell.VerticalAngle.ToString("0.000")));
        }

        [Fact]
        public void TargetListAddsChangesSetsAndDeletesTargetsButNotTheActiveOne()
        {
            using (var run = new ProgramRun())
            {
                Connect(run);
                var targets = Find<ListView>(TargetList(run), "listViewTargets");
                var okOnScreen = false;
                using (Next("FormTargetList", list => Find<ToolStrip>(list, "toolStrip").Items["toolStripButtonNewTarget"].PerformClick()))
                using (Next("FormTargetType", type =>
                {
                    Find<RadioButton>(type, "radioButtonDirectReflex").Checked = true;
                    okOnScreen = type.ClientRectangle.Contains(Find<Button>(type, "buttonOK").Bounds);
                    Find<Button>(type, "buttonOK").PerformClick();
                }))
                using (Next("FormTargetSettings", settings => settings.DialogResult = DialogResult.OK))
                {
                    run.Control<Button>("buttonTarget").PerformClick();
                }
                Assert.True(run.WaitFor(() => run.Control<Label>("labelDR").Visible, 5));
                Assert.True(run.WaitFor(() => Find<StatusStrip>(TargetList(run), "statusStrip").Items[0].Text == "Setting target completed", 5));

                var deleteActive = true;
                using (Next("FormTargetList", list =>
                {
                    var tools = Find<ToolStrip>(list, "toolStrip").Items;
                    Func<string, ListViewItem> item = name => targets.Items.Cast<ListViewItem>().Single(target => target.Text == name);
                    item("RoboticOmnidirectionalTarget").Selected = true;
                    using (Next("FormTargetSettings", settings =>
                    {
                        settings.Controls.OfType<NumericUpDown>().Single().Value = 7;
                        settings.DialogResult = DialogResult.OK;
                    }))
                    {
                        tools["toolStripButtonChangeTarget"].PerformClick();
                    }
                    tools["toolStripButtonSetTarget"].PerformClick();
                    run.WaitFor(() => tools["toolStripButtonSetTarget"].Enabled, 5);
                    item("DirectReflexTargetWithColouredPattern").Selected = true;
                    item("RoboticOmnidirectionalTarget").Selected = true;
                    deleteActive = tools["toolStripButtonDeleteTarget"].Enabled;
                    item("DirectReflexTargetWithColouredPattern").Selected = true;
                    tools["toolStripButtonDeleteTarget"].PerformClick();
                    list.Close();
                }))
                {
                    run.Control<Button>("buttonTarget").PerformClick();
                }
                Assert.True(okOnScreen);
                Assert.False(deleteActive);
                Assert.False(run.Control<Label>("labelDR").Visible);
                Assert.Equal("7", run.Control<Label>("labelID").Text);
                Assert.Equal(new[] { "SpiderMirror", "RoboticProFlashTarget", "RoboticOmnidirectionalTarget" },
                    targets.Items.Cast<ListViewItem>().Select(target => target.Text));
            }
        }

        [Fact]
        public void FreeStationFromTwoMeasuredStationsIsSavedAndOrientsLaterReadings()
        {
            using (var run = new ProgramRun())
            {
                File.WriteAllText(ProgramRun.File("temp/TotalStn Setup.TXT"),
                    "{\"Stn1\":\"CP1 @ 1000.0 2100.0 50.0\",\"Ih1\":\"1.5\",\"Stn2\":\"CP2 @ 1100.0 2000.0 50.0\",\"Ih2\":\"1.5\",\"NewStn\":\"STN9\"}");
                var station = Connect(run);
                station.SlopeDistance = 100;
                run.Control<Button>("btnPerformSetup").PerformClick();
                PointAt(station, Tau - 0.3, Math.PI / 2);
                Measure(run, "btnMeasureStn1");
                PointAt(station, Math.PI / 2 - 0.3, Math.PI / 2);
                Measure(run, "btnMeasureStn2");

                run.Control<Button>("btnCalcFreeStation").PerformClick();
                Assert.Equal("Accept New Stn at:\n1000.000,2000.000,50.000\n\n(Instrument Height=1.500)", run.Messages.Last().Replace(Environment.NewLine, "\n"));
                Assert.Equal("STN9,1000.000,2000.000,50.000,1.500,0.300000", File.ReadAllText(ProgramRun.File("K-OccStn.TXT")));
                run.Call("label8_Click", null, null);
                run.Call("label8_Click", null, null);
                Measure(run);
                Assert.Equal(new[] { "1100.000", "2000.000", "51.500" }, Panel(run));
            }
        }

        [Fact]
        public void LeavingTheFreeStationSetupWithoutAcceptingKeepsTheOccupiedStation()
        {
            using (var run = new ProgramRun())
            {
                File.WriteAllText(ProgramRun.File("K-OccStn.TXT"), "STN9,1000.000,2000.000,50.000,1.500,0.500000");
                File.WriteAllText(ProgramRun.File("temp/TotalStn Setup.TXT"),
                    "{\"Stn1\":\"CP1 @ 1000.0 2100.0 50.0\",\"Ih1\":\"1.5\",\"Stn2\":\"CP2 @ 1100.0 2000.0 50.0\",\"Ih2\":\"1.5\",\"NewStn\":\"STN7\"}");
                Connect(run).SlopeDistance = 100;
                run.Control<Button>("btnPerformSetup").PerformClick();
                run.Control<Button>("btnPerformSetup").PerformClick();
                Measure(run);
                Assert.Equal("$TPTS,1047.943,2087.758,51.500", File.ReadAllText(ProgramRun.ComsFile));
            }
        }

        [Fact]
        public void FreeStationResectsTheKnownStationFromSlopedSights()
        {
            // The instrument stands at 500,300 with its axis at 101.6; its circle reads bearings less 1.0.
            var stations = new[] { new[] { 560, 380, 110, 1.3 }, new[] { 420, 360, 95, 2.0 } }.Select(point =>
            {
                double east = point[0] - 500, north = point[1] - 300, rise = point[2] + point[3] - 101.6;
                var distance = Math.Sqrt(east * east + north * north);
                return new pelritoUtils.StnDetails
                {
                    X = point[0], Y = point[1], Z = point[2], Ih = point[3],
                    Ha = (Math.Atan2(east, north) - 1.0 + 2 * Tau) % Tau,
                    Va = Math.Atan2(distance, rise),
                    Sd = Math.Sqrt(distance * distance + rise * rise),
                };
            }).ToArray();
            var occupied = new pelritoUtils.StnDetails();
            double heightError = -1;
            pelritoUtils.CalculateFreeStation(stations[0], stations[1], ref occupied, ref heightError);
            var orientation = pelritoUtils.GetBearing(occupied.X, occupied.Y, stations[1].X, stations[1].Y) - stations[1].Ha;
            Assert.Equal(new[] { 500, 300, 101.6, 1.0, 0 },
                new[] { occupied.X, occupied.Y, occupied.Z + occupied.Ih, orientation, heightError }.Select(value => Math.Round(value, 6)));
        }

        [Fact]
        public void PowerShowsTheBatteryState()
        {
            using (var run = new ProgramRun())
            {
                Connect(run).BatteryState = Brimeto.Ssi.Interfaces.Power.PowerState.Low;
                Assert.True(run.WaitFor(() => run.Control<Label>("labelPower").Text == "Power: Battery (Low)", 5));
            }
        }
    }
}
