namespace Brimeto.Ssi.NewBrimetoFunctions
{
    partial class FormMain
    {
        private System.ComponentModel.IContainer components;
        private System.Windows.Forms.RichTextBox richTextBoxLog;
        private InstrumentStatusControl instrumentStatusControl;
        private System.Windows.Forms.OpenFileDialog selectDriverDialog;
        private System.Windows.Forms.Button btnConfigureVRS;
        private System.Windows.Forms.Button btnDisconnect;
        private System.Windows.Forms.Button btnStartTracking;
        private System.Windows.Forms.Button btnConnect;
        private System.Windows.Forms.Button btnImportDriver;
        private System.Windows.Forms.Panel panelGPS;
        private System.Windows.Forms.Label lblBigAlt;
        private System.Windows.Forms.Label lblBigLng;
        private System.Windows.Forms.Label lblBigLat;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Label lblLat;
        private System.Windows.Forms.Button btnLoadTSdriver;
        private System.Windows.Forms.Button btnTSConnect;
        private System.Windows.Forms.Panel panelTS;
        private System.Windows.Forms.Label lblSD;
        private System.Windows.Forms.Label lblVa;
        private System.Windows.Forms.Label lblHa;
        private System.Windows.Forms.Label label6;
        private System.Windows.Forms.Label label7;
        private System.Windows.Forms.Label label8;
        private System.Windows.Forms.Button btnTSdisconnect;
        private System.Windows.Forms.Panel panelSetup;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.Label lblStn1ID;
        private System.Windows.Forms.Label label4;
        private System.Windows.Forms.Label label13;
        private System.Windows.Forms.Label lblStn2Obs;
        private System.Windows.Forms.Label lblStn1Obs;
        private System.Windows.Forms.Label lblStn2Ih;
        private System.Windows.Forms.Label label9;
        private System.Windows.Forms.Label lblStn2ID;
        private System.Windows.Forms.Label label11;
        private System.Windows.Forms.Button btnMeasureStn2;
        private System.Windows.Forms.Button btnMeasureStn1;
        private System.Windows.Forms.Label lblStn1Ih;
        private System.Windows.Forms.Button btnPerformSetup;
        private System.Windows.Forms.Button btnCalcFreeStation;
        private System.Windows.Forms.Panel panelGPSControls;
        private System.Windows.Forms.Panel panelTSControls;
        private System.Windows.Forms.Button btnHide;
        private System.Windows.Forms.Button btnSwap;
        private System.Windows.Forms.Timer timerLookForInstruction;
        private System.Windows.Forms.Label lblNewStn;
        private System.Windows.Forms.Label label5;
        private System.Windows.Forms.LinkLabel lnkInstrument;
        private System.Windows.Forms.Timer timerLoadDriver;
        private System.Windows.Forms.Timer timerTO;

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormMain));
            this.richTextBoxLog = new System.Windows.Forms.RichTextBox();
            this.selectDriverDialog = new System.Windows.Forms.OpenFileDialog();
            this.btnConfigureVRS = new System.Windows.Forms.Button();
            this.btnDisconnect = new System.Windows.Forms.Button();
            this.btnStartTracking = new System.Windows.Forms.Button();
            this.btnConnect = new System.Windows.Forms.Button();
            this.btnImportDriver = new System.Windows.Forms.Button();
            this.panelGPS = new System.Windows.Forms.Panel();
            this.lblBigAlt = new System.Windows.Forms.Label();
            this.lblBigLng = new System.Windows.Forms.Label();
            this.lblBigLat = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            this.label1 = new System.Windows.Forms.Label();
            this.lblLat = new System.Windows.Forms.Label();
            this.btnLoadTSdriver = new System.Windows.Forms.Button();
            this.btnTSConnect = new System.Windows.Forms.Button();
            this.panelTS = new System.Windows.Forms.Panel();
            this.lblSD = new System.Windows.Forms.Label();
            this.lblVa = new System.Windows.Forms.Label();
            this.lblHa = new System.Windows.Forms.Label();
            this.label6 = new System.Windows.Forms.Label();
            this.label7 = new System.Windows.Forms.Label();
            this.label8 = new System.Windows.Forms.Label();
            this.btnPerformSetup = new System.Windows.Forms.Button();
            this.btnTSdisconnect = new System.Windows.Forms.Button();
            this.panelSetup = new System.Windows.Forms.Panel();
            this.btnCalcFreeStation = new System.Windows.Forms.Button();
            this.btnMeasureStn2 = new System.Windows.Forms.Button();
            this.btnMeasureStn1 = new System.Windows.Forms.Button();
            this.lblNewStn = new System.Windows.Forms.Label();
            this.label13 = new System.Windows.Forms.Label();
            this.lblStn2Obs = new System.Windows.Forms.Label();
            this.lblStn1Obs = new System.Windows.Forms.Label();
            this.lblStn2Ih = new System.Windows.Forms.Label();
            this.label9 = new System.Windows.Forms.Label();
            this.lblStn2ID = new System.Windows.Forms.Label();
            this.label11 = new System.Windows.Forms.Label();
            this.lblStn1Ih = new System.Windows.Forms.Label();
            this.label3 = new System.Windows.Forms.Label();
            this.lblStn1ID = new System.Windows.Forms.Label();
            this.label4 = new System.Windows.Forms.Label();
            this.panelGPSControls = new System.Windows.Forms.Panel();
            this.panelTSControls = new System.Windows.Forms.Panel();
            this.btnHide = new System.Windows.Forms.Button();
            this.btnSwap = new System.Windows.Forms.Button();
            this.timerLookForInstruction = new System.Windows.Forms.Timer(this.components);
            this.label5 = new System.Windows.Forms.Label();
            this.lnkInstrument = new System.Windows.Forms.LinkLabel();
            this.timerLoadDriver = new System.Windows.Forms.Timer(this.components);
            this.timerTO = new System.Windows.Forms.Timer(this.components);
            this.instrumentStatusControl = new InstrumentStatusControl();
            this.panelGPS.SuspendLayout();
            this.panelTS.SuspendLayout();
            this.panelSetup.SuspendLayout();
            this.panelGPSControls.SuspendLayout();
            this.panelTSControls.SuspendLayout();
            this.SuspendLayout();
            // 
            // richTextBoxLog
            // 
            this.richTextBoxLog.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.richTextBoxLog.Location = new System.Drawing.Point(12, 420);
            this.richTextBoxLog.Name = "richTextBoxLog";
            this.richTextBoxLog.ReadOnly = true;
            this.richTextBoxLog.Size = new System.Drawing.Size(984, 107);
            this.richTextBoxLog.TabIndex = 3;
            this.richTextBoxLog.Text = "";
            this.richTextBoxLog.TextChanged += new System.EventHandler(this.richTextBoxLog_TextChanged);
            // 
            // selectDriverDialog
            // 
            this.selectDriverDialog.DefaultExt = "dll";
            this.selectDriverDialog.Filter = "Driver Assembly|*.dll";
            this.selectDriverDialog.Title = "Select Driver Assembly";
            // 
            // btnConfigureVRS
            // 
            this.btnConfigureVRS.BackColor = System.Drawing.Color.DarkOrange;
            this.btnConfigureVRS.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnConfigureVRS.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnConfigureVRS.ForeColor = System.Drawing.Color.White;
            this.btnConfigureVRS.Location = new System.Drawing.Point(3, 105);
            this.btnConfigureVRS.Name = "btnConfigureVRS";
            this.btnConfigureVRS.Size = new System.Drawing.Size(135, 45);
            this.btnConfigureVRS.TabIndex = 12;
            this.btnConfigureVRS.Text = "Start VRS";
            this.btnConfigureVRS.UseVisualStyleBackColor = false;
            this.btnConfigureVRS.Click += new System.EventHandler(this.btnConfigureVRS_Click);
            // 
            // btnDisconnect
            // 
            this.btnDisconnect.BackColor = System.Drawing.Color.DarkOrange;
            this.btnDisconnect.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnDisconnect.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnDisconnect.ForeColor = System.Drawing.Color.White;
            this.btnDisconnect.Location = new System.Drawing.Point(3, 248);
            this.btnDisconnect.Name = "btnDisconnect";
            this.btnDisconnect.Size = new System.Drawing.Size(135, 45);
            this.btnDisconnect.TabIndex = 11;
            this.btnDisconnect.Text = "Disconnect";
            this.btnDisconnect.UseVisualStyleBackColor = false;
            this.btnDisconnect.Click += new System.EventHandler(this.btnDisconnect_Click);
            // 
            // btnStartTracking
            // 
            this.btnStartTracking.BackColor = System.Drawing.Color.DarkOrange;
            this.btnStartTracking.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnStartTracking.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnStartTracking.ForeColor = System.Drawing.Color.White;
            this.btnStartTracking.Location = new System.Drawing.Point(3, 54);
            this.btnStartTracking.Name = "btnStartTracking";
            this.btnStartTracking.Size = new System.Drawing.Size(135, 45);
            this.btnStartTracking.TabIndex = 10;
            this.btnStartTracking.Text = "Start Tracking";
            this.btnStartTracking.UseVisualStyleBackColor = false;
            this.btnStartTracking.Click += new System.EventHandler(this.btnStartTracking_Click);
            // 
            // btnConnect
            // 
            this.btnConnect.BackColor = System.Drawing.Color.DarkOrange;
            this.btnConnect.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnConnect.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnConnect.ForeColor = System.Drawing.Color.White;
            this.btnConnect.Location = new System.Drawing.Point(3, 3);
            this.btnConnect.Name = "btnConnect";
            this.btnConnect.Size = new System.Drawing.Size(135, 45);
            this.btnConnect.TabIndex = 9;
            this.btnConnect.Text = "Connect";
            this.btnConnect.UseVisualStyleBackColor = false;
            this.btnConnect.Click += new System.EventHandler(this.btnConnect_Click);
            // 
            // btnImportDriver
            // 
            this.btnImportDriver.BackColor = System.Drawing.Color.DarkOrange;
            this.btnImportDriver.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnImportDriver.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnImportDriver.ForeColor = System.Drawing.Color.White;
            this.btnImportDriver.Location = new System.Drawing.Point(870, 129);
            this.btnImportDriver.Name = "btnImportDriver";
            this.btnImportDriver.Size = new System.Drawing.Size(135, 45);
            this.btnImportDriver.TabIndex = 8;
            this.btnImportDriver.Text = "Load GPSDriver";
            this.btnImportDriver.UseVisualStyleBackColor = false;
            this.btnImportDriver.Visible = false;
            this.btnImportDriver.Click += new System.EventHandler(this.btnImportDriver_Click);
            // 
            // panelGPS
            // 
            this.panelGPS.Controls.Add(this.lblBigAlt);
            this.panelGPS.Controls.Add(this.lblBigLng);
            this.panelGPS.Controls.Add(this.lblBigLat);
            this.panelGPS.Controls.Add(this.label2);
            this.panelGPS.Controls.Add(this.label1);
            this.panelGPS.Controls.Add(this.lblLat);
            this.panelGPS.Location = new System.Drawing.Point(176, 40);
            this.panelGPS.Name = "panelGPS";
            this.panelGPS.Size = new System.Drawing.Size(666, 257);
            this.panelGPS.TabIndex = 13;
            this.panelGPS.Visible = false;
            // 
            // lblBigAlt
            // 
            this.lblBigAlt.AutoSize = true;
            this.lblBigAlt.Font = new System.Drawing.Font("Microsoft Sans Serif", 48F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblBigAlt.ForeColor = System.Drawing.Color.White;
            this.lblBigAlt.Location = new System.Drawing.Point(141, 174);
            this.lblBigAlt.Name = "lblBigAlt";
            this.lblBigAlt.Size = new System.Drawing.Size(181, 73);
            this.lblBigAlt.TabIndex = 14;
            this.lblBigAlt.Text = "<Alt>";
            // 
            // lblBigLng
            // 
            this.lblBigLng.AutoSize = true;
            this.lblBigLng.Font = new System.Drawing.Font("Microsoft Sans Serif", 48F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblBigLng.ForeColor = System.Drawing.Color.White;
            this.lblBigLng.Location = new System.Drawing.Point(141, 96);
            this.lblBigLng.Name = "lblBigLng";
            this.lblBigLng.Size = new System.Drawing.Size(214, 73);
            this.lblBigLng.TabIndex = 13;
            this.lblBigLng.Text = "<Lng>";
            // 
            // lblBigLat
            // 
            this.lblBigLat.AutoSize = true;
            this.lblBigLat.Font = new System.Drawing.Font("Microsoft Sans Serif", 48F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblBigLat.ForeColor = System.Drawing.Color.White;
            this.lblBigLat.Location = new System.Drawing.Point(141, 20);
            this.lblBigLat.Name = "lblBigLat";
            this.lblBigLat.Size = new System.Drawing.Size(196, 73);
            this.lblBigLat.TabIndex = 12;
            this.lblBigLat.Text = "<Lat>";
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Font = new System.Drawing.Font("Microsoft Sans Serif", 48F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label2.ForeColor = System.Drawing.Color.White;
            this.label2.Location = new System.Drawing.Point(3, 168);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(107, 73);
            this.label2.TabIndex = 11;
            this.label2.Text = "Alt";
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Font = new System.Drawing.Font("Microsoft Sans Serif", 48F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label1.ForeColor = System.Drawing.Color.White;
            this.label1.Location = new System.Drawing.Point(3, 89);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(140, 73);
            this.label1.TabIndex = 10;
            this.label1.Text = "Lng";
            // 
            // lblLat
            // 
            this.lblLat.AutoSize = true;
            this.lblLat.Font = new System.Drawing.Font("Microsoft Sans Serif", 48F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblLat.ForeColor = System.Drawing.Color.White;
            this.lblLat.Location = new System.Drawing.Point(3, 14);
            this.lblLat.Name = "lblLat";
            this.lblLat.Size = new System.Drawing.Size(122, 73);
            this.lblLat.TabIndex = 9;
            this.lblLat.Text = "Lat";
            // 
            // btnLoadTSdriver
            // 
            this.btnLoadTSdriver.BackColor = System.Drawing.Color.DarkOrange;
            this.btnLoadTSdriver.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnLoadTSdriver.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnLoadTSdriver.ForeColor = System.Drawing.Color.White;
            this.btnLoadTSdriver.Location = new System.Drawing.Point(870, 180);
            this.btnLoadTSdriver.Name = "btnLoadTSdriver";
            this.btnLoadTSdriver.Size = new System.Drawing.Size(135, 45);
            this.btnLoadTSdriver.TabIndex = 14;
            this.btnLoadTSdriver.Text = "Load TS Driver";
            this.btnLoadTSdriver.UseVisualStyleBackColor = false;
            this.btnLoadTSdriver.Visible = false;
            this.btnLoadTSdriver.Click += new System.EventHandler(this.btnLoadTSdriver_Click);
            // 
            // btnTSConnect
            // 
            this.btnTSConnect.BackColor = System.Drawing.Color.DarkOrange;
            this.btnTSConnect.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnTSConnect.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnTSConnect.ForeColor = System.Drawing.Color.White;
            this.btnTSConnect.Location = new System.Drawing.Point(3, 3);
            this.btnTSConnect.Name = "btnTSConnect";
            this.btnTSConnect.Size = new System.Drawing.Size(135, 45);
            this.btnTSConnect.TabIndex = 15;
            this.btnTSConnect.Text = "Connect";
            this.btnTSConnect.UseVisualStyleBackColor = false;
            this.btnTSConnect.Click += new System.EventHandler(this.btnTSConnect_Click);
            // 
            // panelTS
            // 
            this.panelTS.Controls.Add(this.lblSD);
            this.panelTS.Controls.Add(this.lblVa);
            this.panelTS.Controls.Add(this.lblHa);
            this.panelTS.Controls.Add(this.label6);
            this.panelTS.Controls.Add(this.label7);
            this.panelTS.Controls.Add(this.label8);
            this.panelTS.Location = new System.Drawing.Point(545, 278);
            this.panelTS.Name = "panelTS";
            this.panelTS.Size = new System.Drawing.Size(677, 249);
            this.panelTS.TabIndex = 16;
            this.panelTS.Visible = false;
            // 
            // lblSD
            // 
            this.lblSD.AutoSize = true;
            this.lblSD.Font = new System.Drawing.Font("Microsoft Sans Serif", 48F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblSD.ForeColor = System.Drawing.Color.White;
            this.lblSD.Location = new System.Drawing.Point(152, 173);
            this.lblSD.Name = "lblSD";
            this.lblSD.Size = new System.Drawing.Size(195, 73);
            this.lblSD.TabIndex = 14;
            this.lblSD.Text = "<SD>";
            // 
            // lblVa
            // 
            this.lblVa.AutoSize = true;
            this.lblVa.Font = new System.Drawing.Font("Microsoft Sans Serif", 48F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblVa.ForeColor = System.Drawing.Color.White;
            this.lblVa.Location = new System.Drawing.Point(152, 93);
            this.lblVa.Name = "lblVa";
            this.lblVa.Size = new System.Drawing.Size(185, 73);
            this.lblVa.TabIndex = 13;
            this.lblVa.Text = "<Va>";
            // 
            // lblHa
            // 
            this.lblHa.AutoSize = true;
            this.lblHa.Font = new System.Drawing.Font("Microsoft Sans Serif", 48F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblHa.ForeColor = System.Drawing.Color.White;
            this.lblHa.Location = new System.Drawing.Point(152, 14);
            this.lblHa.Name = "lblHa";
            this.lblHa.Size = new System.Drawing.Size(188, 73);
            this.lblHa.TabIndex = 12;
            this.lblHa.Text = "<Ha>";
            // 
            // label6
            // 
            this.label6.AutoSize = true;
            this.label6.Font = new System.Drawing.Font("Microsoft Sans Serif", 48F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label6.ForeColor = System.Drawing.Color.White;
            this.label6.Location = new System.Drawing.Point(15, 178);
            this.label6.Name = "label6";
            this.label6.Size = new System.Drawing.Size(121, 73);
            this.label6.TabIndex = 11;
            this.label6.Text = "SD";
            // 
            // label7
            // 
            this.label7.AutoSize = true;
            this.label7.Font = new System.Drawing.Font("Microsoft Sans Serif", 48F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label7.ForeColor = System.Drawing.Color.White;
            this.label7.Location = new System.Drawing.Point(15, 93);
            this.label7.Name = "label7";
            this.label7.Size = new System.Drawing.Size(111, 73);
            this.label7.TabIndex = 10;
            this.label7.Text = "Va";
            // 
            // label8
            // 
            this.label8.AutoSize = true;
            this.label8.Font = new System.Drawing.Font("Microsoft Sans Serif", 48F, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label8.ForeColor = System.Drawing.Color.White;
            this.label8.Location = new System.Drawing.Point(15, 14);
            this.label8.Name = "label8";
            this.label8.Size = new System.Drawing.Size(114, 73);
            this.label8.TabIndex = 9;
            this.label8.Text = "Ha";
            this.label8.Click += new System.EventHandler(this.label8_Click);
            // 
            // btnPerformSetup
            // 
            this.btnPerformSetup.BackColor = System.Drawing.Color.DarkOrange;
            this.btnPerformSetup.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnPerformSetup.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnPerformSetup.ForeColor = System.Drawing.Color.White;
            this.btnPerformSetup.Location = new System.Drawing.Point(3, 161);
            this.btnPerformSetup.Name = "btnPerformSetup";
            this.btnPerformSetup.Size = new System.Drawing.Size(135, 47);
            this.btnPerformSetup.TabIndex = 19;
            this.btnPerformSetup.Text = "Free Station";
            this.btnPerformSetup.UseVisualStyleBackColor = false;
            this.btnPerformSetup.Click += new System.EventHandler(this.btnPerformSetup_Click);
            // 
            // btnTSdisconnect
            // 
            this.btnTSdisconnect.BackColor = System.Drawing.Color.DarkOrange;
            this.btnTSdisconnect.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnTSdisconnect.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnTSdisconnect.ForeColor = System.Drawing.Color.White;
            this.btnTSdisconnect.Location = new System.Drawing.Point(3, 332);
            this.btnTSdisconnect.Name = "btnTSdisconnect";
            this.btnTSdisconnect.Size = new System.Drawing.Size(135, 45);
            this.btnTSdisconnect.TabIndex = 17;
            this.btnTSdisconnect.Text = "Disconnect";
            this.btnTSdisconnect.UseVisualStyleBackColor = false;
            this.btnTSdisconnect.Click += new System.EventHandler(this.btnTSdisconnect_Click);
            // 
            // panelSetup
            // 
            this.panelSetup.Controls.Add(this.btnCalcFreeStation);
            this.panelSetup.Controls.Add(this.btnMeasureStn2);
            this.panelSetup.Controls.Add(this.btnMeasureStn1);
            this.panelSetup.Controls.Add(this.lblNewStn);
            this.panelSetup.Controls.Add(this.label13);
            this.panelSetup.Controls.Add(this.lblStn2Obs);
            this.panelSetup.Controls.Add(this.lblStn1Obs);
            this.panelSetup.Controls.Add(this.lblStn2Ih);
            this.panelSetup.Controls.Add(this.label9);
            this.panelSetup.Controls.Add(this.lblStn2ID);
            this.panelSetup.Controls.Add(this.label11);
            this.panelSetup.Controls.Add(this.lblStn1Ih);
            this.panelSetup.Controls.Add(this.label3);
            this.panelSetup.Controls.Add(this.lblStn1ID);
            this.panelSetup.Controls.Add(this.label4);
            this.panelSetup.Location = new System.Drawing.Point(205, 327);
            this.panelSetup.Name = "panelSetup";
            this.panelSetup.Size = new System.Drawing.Size(644, 305);
            this.panelSetup.TabIndex = 18;
            this.panelSetup.Visible = false;
            // 
            // btnCalcFreeStation
            // 
            this.btnCalcFreeStation.BackColor = System.Drawing.Color.DarkOrange;
            this.btnCalcFreeStation.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnCalcFreeStation.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnCalcFreeStation.ForeColor = System.Drawing.Color.White;
            this.btnCalcFreeStation.Location = new System.Drawing.Point(428, 146);
            this.btnCalcFreeStation.Name = "btnCalcFreeStation";
            this.btnCalcFreeStation.Size = new System.Drawing.Size(134, 45);
            this.btnCalcFreeStation.TabIndex = 28;
            this.btnCalcFreeStation.Text = "Calculate";
            this.btnCalcFreeStation.UseVisualStyleBackColor = false;
            this.btnCalcFreeStation.Click += new System.EventHandler(this.btnCalcFreeStation_Click);
            // 
            // btnMeasureStn2
            // 
            this.btnMeasureStn2.BackColor = System.Drawing.Color.DarkOrange;
            this.btnMeasureStn2.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnMeasureStn2.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnMeasureStn2.ForeColor = System.Drawing.Color.White;
            this.btnMeasureStn2.Location = new System.Drawing.Point(428, 78);
            this.btnMeasureStn2.Name = "btnMeasureStn2";
            this.btnMeasureStn2.Size = new System.Drawing.Size(135, 45);
            this.btnMeasureStn2.TabIndex = 18;
            this.btnMeasureStn2.Text = "Measure";
            this.btnMeasureStn2.UseVisualStyleBackColor = false;
            this.btnMeasureStn2.Click += new System.EventHandler(this.btnMeasureStn2_Click);
            // 
            // btnMeasureStn1
            // 
            this.btnMeasureStn1.BackColor = System.Drawing.Color.DarkOrange;
            this.btnMeasureStn1.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnMeasureStn1.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnMeasureStn1.ForeColor = System.Drawing.Color.White;
            this.btnMeasureStn1.Location = new System.Drawing.Point(428, 11);
            this.btnMeasureStn1.Name = "btnMeasureStn1";
            this.btnMeasureStn1.Size = new System.Drawing.Size(135, 45);
            this.btnMeasureStn1.TabIndex = 17;
            this.btnMeasureStn1.Text = "Measure";
            this.btnMeasureStn1.UseVisualStyleBackColor = false;
            this.btnMeasureStn1.Click += new System.EventHandler(this.btnMeasureStn1_Click);
            // 
            // lblNewStn
            // 
            this.lblNewStn.AutoSize = true;
            this.lblNewStn.Font = new System.Drawing.Font("Microsoft Sans Serif", 20.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblNewStn.ForeColor = System.Drawing.Color.White;
            this.lblNewStn.Location = new System.Drawing.Point(181, 148);
            this.lblNewStn.Name = "lblNewStn";
            this.lblNewStn.Size = new System.Drawing.Size(318, 31);
            this.lblNewStn.TabIndex = 29;
            this.lblNewStn.Text = "<Stn1 - Corner of Street>";
            // 
            // label13
            // 
            this.label13.AutoSize = true;
            this.label13.Font = new System.Drawing.Font("Microsoft Sans Serif", 20.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label13.ForeColor = System.Drawing.Color.White;
            this.label13.Location = new System.Drawing.Point(15, 148);
            this.label13.Name = "label13";
            this.label13.Size = new System.Drawing.Size(169, 31);
            this.label13.TabIndex = 25;
            this.label13.Text = "New Station:";
            // 
            // lblStn2Obs
            // 
            this.lblStn2Obs.AutoSize = true;
            this.lblStn2Obs.Location = new System.Drawing.Point(184, 125);
            this.lblStn2Obs.Name = "lblStn2Obs";
            this.lblStn2Obs.Size = new System.Drawing.Size(92, 13);
            this.lblStn2Obs.TabIndex = 24;
            this.lblStn2Obs.Text = "<HA> <Va> <SD>";
            // 
            // lblStn1Obs
            // 
            this.lblStn1Obs.AutoSize = true;
            this.lblStn1Obs.Location = new System.Drawing.Point(182, 59);
            this.lblStn1Obs.Name = "lblStn1Obs";
            this.lblStn1Obs.Size = new System.Drawing.Size(92, 13);
            this.lblStn1Obs.TabIndex = 23;
            this.lblStn1Obs.Text = "<HA> <Va> <SD>";
            // 
            // lblStn2Ih
            // 
            this.lblStn2Ih.AutoSize = true;
            this.lblStn2Ih.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblStn2Ih.ForeColor = System.Drawing.Color.Black;
            this.lblStn2Ih.Location = new System.Drawing.Point(262, 110);
            this.lblStn2Ih.Name = "lblStn2Ih";
            this.lblStn2Ih.Size = new System.Drawing.Size(34, 13);
            this.lblStn2Ih.TabIndex = 22;
            this.lblStn2Ih.Text = "<1.5>";
            // 
            // label9
            // 
            this.label9.AutoSize = true;
            this.label9.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label9.ForeColor = System.Drawing.Color.Black;
            this.label9.Location = new System.Drawing.Point(181, 110);
            this.label9.Name = "label9";
            this.label9.Size = new System.Drawing.Size(75, 13);
            this.label9.TabIndex = 21;
            this.label9.Text = "Target Height:";
            // 
            // lblStn2ID
            // 
            this.lblStn2ID.AutoSize = true;
            this.lblStn2ID.Font = new System.Drawing.Font("Microsoft Sans Serif", 20.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblStn2ID.ForeColor = System.Drawing.Color.White;
            this.lblStn2ID.Location = new System.Drawing.Point(181, 79);
            this.lblStn2ID.Name = "lblStn2ID";
            this.lblStn2ID.Size = new System.Drawing.Size(318, 31);
            this.lblStn2ID.TabIndex = 20;
            this.lblStn2ID.Text = "<Stn1 - Corner of Street>";
            // 
            // label11
            // 
            this.label11.AutoSize = true;
            this.label11.Font = new System.Drawing.Font("Microsoft Sans Serif", 20.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label11.ForeColor = System.Drawing.Color.White;
            this.label11.Location = new System.Drawing.Point(15, 79);
            this.label11.Name = "label11";
            this.label11.Size = new System.Drawing.Size(129, 31);
            this.label11.TabIndex = 19;
            this.label11.Text = "Station 2:";
            // 
            // lblStn1Ih
            // 
            this.lblStn1Ih.AutoSize = true;
            this.lblStn1Ih.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblStn1Ih.ForeColor = System.Drawing.Color.Black;
            this.lblStn1Ih.Location = new System.Drawing.Point(262, 44);
            this.lblStn1Ih.Name = "lblStn1Ih";
            this.lblStn1Ih.Size = new System.Drawing.Size(34, 13);
            this.lblStn1Ih.TabIndex = 16;
            this.lblStn1Ih.Text = "<1.5>";
            this.lblStn1Ih.Click += new System.EventHandler(this.lblStn1Ih_Click);
            // 
            // label3
            // 
            this.label3.AutoSize = true;
            this.label3.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label3.ForeColor = System.Drawing.Color.Black;
            this.label3.Location = new System.Drawing.Point(181, 44);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(75, 13);
            this.label3.TabIndex = 15;
            this.label3.Text = "Target Height:";
            // 
            // lblStn1ID
            // 
            this.lblStn1ID.AutoSize = true;
            this.lblStn1ID.Font = new System.Drawing.Font("Microsoft Sans Serif", 20.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblStn1ID.ForeColor = System.Drawing.Color.White;
            this.lblStn1ID.Location = new System.Drawing.Point(181, 13);
            this.lblStn1ID.Name = "lblStn1ID";
            this.lblStn1ID.Size = new System.Drawing.Size(318, 31);
            this.lblStn1ID.TabIndex = 14;
            this.lblStn1ID.Text = "<Stn1 - Corner of Street>";
            // 
            // label4
            // 
            this.label4.AutoSize = true;
            this.label4.Font = new System.Drawing.Font("Microsoft Sans Serif", 20.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label4.ForeColor = System.Drawing.Color.White;
            this.label4.Location = new System.Drawing.Point(15, 13);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(129, 31);
            this.label4.TabIndex = 13;
            this.label4.Text = "Station 1:";
            // 
            // panelGPSControls
            // 
            this.panelGPSControls.Controls.Add(this.btnConnect);
            this.panelGPSControls.Controls.Add(this.btnStartTracking);
            this.panelGPSControls.Controls.Add(this.btnDisconnect);
            this.panelGPSControls.Controls.Add(this.btnConfigureVRS);
            this.panelGPSControls.Enabled = false;
            this.panelGPSControls.Location = new System.Drawing.Point(2, 12);
            this.panelGPSControls.Name = "panelGPSControls";
            this.panelGPSControls.Size = new System.Drawing.Size(146, 309);
            this.panelGPSControls.TabIndex = 19;
            // 
            // panelTSControls
            // 
            this.panelTSControls.Controls.Add(this.btnPerformSetup);
            this.panelTSControls.Controls.Add(this.instrumentStatusControl);
            this.panelTSControls.Controls.Add(this.btnTSConnect);
            this.panelTSControls.Controls.Add(this.btnTSdisconnect);
            this.panelTSControls.Enabled = false;
            this.panelTSControls.Location = new System.Drawing.Point(5, 327);
            this.panelTSControls.Name = "panelTSControls";
            this.panelTSControls.Size = new System.Drawing.Size(204, 385);
            this.panelTSControls.TabIndex = 20;
            this.panelTSControls.Paint += new System.Windows.Forms.PaintEventHandler(this.panelTSControls_Paint);
            // 
            // btnHide
            // 
            this.btnHide.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btnHide.BackColor = System.Drawing.Color.DarkOrange;
            this.btnHide.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnHide.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnHide.ForeColor = System.Drawing.Color.White;
            this.btnHide.Location = new System.Drawing.Point(870, 15);
            this.btnHide.Name = "btnHide";
            this.btnHide.Size = new System.Drawing.Size(126, 45);
            this.btnHide.TabIndex = 21;
            this.btnHide.Text = "Hide";
            this.btnHide.UseVisualStyleBackColor = false;
            this.btnHide.Click += new System.EventHandler(this.btnHide_Click);
            // 
            // btnSwap
            // 
            this.btnSwap.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btnSwap.BackColor = System.Drawing.Color.DarkOrange;
            this.btnSwap.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnSwap.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnSwap.ForeColor = System.Drawing.Color.White;
            this.btnSwap.Location = new System.Drawing.Point(870, 66);
            this.btnSwap.Name = "btnSwap";
            this.btnSwap.Size = new System.Drawing.Size(126, 45);
            this.btnSwap.TabIndex = 22;
            this.btnSwap.Text = "Swap";
            this.btnSwap.UseVisualStyleBackColor = false;
            this.btnSwap.Click += new System.EventHandler(this.btnSwap_Click);
            // 
            // timerLookForInstruction
            // 
            this.timerLookForInstruction.Enabled = true;
            this.timerLookForInstruction.Interval = 1909;
            this.timerLookForInstruction.Tick += new System.EventHandler(this.timerLookForInstruction_Tick);
            // 
            // label5
            // 
            this.label5.AutoSize = true;
            this.label5.Font = new System.Drawing.Font("Microsoft Sans Serif", 15.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label5.Location = new System.Drawing.Point(171, 12);
            this.label5.Name = "label5";
            this.label5.Size = new System.Drawing.Size(295, 25);
            this.label5.TabIndex = 15;
            this.label5.Text = "Currently Selected Instrument";
            // 
            // lnkInstrument
            // 
            this.lnkInstrument.AutoSize = true;
            this.lnkInstrument.Font = new System.Drawing.Font("Microsoft Sans Serif", 15.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lnkInstrument.Location = new System.Drawing.Point(465, 12);
            this.lnkInstrument.Name = "lnkInstrument";
            this.lnkInstrument.Size = new System.Drawing.Size(140, 25);
            this.lnkInstrument.TabIndex = 23;
            this.lnkInstrument.TabStop = true;
            this.lnkInstrument.Text = "lnkInstrument";
            this.lnkInstrument.LinkClicked += new System.Windows.Forms.LinkLabelLinkClickedEventHandler(this.lnkInstrument_LinkClicked);
            // 
            // timerLoadDriver
            // 
            this.timerLoadDriver.Interval = 500;
            this.timerLoadDriver.Tick += new System.EventHandler(this.timerLoadDriver_Tick);
            // 
            // timerTO
            // 
            this.timerTO.Enabled = true;
            this.timerTO.Interval = 1000;
            this.timerTO.Tick += new System.EventHandler(this.timerTO_Tick);
            // 
            // instrumentStatusControl
            // 
            this.instrumentStatusControl.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.instrumentStatusControl.Location = new System.Drawing.Point(4, 54);
            this.instrumentStatusControl.Name = "instrumentStatusControl";
            this.instrumentStatusControl.Size = new System.Drawing.Size(184, 104);
            this.instrumentStatusControl.TabIndex = 4;
            this.instrumentStatusControl.Load += new System.EventHandler(this.instrumentStatusControl_Load);
            // 
            // FormMain
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.Gray;
            this.ClientSize = new System.Drawing.Size(1008, 562);
            this.Controls.Add(this.btnImportDriver);
            this.Controls.Add(this.btnLoadTSdriver);
            this.Controls.Add(this.lnkInstrument);
            this.Controls.Add(this.label5);
            this.Controls.Add(this.panelSetup);
            this.Controls.Add(this.panelTS);
            this.Controls.Add(this.btnSwap);
            this.Controls.Add(this.btnHide);
            this.Controls.Add(this.panelTSControls);
            this.Controls.Add(this.panelGPSControls);
            this.Controls.Add(this.panelGPS);
            this.Controls.Add(this.richTextBoxLog);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "FormMain";
            this.Text = "SSI Brimeto Functions ";
            this.Load += new System.EventHandler(this.FormMain_Load);
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.FormMain_FormClosing);
            this.panelGPS.ResumeLayout(false);
            this.panelGPS.PerformLayout();
            this.panelTS.ResumeLayout(false);
            this.panelTS.PerformLayout();
            this.panelSetup.ResumeLayout(false);
            this.panelSetup.PerformLayout();
            this.panelGPSControls.ResumeLayout(false);
            this.panelTSControls.ResumeLayout(false);
            this.ResumeLayout(false);
            this.PerformLayout();

        }
    }
}
