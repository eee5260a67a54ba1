/*
 * Connects to a GNSS receiver or a total station through a driver assembly, shows its live
 * readings, and hands each result to another process through files in the temp folder. The
 * constructor picks the mode from its argument and reads the saved instrument name, which selects
 * the driver file to load. Sensor events and measurement events from the functions dialog arrive
 * here, are marshalled to the UI thread, and end in one-line records written to the coms file. A
 * one-second timeout timer writes an empty record when no data has come in, and a polled
 * instruction file can bring the window forward. In total station mode, two shots to known
 * stations give a free station whose position and orientation are saved and later turned into
 * coordinates.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using Brimeto.Ssi.DriverManagement;
using Brimeto.Ssi.Connection;
using Brimeto.Ssi.Interfaces.Gnss.Positioning;
using Brimeto.Ssi.Interfaces.Gnss.Rtk;
using Brimeto.Ssi.Interfaces.TotalStation;
using Brimeto.Ssi.Interfaces.TotalStation.Observations;

namespace Brimeto.Ssi.NewBrimetoFunctions
{
    public partial class FormMain : Form, IErrorHandler, ILogWriter
    {
        private readonly IErrorHandler _errorHandler;
        private readonly IInstrumentStatus _instrumentStatus;
        private readonly FormBrimetoFunctions _brimetoFunctionsForm;
        private readonly FormTargetList _targetListForm;
        private readonly StreamWriter _logWriter;
        private readonly DateTime _startTime;
        private bool _bIsTotalStation;
        private string _sComsFile;
        private string _sInstructionFile;
        /// <summary>
        /// The one sensor every handler works on, set only by ImportDriver. It stays null until a
        /// driver has loaded, so each button handler checks it first.
        /// </summary>
        private ISensor _sensor;
        /// <summary>
        /// Says where the next total station shot goes: 1 stores it as the Station 1 shot, 2 as the
        /// Station 2 shot, and 0 writes it to the coms file. UpdateTSpanel sets it back to 0 after
        /// every shot.
        /// </summary>
        private int _iNextMeasurefunction;
        /// <summary>
        /// Picks what the three big TS labels show: 0 gives the raw angles, 1 the bearing with the
        /// station orientation added, and 2 the Easting, Northing and height. label8_Click steps
        /// through these values.
        /// </summary>
        private int _iDisplayMode;
        private string _sDriverFolder;
        /// <summary>
        /// Counts the ticks of timerTO since the last reading. Each GNSS fix and each TS shot sent
        /// to the coms file sets it back to 0.
        /// </summary>
        private int _iTOCount;

        /// <summary>
        /// Cleared by both Disconnect buttons, so a disconnect the user asked for does not reopen
        /// the connection dialog. Connect sets it again.
        /// </summary>
        private bool _bAutoReconnect = true;
        /// <summary>
        /// The state from the previous ConnectionStateChanged event. SensorOnConnectionStateChanged
        /// compares against it to tell a requested disconnect from a lost link.
        /// </summary>
        private ConnectionState _lastConnectionState;

        /// <summary>
        /// An Sd of -1 marks a backsight with no shot yet. The Measure buttons and StartFreeStation
        /// set it, and btnCalcFreeStation_Click checks for it.
        /// </summary>
        pelritoUtils.StnDetails _Stn1 = new pelritoUtils.StnDetails();
        pelritoUtils.StnDetails _Stn2 = new pelritoUtils.StnDetails();
        /// <summary>
        /// The occupied station. Its Ha holds the orientation that UpdateTSpanel adds to every raw
        /// horizontal angle. It is filled from K-OccStn.TXT or by an accepted free station.
        /// </summary>
        pelritoUtils.StnDetails _stnOcc = new pelritoUtils.StnDetails();



        /// <summary>
        /// A "/TS" argument starts total station mode and any other value starts GNSS mode. The
        /// saved instrument name for that mode goes into lnkInstrument. Loading the driver is left
        /// to timerLoadDriver so that it runs after construction.
        /// </summary>
        public FormMain(string sArg)
        {
            InitializeComponent();
            _errorHandler = this;
            _instrumentStatus = instrumentStatusControl;
            _instrumentStatus.ShowTargetList += InstrumentStatusOnShowTargetList;
            _instrumentStatus.ShowBrimetoFunctions += InstrumentStatusOnShowBrimetoFunctions;
            _brimetoFunctionsForm = new FormBrimetoFunctions(_errorHandler, _instrumentStatus, this);
            _brimetoFunctionsForm.Closed += BrimetoFunctionsFormOnClosed;
            _brimetoFunctionsForm.MeasurementCompleted += BrimetoFunctionsFormOnMeasurementCompleted;
            _brimetoFunctionsForm.TrackingDataIncoming += BrimetoFunctionsFormOnTrackingDataIncoming;
            _targetListForm = new FormTargetList(_errorHandler, _instrumentStatus);

            _startTime = DateTime.Now;
            _logWriter = CreateLogWriterOrNull();
            _sDriverFolder = "E:\\Program Files (x86)\\Brimeto\\Brimeto Precision SDK\\2.5\\Sensor Software Interface\\Drivers";
            if (!System.IO.Directory.Exists(_sDriverFolder))
            {
                _sDriverFolder = pelritoUtils.GetAppPath() + "\\Drivers";
            }
            _sDriverFolder = pelritoUtils.GetAppPath() + "\\Drivers";
            // Both paths sit in the shared temp folder. timerLookForInstruction polls the
            // instruction file, and the coms file receives one record at a time.
            _sInstructionFile = pelritoUtils.GetTempFolder() + "\\Precision.instruction";
            _sComsFile = pelritoUtils.GetTempFolder() + "\\Precision.coms";
            // A marker showing that the application is running. FormMain_FormClosing deletes it
            // again.
            System.IO.File.WriteAllText(pelritoUtils.GetTempFolder() + "\\Precision.running", "AppStarted");

            // TS mode moves its control panel to where the GNSS panel sits and hides the GNSS
            // panel. The swap button then offers the other mode.
            if (sArg == "/TS")
            {
                //this is the TS app
                panelTSControls.Left = panelGPSControls.Left;
                panelTSControls.Top = panelGPSControls.Top;
                panelGPSControls.Visible = false;
                btnSwap.Text = "Swap to GPS";   
                _bIsTotalStation = true;
                if (System.IO.File.Exists(pelritoUtils.GetMyDaldarixFolder() + "\\K-TS.TXT"))
                {
                    string sPref1 = System.IO.File.ReadAllText(pelritoUtils.GetMyDaldarixFolder() + "\\K-TS.TXT");
                    lnkInstrument.Text = sPref1;
                    // Only set when a saved instrument exists. With no saved instrument, nothing
                    // loads until the user picks one through lnkInstrument.
                    timerLoadDriver.Enabled = true;
                }
            }
            else
            {
                //default is GPS
                _bIsTotalStation = false;
                panelTSControls.Visible = false;
                btnSwap.Text = "Swap to TS";
                if (System.IO.File.Exists(pelritoUtils.GetMyDaldarixFolder() + "\\K-GPS.TXT"))
                {
                    string sPref1 = System.IO.File.ReadAllText(pelritoUtils.GetMyDaldarixFolder() + "\\K-GPS.TXT");
                    lnkInstrument.Text = sPref1;
                    timerLoadDriver.Enabled = true;
                }

            }
            WindowState = FormWindowState.Maximized;
        }

        #region (Methods:Public)

        /// <summary>
        /// Can be called from the sensor's callback thread, since DisplayMessage moves the message
        /// box onto the UI thread.
        /// </summary>
        public void HandleError(Exception e)
        {
            
            DisplayMessage(e.Message, "Error", MessageBoxIcon.Error);
        }

        public void Write(string text)
        {
            WriteLog(text);
        }

        #endregion

        #region (Methods:Protected)

        /// <summary>
        /// Releases the sensor and the log writer before the designer components. Either of the
        /// first two may be null if no driver was loaded or no log directory was set.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                if (_sensor != null)
                {
                    _sensor.Dispose();
                }
                if (_logWriter != null)
                {
                    _logWriter.Dispose();
                }
                if (components != null)
                {
                    components.Dispose();
                }
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Registers the assembly with a driver manager, makes a driver from the one driver it
        /// lists, and creates the sensor from it. The connection state handler is attached before
        /// any connect is attempted. License and driver errors are shown to the user and leave
        /// _sensor as it was.
        /// </summary>
        private void ImportDriver(string driverAssembly)
        {
            var isvDetails = new IsvDetails("TPSDK - K-Matic K-PlotBox v1.0 : Full", "<ISV-APPLICATION-ID>");
            IDriverManager driverManager = new DriverManager(isvDetails);

            try
            {
                driverManager.RegisterDriverAssembly(Assembly.LoadFrom(driverAssembly));
                // Single throws if the assembly lists no driver or more than one, and that
                // exception is not caught here.
                IDriverInformation driverInformation = driverManager.ListAvailableDrivers().Single();
                IDriver driver = driverManager.CreateDriver(driverInformation);
                _sensor = driver.CreateSensor();
                _sensor.ConnectionStateChanged += SensorOnConnectionStateChanged;
            }
            catch (LicenseException e)
            {
                MessageBox.Show(this, e.Message, "Invalid License", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
            catch (InvalidDriverException e)
            {
                MessageBox.Show(this, e.Message, "Invalid driver", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }

            
            

            // Runs even after a caught error, so the controls panel is enabled while _sensor may
            // still be null. The button handlers check for that.
            WriteLog("Driver Load Completed");
            if (this._bIsTotalStation)
            {
                panelTSControls.Enabled = true;
            }
            else{
                panelGPSControls.Enabled = true;
            }
        }

        protected override void OnShown(EventArgs e)
        {
            base.OnShown(e);
        }
        #endregion

        #region (Methods:Private)
        /// <summary>
        /// Returns null when AppConfig.LogFileDir is empty or the file cannot be opened.
        /// WriteLogFile then only skips the stream. The file name carries the start time to the
        /// second, for example SsiNewBrimetoFunctions_20240105093012.log.
        /// </summary>
        private StreamWriter CreateLogWriterOrNull()
        {
            try
            {
                var logDir = AppConfig.LogFileDir;
                if (!String.IsNullOrEmpty(logDir))
                {
                    if (!Directory.Exists(logDir))
                    {
                        Directory.CreateDirectory(logDir);
                    }
                    var now = DateTime.Now.ToString("yyyyMMddHHmmss");
                    var fn = string.Format("SsiNewBrimetoFunctions_{0}.log", now);
                    var path = Path.Combine(logDir, fn);
                    // A reopened name is appended to, so the earlier log is kept.
                    var file = File.Open(path, FileMode.Append);
                    return new StreamWriter(file);
                }
            }
            catch (Exception e)
            {
                var message = string.Format("Error: {0}", e);
                MessageBox.Show(message, "Could not open log file", MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
            return null;
        }
        /// <summary>
        /// Does nothing if the helper executable is not in the USBradio folder under the
        /// application path.
        /// </summary>
        private void StartYumaRadio()
        {
            string yumaRadioStartupPath = pelritoUtils.GetAppPath() + "\\USBradio\\PowerOnYuma.exe";
            if (!File.Exists(yumaRadioStartupPath))
            {
                
                return;
            }
            pelritoUtils.StartNewApp(yumaRadioStartupPath, "", true);
        }

        /// <summary>
        /// Re-enters itself on the UI thread because OnConnectCompleted and the state event may
        /// call it from a sensor thread. Cancelling the dialog ends the attempt with no connect.
        /// </summary>
        private void Connect()
        {
            if (InvokeRequired)
            {
                Invoke(new Action(Connect));
                return;
            }

            // TopMost is set when a SHOWME instruction arrives, and clearing it here keeps the
            // modal connection dialog from sitting behind the form. Setting _bAutoReconnect again
            // undoes an earlier Disconnect press.
            TopMost = false;
            _bAutoReconnect = true;
            using (var dialog = new Brimeto.Ssi.Components.Controls.Connection.ConnectionSettingsDialog(_sensor))
            {
                if (dialog.ShowDialog(this) == DialogResult.OK)
                {
                    ConnectionType connectionType = dialog.ConnectionType;
                    // The radio power-on helper is only launched for a Universal connection type.
                    if (connectionType == Brimeto.Ssi.Connection.ConnectionType.Universal)
                    {
                        StartYumaRadio();
                    }

                    IEnumerable<IConnectionParameter> connectionParameters = dialog.ConnectionParameters;
                    var connectionSettings = new ConnectionSettings(connectionType, connectionParameters);
                    // Asynchronous: the result arrives in OnConnectCompleted, and the new state
                    // arrives through SensorOnConnectionStateChanged.
                    _sensor.BeginConnect(connectionSettings, OnConnectCompleted);
                }
            }
        }

        /// <summary>
        /// A failed connect shows the error and then opens the connection dialog again. The user
        /// can keep retrying until a connect succeeds or the dialog is cancelled.
        /// </summary>
        private void OnConnectCompleted(IAsyncResult asyncResult)
        {
            try
            {
                _sensor.EndConnect(asyncResult);
            }
            catch (Exception e)
            {
                HandleError(e);
                Connect();
            }
        }



        /// <summary>
        /// A Disconnected state reopens the connection dialog unless the previous state was
        /// Disconnecting or the user pressed Disconnect. A Connected state hands the sensor to both
        /// TS dialogs in TS mode and shows the status as connected. Every other state shows it as
        /// not connected.
        /// </summary>
        private void SensorOnConnectionStateChanged(object sender, ConnectionStateChangedEventArgs e)
        {
            if (e.ConnectionState == ConnectionState.Disconnected)
            {
                // Reads _lastConnectionState before the update at the end of this method, so it
                // still holds the state that came before this event.
                if (_lastConnectionState != ConnectionState.Disconnecting && _bAutoReconnect)
                {
                    Connect();
                }
                WriteLog("Sensor Disconnected");
            }

            if (e.ConnectionState == ConnectionState.Connected)
            {
               
                if (_bIsTotalStation)
                {
                    _brimetoFunctionsForm.SetSensor(_sensor);
                    _targetListForm.SetSensor(_sensor);
                }
                _instrumentStatus.SetConnected(true);
                WriteLog("Sensor Connected!");
                if (_bIsTotalStation)
                {
                    MessageBox.Show("Connection Complete");
                }
            }
            else
            {
                _instrumentStatus.SetConnected(false);
            }

            // Must stay last, because the Disconnected branch above needs the older value.
            _lastConnectionState = e.ConnectionState;
        }






        private void InstrumentStatusOnShowBrimetoFunctions(object sender, EventArgs eventArgs)
        {
            _brimetoFunctionsForm.ShowDialog(this);
        }

        private void InstrumentStatusOnShowTargetList(object sender, EventArgs eventArgs)
        {
            _targetListForm.ShowDialog(this);
        }

        /// <summary>
        /// Tracking and standard measurements take the same path, so either kind can fill a station
        /// shot or a coms record.
        /// </summary>
        void HandleNewMeasurement(Measurement m)
        {
            double h = m.HorizontalAngle;
            double v = m.VerticalAngle;
            double s = m.SlopeDistance;
            UpdateTSpanel(h, v, s);
          
        }

        private void BrimetoFunctionsFormOnTrackingDataIncoming(object sender, TrackingDataIncomingEventArgs e)
        {
            HandleNewMeasurement(e.Measurement);
            string text = string.Format("TRK: {0}", e.Measurement);
            WriteLog(text);
        }
        private void BrimetoFunctionsFormOnMeasurementCompleted(object sender, MeasurementCompletedEventArgs e)
        {
            HandleNewMeasurement(e.Measurement);
            String text = string.Format("STD: {0}", e.Measurement);
            WriteLog(text);
        }

        /// <summary>
        /// Each line carries the time since the form was created, for example "[00:01:02.5000000]
        /// Sensor Connected!". It goes to the log file and to the on-screen log, which scrolls to
        /// the end.
        /// </summary>
        private void WriteLog(string text)
        {
            if (InvokeRequired)
            {
                Invoke(new Action<string>(WriteLog), text);
                return;
            }

            var span = DateTime.Now - _startTime;
            var line = string.Format("[{0}] {1}", span, text);
            WriteLogFile(line);
            richTextBoxLog.AppendText(line + Environment.NewLine);
            richTextBoxLog.ScrollToCaret();
        }

        void WriteLogFile(string text)
        {
            string tempFile = "c:\\temp\\TS.txt";
            if (!System.IO.File.Exists(tempFile))
            {
                Directory.CreateDirectory(Path.GetDirectoryName(tempFile));
                StreamWriter sw = new StreamWriter(tempFile);
                sw.WriteLine(text);
                sw.Close();
            }

            if (_logWriter == null)
            {
                return;
            }
            _logWriter.WriteLine(text);
        }

        private void BrimetoFunctionsFormOnClosed(object sender, EventArgs e)
        {
            BringToFront();
        }

        /// <summary>
        /// Marshals to the UI thread so that errors raised in sensor callbacks still show a message
        /// box owned by that thread.
        /// </summary>
        private void DisplayMessage(string message, string caption, MessageBoxIcon icon)
        {
            if (InvokeRequired)
            {
                Invoke(new Action<string, string, MessageBoxIcon>(DisplayMessage), message, caption, icon);
                return;
            }

            MessageBox.Show(message, caption, MessageBoxButtons.OK, icon);
        }






        /// <summary>
        /// Maps the saved instrument name to a GNSS driver file in _sDriverFolder. A name
        /// containing "R-Series" is checked second, so it wins over "SPS". It returns false with a
        /// message when no name matches or the file is missing.
        /// </summary>
        private bool LoadGPSdriver()
        {
            string sDriverAssembly = "";
            if (lnkInstrument.Text.Contains("SPS"))
            {

                sDriverAssembly = "Brimeto.Ssi.Driver.SPSGNSS.dll";
            }
            if (lnkInstrument.Text.Contains("R-Series"))
            {
                sDriverAssembly = "Brimeto.Ssi.Driver.RSeries.dll";
            }
            if (sDriverAssembly == "")
            {
                MessageBox.Show("No Instrument Type Selected");
                return false;
            }
            sDriverAssembly = _sDriverFolder + "\\" + sDriverAssembly;
            if (!System.IO.File.Exists(sDriverAssembly))
            {
                MessageBox.Show("Driver not found:" + sDriverAssembly);
                return false;
            }
            ImportDriver(sDriverAssembly);
            panelGPS.Visible = true;
            return true ;
        }

        private void btnImportDriver_Click(object sender, EventArgs e)
        {
           
            LoadGPSdriver();
        }


        /// <summary>
        /// Returns false when the driver load leaves no sensor, for example after ImportDriver
        /// caught a license or driver error: loading the same driver again cannot mend that.
        /// </summary>
        private bool LoadTSdriver()
        {
            do
            {
                string sDriverAssembly = "";
                if (lnkInstrument.Text.Contains("SPS"))
                {
                    sDriverAssembly = "Brimeto.Ssi.Driver.SPS.dll";
                }
                if (lnkInstrument.Text.Contains("S-Series"))
                {
                    sDriverAssembly = "Brimeto.Ssi.Driver.SSeries.dll";
                }
                // Checked last, so a name containing "Mock" selects the simulator whatever else it
                // contains.
                if (lnkInstrument.Text.Contains("Mock"))
                {
                    sDriverAssembly = "Brimeto.Ssi.Driver.MockTotalStation.dll";
                }
                if (sDriverAssembly == "")
                {
                    MessageBox.Show("No Instrument Type Selected");
                    return false;
                }
                sDriverAssembly = _sDriverFolder + "\\" + sDriverAssembly;
                if (!System.IO.File.Exists(sDriverAssembly))
                {
                    MessageBox.Show("Driver not found:" + sDriverAssembly);
                    return false;
                }
                ImportDriver(sDriverAssembly);
                panelTS.Visible = true;
                panelTS.Top = panelGPS.Top;
                panelTS.Left = panelGPS.Left;
                // Reloads the saved occupied station, so coordinates and bearings use it straight
                // after the driver loads.
                RestoreSetupDetails();
                if (_sensor == null)
                {
                    return false;
                }
            } while (_sensor == null);

            return true;
        }
        private void btnLoadTSdriver_Click(object sender, EventArgs e)
        {
            LoadTSdriver();
        }

        private void btnConnect_Click(object sender, EventArgs e)
        {
            TopMost = false;
            
            if (_sensor == null)
            {
                MessageBox.Show("no Sensor");
                return;
            }
            Connect();



        }

 


        /// <summary>
        /// Stores the raw angles, not the displayed ones. Calculate is enabled once both shots have
        /// a positive distance; a shot of exactly 0 m does not count.
        /// </summary>
        void StoreStnShot(double ha, double va, double sd,ref pelritoUtils.StnDetails stn)
        {
            stn.Ha = ha;
            stn.Va = va;
            stn.Sd = sd;
            if ((_Stn1.Sd > 0) && (_Stn2.Sd > 0))
            {
                btnCalcFreeStation.Enabled = true;
            }
        }

        /// <summary>
        /// Angles from the sensor are in radians; multiplying by pelritoUtils.radtodeg gives
        /// degrees for display.
        /// </summary>
        double toDegs(double radHa)
        {
            return ((radHa) * pelritoUtils.radtodeg);
        }
        double toRads(double degHa)
        {
            return ((degHa) / pelritoUtils.radtodeg);
        }
        /// <summary>
        /// Called for every TS measurement, possibly from a sensor thread, so it re-enters on the
        /// UI thread. It first works out the oriented bearing and the coordinates. It then
        /// refreshes the labels for the current display mode and sends the shot to a station slot
        /// or the coms file.
        /// </summary>
        void UpdateTSpanel(double radha, double radva, double sd)
        {


            if (this.InvokeRequired)
            {
                this.Invoke(new Action<double, double, double>(UpdateTSpanel), radha, radva, sd);
                return;
            }

            double Easting = 0.0;
            double Northing = 0.0;
            double zFinal = 0.0;
            // The oriented bearing: raw Ha plus the orientation stored in _stnOcc.Ha. With an
            // orientation of 0.7 rad, a raw reading of 0.3 rad gives 1.0 rad.
            double ha2 = radha + _stnOcc.Ha;

            pelritoUtils.BrgDistCalc(_stnOcc.X, _stnOcc.Y, _stnOcc.Z, ha2, radva, sd, ref Easting, ref Northing, ref zFinal);
            // The instrument height is added only when positive. ReadFreeStationSetupDetails sets
            // it to -999.9, so it stays out until a station is restored or accepted.
            if (_stnOcc.Ih > 0d)
            {
                zFinal = zFinal + _stnOcc.Ih;
            }

            // A mode outside 0 to 2 leaves the labels unchanged.
            if (_iDisplayMode == 0)
            {
                lblHa.Text = toDegs(radha).ToString("0.000000");
                lblVa.Text = toDegs(radva).ToString("0.000000"); 
                lblSD.Text = sd.ToString("0.000") + "m";
            }
            if (_iDisplayMode == 1)
            {
                lblHa.Text = toDegs(ha2).ToString("0.000000"); 
                lblVa.Text = toDegs(radva).ToString("0.000000");
                lblSD.Text = sd.ToString("0.000") + "m";
            }

            if (_iDisplayMode == 2)
            {
             
                lblHa.Text = Easting.ToString("0.000"); 
                lblVa.Text = Northing.ToString("0.000"); 
                lblSD.Text = zFinal.ToString("0.000");

            }



            // The station observation text is copied from the labels, so it follows the current
            // display mode. The stored values are always the raw ones.
            if (_iNextMeasurefunction == 1)
            {
                //store first station observation
                lblStn1Obs.Text = lblHa.Text + " " + lblVa.Text + " " + lblSD.Text;
                StoreStnShot(radha, radva, sd, ref _Stn1);
            }
            else if (_iNextMeasurefunction == 2)
            {
                lblStn2Obs.Text = lblHa.Text + " " + lblVa.Text + " " + lblSD.Text;
                StoreStnShot(radha, radva, sd, ref _Stn2);
            }
            else
            {
                // A shot is written as a $TPTS record only when no station slot is waiting.
                // Writing it also clears the timeout count.
                CreateTSComsFile(Easting,Northing,zFinal);
                _iTOCount = 0;
            }
            // Cleared after every shot, so each Measure press captures one measurement only.
            _iNextMeasurefunction = 0;

          

   

        }
        private void btnTSConnect_Click(object sender, EventArgs e)
        {
            btnConnect_Click(sender, e);
        }

        private void richTextBoxLog_TextChanged(object sender, EventArgs e)
        {

        }

        /// <summary>
        /// Writes one $TPGPS record: fix, satellites, GPS time, latitude, longitude, altitude, two
        /// zero fields, HDOP and accuracy. Example: "$TPGPS,3,12,05/01/2024
        /// 09:30:12,51.50000000,-0.12000000,45.210,0.000,0.000,0.900,0.020". It returns false and
        /// drops the fix while the previous file still exists.
        /// </summary>
        bool CreateComsFile(int iFix, int iSats, DateTime dtGPStime, double dLat, double dLng,double dAlt, double dHdop, double dAcc)
        {
            string sFileName = _sComsFile;
            if (System.IO.File.Exists(sFileName)==true)
            {
                //previous file not yet processed
                return false;
            }

            // The time is formatted day first, with a 24-hour clock.
            string sGPSdatetime = dtGPStime.ToString("dd/MM/yyyy HH:mm:ss");


            double dGnd = 0;
            double dSlope = 0;
            string sLine = "$TPGPS," + iFix.ToString() + "," + iSats.ToString() + "," + sGPSdatetime;
            sLine = sLine + "," + dLat.ToString("0.00000000") + "," + dLng.ToString("0.00000000") + "," + dAlt.ToString("0.000");
            sLine = sLine + "," + dGnd.ToString("0.000") + "," + dSlope.ToString("0.000");
            sLine = sLine + "," + dHdop.ToString("0.000") + "," + dAcc.ToString("0.000");
            File.WriteAllText(sFileName, sLine);
            return true;


        }

        /// <summary>
        /// Writes "$TPTS,E,N,Z" to three decimals, for example "$TPTS,1000.123,2000.456,50.789".
        /// Like the GNSS record, it is skipped while the earlier file is still there. The timeout
        /// writes -1 for all three values.
        /// </summary>
        bool CreateTSComsFile(double dE, double dN, double dZ)
        {
            string sFileName = _sComsFile;
            if (System.IO.File.Exists(sFileName) == true)
            {
                //previous file not yet processed
                return false;
            }

            string sLine = "$TPTS," + dE.ToString("0.000") + "," + dN.ToString("0.000") + "," + dZ.ToString("0.000");
            File.WriteAllText(sFileName, sLine);
            return true;


        }












        /// <summary>
        /// Marshals to the UI thread, then shows latitude and longitude to eight decimals and the
        /// height in metres.
        /// </summary>
        void myDisplayCoordinates(double dlat, double dlng,double dalt)
        {

            if (this.InvokeRequired)
            {
                this.Invoke(new Action<double, double, double>(myDisplayCoordinates), dlat, dlng, dalt);
                return;
            }

            lblBigLat.Text = dlat.ToString("0.00000000");
            lblBigLng.Text = dlng.ToString("0.00000000");
            lblBigAlt.Text = dalt.ToString("0.000") + "m";
        }

        /// <summary>
        /// Handles each positioning epoch. With a coordinate it writes a full record, logs the
        /// solution and shows the position. Without one it writes a no-position record. Only the
        /// coordinate's presence is checked before the other observations are used.
        /// </summary>
        private void PositioningOnNewPositioningObservations(object sender, PositioningObservationEventArgs e)
        {
            System.Console.Beep();

            IObservationContainer observations = e.GetObservations();
            if (observations.HasObservation<ICoordinateObservation>(ObservationType.Coordinate))
            {
                ICoordinateObservation coordinate = observations.GetObservation<ICoordinateObservation>(ObservationType.Coordinate);
                ISolutionTypeObservation solutionType = observations.GetObservation<ISolutionTypeObservation>(ObservationType.SolutionType);
                ISatellitesObservation satellites = observations.GetObservation<ISatellitesObservation>(ObservationType.Satellites);
                IDilutionOfPrecisionObservation dilution = observations.GetObservation<IDilutionOfPrecisionObservation>(ObservationType.DilutionOfPrecision);
                IPrecisionObservation precision = observations.GetObservation<IPrecisionObservation>(ObservationType.Precision);
                IGpsTimeObservation gpsTime = observations.GetObservation<IGpsTimeObservation>(ObservationType.GpsTime);

                // The observation gives latitude and longitude in radians, and the record and
                // labels use degrees.
                double dLat = coordinate.Coordinates.Latitude * pelritoUtils.radtodeg;
                double dLng = coordinate.Coordinates.Longitude * pelritoUtils.radtodeg;



               int iFix = 1;
                string sLogLine = solutionType.SolutionType + " = " + dLat.ToString("0.00000000") + "," + dLng.ToString("0.00000000");

                // Fix codes: Autonomous 1, Float 2, Fixed 3, DGPS 4. Any other solution type keeps
                // the starting value of 1.
                if (solutionType.SolutionType == SolutionType.Autonomous)
                {
                    iFix = 1;
                }
                if (solutionType.SolutionType == SolutionType.Float)
                {
                    iFix = 2;
                }
                if (solutionType.SolutionType == SolutionType.Fixed)
                {
                    iFix = 3;
                }
                if (solutionType.SolutionType == SolutionType.DGPS)
                {
                    iFix = 4;
                }
                       
                CreateComsFile(iFix, satellites.NumberOfSatellites, gpsTime.GpsTime, dLat, dLng, coordinate.Coordinates.Height, dilution.HDOP, precision.HorizontalPrecision);
                WriteLog(sLogLine);
                myDisplayCoordinates(dLat, dLng, coordinate.Coordinates.Height);
                _iTOCount = 0;
            }
            else
            {
                // The no-position record has fix 0, one satellite, the local time, zero
                // coordinates and accuracy 999. It does not reset the timeout count.
                CreateComsFile(0, 1, DateTime.Now, 0, 0, 0, 0, 999);
                WriteLog("No Position");
            }
        }


        /// <summary>
        /// The handler is removed before it is added, so pressing it twice still handles every
        /// epoch once.
        /// </summary>
        private void btnStartTracking_Click(object sender, EventArgs e)
        {
            if (_sensor == null)
            {
                return;
            }
            ISsiPositioning positioning = _sensor.GetInterface<ISsiPositioning>();
            positioning.NewPositioningObservations -= PositioningOnNewPositioningObservations;
            positioning.NewPositioningObservations += PositioningOnNewPositioningObservations;
            var settings = new PositioningSettings();
            positioning.StartPositioning(settings);
        }

        /// <summary>
        /// _bAutoReconnect is cleared before Disconnect, so the Disconnected event that follows
        /// does not reopen the connection dialog.
        /// </summary>
        private void btnDisconnect_Click(object sender, EventArgs e)
        {
            if (_sensor == null)
            {
                return;
            }
            _bAutoReconnect = false;
            _sensor.Disconnect();
            WriteLog("GPS Disconnection Compelete");
        }
        private void btnTSdisconnect_Click(object sender, EventArgs e)
        {
            if (_sensor == null)
            {
                return;
            }
            _bAutoReconnect = false;
            _sensor.Disconnect();
            WriteLog("TS Disconnection Compelete");

        }

        private void instrumentStatusControl_Load(object sender, EventArgs e)
        {

        }

        /// <summary>
        /// Marks Station 1 as unmeasured and sets the slot before opening the functions dialog, so
        /// the next measurement taken there is stored as this shot.
        /// </summary>
        private void btnMeasureStn1_Click(object sender, EventArgs e)
        {
            _iNextMeasurefunction = 1;
            _Stn1.Sd = -1;
            _brimetoFunctionsForm.ShowDialog(this);
          }
        private void StopTrackingCompleted(IAsyncResult ar)
        {
          
        }

        bool LoadSingleStation(ref pelritoUtils.StnDetails stn, string sStnDetails,string sIh)
        {
            int i = sStnDetails.LastIndexOf('@');
            if (i == -1)
            {
                return false;
            }
            // Taking i - 1 characters cuts off the separator before '@'. An '@' at position 0
            // makes the length negative and Substring throws.
            stn.sID = sStnDetails.Substring(0, i - 1);
            string sCoords = sStnDetails.Substring(i + 1).Trim();
            // Split on single spaces, so a double space makes an empty part and shifts X, Y and Z.
            string[] sBits = sCoords.Split(' ');
            if (sBits.Length < 3)
            {
                return false;
            }
            stn.X = pelritoUtils.ToDouble(sBits[0]);
            stn.Y = pelritoUtils.ToDouble(sBits[1]);
            stn.Z = pelritoUtils.ToDouble(sBits[2]);
            stn.Ih = pelritoUtils.ToDouble(sIh);
            return true;
        }
        /// <summary>
        /// Fills both backsights and the new station ID from the JSON fields Stn1, Ih1, Stn2, Ih2
        /// and NewStn in the setup file in the temp folder. It returns false only when the file is
        /// missing. The labels are filled whether or not each station parsed.
        /// </summary>
        bool ReadFreeStationSetupDetails()
        {

            string sFile = pelritoUtils.GetTempFolder() + "\\TotalStn Setup.TXT";
            if (System.IO.File.Exists(sFile) == false)
            {
                return false;
            }

            string sBuff  = System.IO.File.ReadAllText(sFile);
            
            LoadSingleStation(ref _Stn1, pelritoUtils.ExtractJSONfield("\"Stn1\"", sBuff), pelritoUtils.ExtractJSONfield("\"Ih1\"", sBuff));
            lblStn1ID.Text = _Stn1.sID;
            lblStn1Ih.Text = _Stn1.Ih.ToString("0.000");

            LoadSingleStation(ref _Stn2, pelritoUtils.ExtractJSONfield("\"Stn2\"", sBuff), pelritoUtils.ExtractJSONfield("\"Ih2\"", sBuff));
            lblStn2ID.Text = _Stn2.sID;
            lblStn2Ih.Text = _Stn2.Ih.ToString("0.000");
            // A negative height keeps UpdateTSpanel from adding an instrument height until a
            // station is accepted or restored.
            _stnOcc.Ih = -999.9;
            _stnOcc.sID = pelritoUtils.ExtractJSONfield("\"NewStn\"", sBuff);
            lblNewStn.Text = _stnOcc.sID;



            return true ;
        }
        /// <summary>
        /// The button toggles. The first press loads the setup, resets both shots and stops
        /// tracking. A second press returns to the TS panel with the saved occupied station back.
        /// </summary>
        void StartFreeStation()
        {
            //get hold of the free station setup details
            if (panelSetup.Visible == false)
            {
                if (!ReadFreeStationSetupDetails())
                {
                    return;
                }
                panelSetup.Visible = true;
                panelTS.Visible = false;
                panelSetup.Top = panelTS.Top;
                panelSetup.Left = panelTSControls.Left + panelTSControls.Width;
                _Stn1.Sd = -1;
                _Stn2.Sd = -1;
                btnCalcFreeStation.Enabled = false;
                instrumentStatusControl.SetTracking(false);
                

                if (_sensor == null)
                {
                    return;
                }

                // Tracking is stopped so that the next measurement is a single shot for a
                // backsight. The completion callback does nothing.
                var tracking = _sensor.GetInterface<ISsiTracking>(InterfaceTypeTotalStation.Tracking);
                tracking.BeginStopTracking(StopTrackingCompleted);
                return;
            }
            RestoreSetupDetails();
            panelSetup.Visible = false;
            panelTS.Visible = true;
        }
        private void btnPerformSetup_Click(object sender, EventArgs e)
        {
            StartFreeStation();
        }

        private void btnMeasureStn2_Click(object sender, EventArgs e)
        {
            _iNextMeasurefunction = 2;
            _Stn2.Sd = -1;
            _brimetoFunctionsForm.ShowDialog(this);
        }

        /// <summary>
        /// Saves the occupied station as six comma-separated fields: ID, X, Y, Z, Ih and the
        /// orientation Ha to six decimals. RestoreSetupDetails reads them back by position.
        /// </summary>
        void SaveSetupDetails(pelritoUtils.StnDetails myStn)
        {
            string sFile = pelritoUtils.GetMyDaldarixFolder() + "\\K-OccStn.TXT";
            string sBuff = myStn.sID + "," + myStn.X.ToString("0.000") + "," + myStn.Y.ToString("0.000") + "," + myStn.Z.ToString("0.000");
            sBuff = sBuff + "," + myStn.Ih.ToString("0.000") + "," + myStn.Ha.ToString("0.000000");
            File.WriteAllText(sFile, sBuff);
        }
        /// <summary>
        /// Leaves _stnOcc unchanged when the file is missing. Fields are taken by index in
        /// SaveSetupDetails order, so an ID containing a comma would shift every later field.
        /// </summary>
        void RestoreSetupDetails()
        {
            pelritoUtils.StnDetails myStn = new pelritoUtils.StnDetails();
            string sFile = pelritoUtils.GetMyDaldarixFolder() + "\\K-OccStn.TXT";
            if (!System.IO.File.Exists(sFile))
            {
                return ;
            }

            string sBuff = System.IO.File.ReadAllText(sFile);
            string[] slines = sBuff.Split(',');
            myStn.sID = slines[0];
            myStn.X = pelritoUtils.ToDouble(slines[1]);
            myStn.Y = pelritoUtils.ToDouble(slines[2]);
            myStn.Z = pelritoUtils.ToDouble(slines[3]);
            myStn.Ih = pelritoUtils.ToDouble(slines[4]);
            myStn.Ha = pelritoUtils.ToDouble(slines[5]);
            _stnOcc = myStn;


        }

        /// <summary>
        /// Needs both backsight shots; an Sd below 0 means the Measure press has not been answered
        /// yet. The new station starts with a height of 1.5 and the setup's ID, and
        /// CalculateFreeStation fills in its position. On Yes the station becomes the occupied one
        /// and is saved.
        /// </summary>
        private void btnCalcFreeStation_Click(object sender, EventArgs e)
        {
            if (_Stn1.Sd < 0)
            {
                MessageBox.Show("Observation 1 missing");
                return;
            }
            if (_Stn2.Sd < 0)
            {
                MessageBox.Show("Observation 2 missing");
                return;
            }
            pelritoUtils.StnDetails newStn = new pelritoUtils.StnDetails();
            newStn.Ih = 1.5;
            newStn.sID = _stnOcc.sID;

              
            double sErr = 0;
            pelritoUtils.CalculateFreeStation(_Stn1, _Stn2, ref newStn,ref sErr);
            DialogResult result = System.Windows.Forms.MessageBox.Show("Accept New Stn at:" + Environment.NewLine + newStn.X.ToString("0.000") + "," + newStn.Y.ToString("0.000") + "," + newStn.Z.ToString("0.000") + Environment.NewLine + Environment.NewLine + "(Instrument Height=" + newStn.Ih.ToString("0.000") + ")", "Results", MessageBoxButtons.YesNo);
            if (result == System.Windows.Forms.DialogResult.Yes)
            {
                panelSetup.Visible = false;
                panelTS.Visible = true;
                // The orientation is the computed bearing to Station 2 minus the raw Ha observed
                // to it. A bearing of 1.0 and an observed 0.3 give 0.7, so a later raw reading of
                // 0.3 shows as 1.0.
                double dBrgStn2 = pelritoUtils.GetBearing(newStn.X, newStn.Y, _Stn2.X, _Stn2.Y);
                _stnOcc = newStn;
                _stnOcc.Ha = dBrgStn2 - _Stn2.Ha;
                SaveSetupDetails(_stnOcc);
               

            }
        }

        private void FormMain_Load(object sender, EventArgs e)
        {

        }

        private void btnHide_Click(object sender, EventArgs e)
        {
            TopMost = false;
            WindowState = FormWindowState.Minimized;
        }
        /// <summary>
        /// Starts a new copy of this executable with the given mode argument, then closes this one.
        /// </summary>
        void RestartApp(string sArg)
        {
            string sExePath = Assembly.GetExecutingAssembly().Location;
            pelritoUtils.StartNewApp(sExePath, sArg, false);
            Close();
        }
        /// <summary>
        /// In TS mode the button text contains "GPS", so the restart switches to GNSS mode, and the
        /// other way round.
        /// </summary>
        private void btnSwap_Click(object sender, EventArgs e)
        {
            string sArg = "";
            if (btnSwap.Text.Contains("GPS") == true )
            {
                 sArg = "/GPS";
            }
            else
            {
                sArg = "/TS";
            }
            RestartApp(sArg);
            
        }

        /// <summary>
        /// Every 1909 ms, reads the instruction file and deletes it, so each instruction is acted
        /// on once. "SHOWME" restores the window and keeps it on top; any other text is dropped.
        /// </summary>
        private void timerLookForInstruction_Tick(object sender, EventArgs e)
        {
            if (System.IO.File.Exists(_sInstructionFile) == false)
            {
                return;
            }
            string sInstruction = File.ReadAllText(_sInstructionFile);
            pelritoUtils.DeleteFile(_sInstructionFile);
            if (sInstruction == "SHOWME")
            {
                this.WindowState = FormWindowState.Normal;
                TopMost = true;
            }

        }

        private void panelTSControls_Paint(object sender, PaintEventArgs e)
        {

        }

        /// <summary>
        /// Steps the display mode 0, 1, 2, then back to 0 and renames the captions to match. The
        /// labels refresh at the next measurement.
        /// </summary>
        private void label8_Click(object sender, EventArgs e)
        {
            _iDisplayMode++;
            if (_iDisplayMode>2)
            {
                _iDisplayMode = 0;
            }
            if (_iDisplayMode == 0)
            {
                label8.Text = "Ha";
                label7.Text = "Va";
                label6.Text = "Sd";
                return;
            }
            if (_iDisplayMode == 1)
            {
                label8.Text = "Brg";
                label7.Text = "Va";
                label6.Text = "Sd";
                return;
            }

            label8.Text = "E:";
            label7.Text = "N:";
            label6.Text = "Z:";


        }

        private void lblStn1Ih_Click(object sender, EventArgs e)
        {

        }

        /// <summary>
        /// Offers each instrument in turn. The first Yes saves its name to the mode's preference
        /// file and restarts in the same mode. If every answer is No, nothing changes. The saved
        /// name is later matched by Contains in LoadGPSdriver or LoadTSdriver.
        /// </summary>
        private void lnkInstrument_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
        {
            if (this._bIsTotalStation)
            {
                
                

                if (MessageBox.Show("Switch To SPS Total Station", "Instrument", MessageBoxButtons.YesNo) == DialogResult.Yes)
                {
                    System.IO.File.WriteAllText(pelritoUtils.GetMyDaldarixFolder() + "\\K-TS.TXT", "SPS");
                    RestartApp("/TS");
                    return ;
                }
                if (MessageBox.Show("Switch To S-Series", "Instrument", MessageBoxButtons.YesNo) == DialogResult.Yes)
                {
                    System.IO.File.WriteAllText(pelritoUtils.GetMyDaldarixFolder() + "\\K-TS.TXT", "S-Series");
                    RestartApp("/TS");
                    return ;

                }
                if (MessageBox.Show("Switch To Simulator", "Instrument", MessageBoxButtons.YesNo) == DialogResult.Yes)
                {
                    System.IO.File.WriteAllText(pelritoUtils.GetMyDaldarixFolder() + "\\K-TS.TXT", "Mock");
                    RestartApp("/TS");
                    return;

                }
            }
            else

            {
                if (MessageBox.Show("Switch To SPS GPS", "Instrument", MessageBoxButtons.YesNo) == DialogResult.Yes)
                {
                    System.IO.File.WriteAllText(pelritoUtils.GetMyDaldarixFolder() + "\\K-GPS.TXT", "SPS");
                    RestartApp("/GPS");
                    return;
                }
                if (MessageBox.Show("Switch To R-Series", "Instrument", MessageBoxButtons.YesNo) == DialogResult.Yes)
                {
                    System.IO.File.WriteAllText(pelritoUtils.GetMyDaldarixFolder() + "\\K-GPS.TXT", "R-Series");
                    RestartApp("/GPS");
                    return;
                }

                

            }
        }

        /// <summary>
        /// Disables itself first so the driver loads only once. Being a timer tick, it runs after
        /// the constructor, once the message loop is running.
        /// </summary>
        private void timerLoadDriver_Tick(object sender, EventArgs e)
        {
            timerLoadDriver.Enabled = false;
            if (_bIsTotalStation)
            {
                LoadTSdriver();
                return;
            }
            LoadGPSdriver();
        }
        /// <summary>
        /// Starts an RTK survey over the internet with NTRIP corrections. The server settings come
        /// from the saved "VRS" setting, and a default is stored when it is empty.
        /// </summary>
        private void StartVRSNow()
        {

            if (_sensor == null)
            {
                return;
            }
          

            var rtk = this._sensor.GetInterface<ISsiRtkSurvey>();
            //Setup link parameter interface type
            var linkParameter = rtk.CreateLinkParameter(LinkParameterType.Internet);
            var correctionDataSources = rtk.CreateCorrectionDataSource(CorrectionDataSourceType.Ntrip);
            var ntrip = correctionDataSources as ICorrectionDataSourceNTRIPSettings;
            string sVRS = pelritoUtils.GetPrecisionSetting("VRS", "");
            if (sVRS == "")
            {
                sVRS = "203.0.113.10,2101,TVN_RTCM_31,<NTRIP_USER>,<NTRIP_PASSWORD>";
                pelritoUtils.SetPrecisionSetting("VRS", sVRS);
                 
            }
            // Five comma-separated fields in order: server address, port, mount point, user name
            // and password.
            string[] sVRSfields = sVRS.Split(',');
            ntrip.ServerAddress = sVRSfields[0];
            ntrip.ServerPort = pelritoUtils.ToInt(sVRSfields[1]); 
            ntrip.MountPoint = sVRSfields[2];
            ntrip.User = sVRSfields[3];
            ntrip.Password = sVRSfields[4];



            var settings = new SurveySettings(linkParameter, correctionDataSources);
            rtk.StartSurvey(settings);
        }

        private void btnConfigureVRS_Click(object sender, EventArgs e)
        {
            StartVRSNow();
        }

        /// <summary>
        /// Ticks every 1000 ms. The sixth tick without new data writes an empty record, which is -1
        /// values for TS or the no-position record for GNSS, and the count starts again. A record
        /// skipped because the coms file still exists is not retried.
        /// </summary>
        private void timerTO_Tick(object sender, EventArgs e)
        {
            _iTOCount++;
            if (_iTOCount > 5)
            { 
                 //create a timeout
                if (_bIsTotalStation)
                {
                    CreateTSComsFile(-1, -1, -1);
                }
                if(!_bIsTotalStation)
                {
                    CreateComsFile(0, 1, DateTime.Now, 0, 0, 0, 0, 999);
                }
                _iTOCount = 0;
            }
        }

        /// <summary>
        /// Removes the running marker. Any error, such as the file already being gone, is ignored
        /// so closing continues.
        /// </summary>
        private void FormMain_FormClosing(object sender, FormClosingEventArgs e)
        {
            try
            {
                System.IO.File.Delete(pelritoUtils.GetTempFolder() + "\\Precision.running");
            }
            catch
            {

            }
        }
        #endregion
    }
}
