using System.Windows.Forms;
using System.Drawing;
namespace Brimeto.Ssi.NewBrimetoFunctions
{
    partial class InstrumentStatusControl
    {
        /// <summary> 
        /// Erforderliche Designervariable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary> 
        /// Verwendete Ressourcen bereinigen.
        /// </summary>
        /// <param name="disposing">True, wenn verwaltete Ressourcen gelöscht werden sollen; andernfalls False.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Vom Komponenten-Designer generierter Code

        /// <summary> 
        /// Erforderliche Methode für die Designerunterstützung. 
        /// Der Inhalt der Methode darf nicht mit dem Code-Editor geändert werden.
        /// </summary>
        private void InitializeComponent()
        {
            this.buttonTarget = new System.Windows.Forms.Button();
            this.buttonInstrument = new System.Windows.Forms.Button();
            this.labelTrkStd = new System.Windows.Forms.Label();
            this.labelDR = new System.Windows.Forms.Label();
            this.labelLocked = new System.Windows.Forms.Label();
            this.labelID = new System.Windows.Forms.Label();
            this.labelPower = new System.Windows.Forms.Label();
            this.SuspendLayout();
            // 
            // buttonTarget
            // 
            this.buttonTarget.BackColor = System.Drawing.Color.DarkOrange;
            this.buttonTarget.Enabled = false;
            this.buttonTarget.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.buttonTarget.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.buttonTarget.ForeColor = System.Drawing.Color.White;
            this.buttonTarget.Location = new System.Drawing.Point(0, 53);
            this.buttonTarget.Name = "buttonTarget";
            this.buttonTarget.Size = new System.Drawing.Size(135, 45);
            this.buttonTarget.TabIndex = 3;
            this.buttonTarget.Text = "Target";
            this.buttonTarget.UseVisualStyleBackColor = false;
            this.buttonTarget.Click += new System.EventHandler(this.buttonTarget_Click);
            // 
            // buttonInstrument
            // 
            this.buttonInstrument.BackColor = System.Drawing.Color.DarkOrange;
            this.buttonInstrument.Enabled = false;
            this.buttonInstrument.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.buttonInstrument.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.buttonInstrument.ForeColor = System.Drawing.Color.White;
            this.buttonInstrument.Location = new System.Drawing.Point(0, 2);
            this.buttonInstrument.Name = "buttonInstrument";
            this.buttonInstrument.Size = new System.Drawing.Size(135, 45);
            this.buttonInstrument.TabIndex = 2;
            this.buttonInstrument.Text = "Instrument";
            this.buttonInstrument.UseVisualStyleBackColor = false;
            this.buttonInstrument.Click += new System.EventHandler(this.buttonInstrument_Click);
            // 
            // labelTrkStd
            // 
            this.labelTrkStd.AutoSize = true;
            this.labelTrkStd.Location = new System.Drawing.Point(144, 6);
            this.labelTrkStd.Name = "labelTrkStd";
            this.labelTrkStd.Size = new System.Drawing.Size(26, 13);
            this.labelTrkStd.TabIndex = 4;
            this.labelTrkStd.Text = "T/S";
            this.labelTrkStd.Visible = false;
            // 
            // labelDR
            // 
            this.labelDR.AutoSize = true;
            this.labelDR.Location = new System.Drawing.Point(144, 57);
            this.labelDR.Name = "labelDR";
            this.labelDR.Size = new System.Drawing.Size(23, 13);
            this.labelDR.TabIndex = 5;
            this.labelDR.Text = "DR";
            this.labelDR.Visible = false;
            // 
            // labelLocked
            // 
            this.labelLocked.AutoSize = true;
            this.labelLocked.Location = new System.Drawing.Point(145, 70);
            this.labelLocked.Name = "labelLocked";
            this.labelLocked.Size = new System.Drawing.Size(13, 13);
            this.labelLocked.TabIndex = 6;
            this.labelLocked.Text = "L";
            this.labelLocked.Visible = false;
            // 
            // labelID
            // 
            this.labelID.AutoSize = true;
            this.labelID.Location = new System.Drawing.Point(145, 83);
            this.labelID.Name = "labelID";
            this.labelID.Size = new System.Drawing.Size(18, 13);
            this.labelID.TabIndex = 7;
            this.labelID.Text = "ID";
            this.labelID.Visible = false;
            // 
            // labelPower
            // 
            this.labelPower.AutoSize = true;
            this.labelPower.Location = new System.Drawing.Point(144, 23);
            this.labelPower.Name = "labelPower";
            this.labelPower.Size = new System.Drawing.Size(37, 13);
            this.labelPower.TabIndex = 8;
            this.labelPower.Text = "Power";
            this.labelPower.Visible = false;
            // 
            // InstrumentStatusControl
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.labelPower);
            this.Controls.Add(this.labelID);
            this.Controls.Add(this.labelLocked);
            this.Controls.Add(this.labelDR);
            this.Controls.Add(this.labelTrkStd);
            this.Controls.Add(this.buttonTarget);
            this.Controls.Add(this.buttonInstrument);
            this.Name = "InstrumentStatusControl";
            this.Size = new System.Drawing.Size(194, 107);
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private Button buttonTarget;
        private Button buttonInstrument;
        private Label labelTrkStd;
        private Label labelDR;
        private Label labelLocked;
        private Label labelID;
        private Label labelPower;
    }
}
