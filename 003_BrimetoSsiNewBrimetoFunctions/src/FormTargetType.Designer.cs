using System.Windows.Forms;
using System.Drawing;
namespace Brimeto.Ssi.NewBrimetoFunctions
{
    partial class FormTargetType
    {
        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        private void InitializeComponent()
        {
            this.buttonOK = new System.Windows.Forms.Button();
            this.buttonCancel = new System.Windows.Forms.Button();
            this.radioButtonPrism = new System.Windows.Forms.RadioButton();
            this.radioButtonDirectReflex = new System.Windows.Forms.RadioButton();
            this.radioButtonPrismActive = new System.Windows.Forms.RadioButton();
            this.radioButtonPrismPassive = new System.Windows.Forms.RadioButton();
            this.comboBoxActivePrisms = new System.Windows.Forms.ComboBox();
            this.comboBoxPassivePrisms = new System.Windows.Forms.ComboBox();
            this.comboBoxDirectReflexTargets = new System.Windows.Forms.ComboBox();
            this.panelPrismMode = new System.Windows.Forms.Panel();
            this.groupBox2 = new System.Windows.Forms.GroupBox();
            this.panelActivePrisms = new System.Windows.Forms.Panel();
            this.panelPassivePrisms = new System.Windows.Forms.Panel();
            this.panelDirectReflexTargets = new System.Windows.Forms.Panel();
            this.panelTargetMode = new System.Windows.Forms.Panel();
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.panelPrism = new System.Windows.Forms.Panel();
            this.panelPrismMode.SuspendLayout();
            this.groupBox2.SuspendLayout();
            this.panelActivePrisms.SuspendLayout();
            this.panelPassivePrisms.SuspendLayout();
            this.panelDirectReflexTargets.SuspendLayout();
            this.panelTargetMode.SuspendLayout();
            this.groupBox1.SuspendLayout();
            this.panelPrism.SuspendLayout();
            this.SuspendLayout();
            // 
            // buttonOK
            // 
            this.buttonOK.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.buttonOK.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.buttonOK.Enabled = false;
            this.buttonOK.Font = new System.Drawing.Font("Microsoft Sans Serif", 15.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.buttonOK.Location = new System.Drawing.Point(279, 289);
            this.buttonOK.Name = "buttonOK";
            this.buttonOK.Size = new System.Drawing.Size(125, 50);
            this.buttonOK.TabIndex = 0;
            this.buttonOK.Text = "OK";
            this.buttonOK.UseVisualStyleBackColor = true;
            this.buttonOK.Click += new System.EventHandler(this.ButtonOkOnClick);
            // 
            // buttonCancel
            // 
            this.buttonCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.buttonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.buttonCancel.Font = new System.Drawing.Font("Microsoft Sans Serif", 15.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.buttonCancel.Location = new System.Drawing.Point(12, 290);
            this.buttonCancel.Name = "buttonCancel";
            this.buttonCancel.Size = new System.Drawing.Size(125, 50);
            this.buttonCancel.TabIndex = 1;
            this.buttonCancel.Text = "Cancel";
            this.buttonCancel.UseVisualStyleBackColor = true;
            // 
            // radioButtonPrism
            // 
            this.radioButtonPrism.AutoSize = true;
            this.radioButtonPrism.Font = new System.Drawing.Font("Microsoft Sans Serif", 15.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.radioButtonPrism.Location = new System.Drawing.Point(6, 11);
            this.radioButtonPrism.Name = "radioButtonPrism";
            this.radioButtonPrism.Size = new System.Drawing.Size(84, 29);
            this.radioButtonPrism.TabIndex = 2;
            this.radioButtonPrism.TabStop = true;
            this.radioButtonPrism.Text = "Prism";
            this.radioButtonPrism.UseVisualStyleBackColor = true;
            this.radioButtonPrism.CheckedChanged += new System.EventHandler(this.RadioButtonTargetModeOnCheckedChanged);
            // 
            // radioButtonDirectReflex
            // 
            this.radioButtonDirectReflex.AutoSize = true;
            this.radioButtonDirectReflex.Font = new System.Drawing.Font("Microsoft Sans Serif", 15.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.radioButtonDirectReflex.Location = new System.Drawing.Point(180, 11);
            this.radioButtonDirectReflex.Name = "radioButtonDirectReflex";
            this.radioButtonDirectReflex.Size = new System.Drawing.Size(153, 29);
            this.radioButtonDirectReflex.TabIndex = 3;
            this.radioButtonDirectReflex.TabStop = true;
            this.radioButtonDirectReflex.Text = "Direct Reflex";
            this.radioButtonDirectReflex.UseVisualStyleBackColor = true;
            this.radioButtonDirectReflex.CheckedChanged += new System.EventHandler(this.RadioButtonTargetModeOnCheckedChanged);
            // 
            // radioButtonPrismActive
            // 
            this.radioButtonPrismActive.AutoSize = true;
            this.radioButtonPrismActive.Font = new System.Drawing.Font("Microsoft Sans Serif", 15.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.radioButtonPrismActive.Location = new System.Drawing.Point(6, 9);
            this.radioButtonPrismActive.Name = "radioButtonPrismActive";
            this.radioButtonPrismActive.Size = new System.Drawing.Size(89, 29);
            this.radioButtonPrismActive.TabIndex = 4;
            this.radioButtonPrismActive.TabStop = true;
            this.radioButtonPrismActive.Text = "Active";
            this.radioButtonPrismActive.UseVisualStyleBackColor = true;
            this.radioButtonPrismActive.CheckedChanged += new System.EventHandler(this.RadioButtonPrismModeOnCheckedChanged);
            // 
            // radioButtonPrismPassive
            // 
            this.radioButtonPrismPassive.AutoSize = true;
            this.radioButtonPrismPassive.Font = new System.Drawing.Font("Microsoft Sans Serif", 15.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.radioButtonPrismPassive.Location = new System.Drawing.Point(180, 9);
            this.radioButtonPrismPassive.Name = "radioButtonPrismPassive";
            this.radioButtonPrismPassive.Size = new System.Drawing.Size(106, 29);
            this.radioButtonPrismPassive.TabIndex = 5;
            this.radioButtonPrismPassive.TabStop = true;
            this.radioButtonPrismPassive.Text = "Passive";
            this.radioButtonPrismPassive.UseVisualStyleBackColor = true;
            this.radioButtonPrismPassive.CheckedChanged += new System.EventHandler(this.RadioButtonPrismModeOnCheckedChanged);
            // 
            // comboBoxActivePrisms
            // 
            this.comboBoxActivePrisms.DisplayMember = "Name";
            this.comboBoxActivePrisms.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.comboBoxActivePrisms.Font = new System.Drawing.Font("Microsoft Sans Serif", 15.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.comboBoxActivePrisms.FormattingEnabled = true;
            this.comboBoxActivePrisms.Location = new System.Drawing.Point(3, 3);
            this.comboBoxActivePrisms.Name = "comboBoxActivePrisms";
            this.comboBoxActivePrisms.Size = new System.Drawing.Size(214, 33);
            this.comboBoxActivePrisms.TabIndex = 6;
            // 
            // comboBoxPassivePrisms
            // 
            this.comboBoxPassivePrisms.DisplayMember = "Name";
            this.comboBoxPassivePrisms.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.comboBoxPassivePrisms.Font = new System.Drawing.Font("Microsoft Sans Serif", 15.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.comboBoxPassivePrisms.FormattingEnabled = true;
            this.comboBoxPassivePrisms.Location = new System.Drawing.Point(3, 3);
            this.comboBoxPassivePrisms.Name = "comboBoxPassivePrisms";
            this.comboBoxPassivePrisms.Size = new System.Drawing.Size(214, 33);
            this.comboBoxPassivePrisms.TabIndex = 7;
            // 
            // comboBoxDirectReflexTargets
            // 
            this.comboBoxDirectReflexTargets.DisplayMember = "Name";
            this.comboBoxDirectReflexTargets.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.comboBoxDirectReflexTargets.Font = new System.Drawing.Font("Microsoft Sans Serif", 15.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.comboBoxDirectReflexTargets.FormattingEnabled = true;
            this.comboBoxDirectReflexTargets.Location = new System.Drawing.Point(3, 3);
            this.comboBoxDirectReflexTargets.Name = "comboBoxDirectReflexTargets";
            this.comboBoxDirectReflexTargets.Size = new System.Drawing.Size(214, 33);
            this.comboBoxDirectReflexTargets.TabIndex = 8;
            // 
            // panelPrismMode
            // 
            this.panelPrismMode.Controls.Add(this.groupBox2);
            this.panelPrismMode.Dock = System.Windows.Forms.DockStyle.Top;
            this.panelPrismMode.Location = new System.Drawing.Point(0, 0);
            this.panelPrismMode.Name = "panelPrismMode";
            this.panelPrismMode.Size = new System.Drawing.Size(416, 54);
            this.panelPrismMode.TabIndex = 10;
            this.panelPrismMode.Visible = false;
            // 
            // groupBox2
            // 
            this.groupBox2.Controls.Add(this.radioButtonPrismActive);
            this.groupBox2.Controls.Add(this.radioButtonPrismPassive);
            this.groupBox2.Location = new System.Drawing.Point(3, 3);
            this.groupBox2.Name = "groupBox2";
            this.groupBox2.Size = new System.Drawing.Size(386, 43);
            this.groupBox2.TabIndex = 17;
            this.groupBox2.TabStop = false;
            // 
            // panelActivePrisms
            // 
            this.panelActivePrisms.Controls.Add(this.comboBoxActivePrisms);
            this.panelActivePrisms.Dock = System.Windows.Forms.DockStyle.Top;
            this.panelActivePrisms.Location = new System.Drawing.Point(0, 96);
            this.panelActivePrisms.Name = "panelActivePrisms";
            this.panelActivePrisms.Size = new System.Drawing.Size(416, 42);
            this.panelActivePrisms.TabIndex = 11;
            this.panelActivePrisms.Visible = false;
            // 
            // panelPassivePrisms
            // 
            this.panelPassivePrisms.Controls.Add(this.comboBoxPassivePrisms);
            this.panelPassivePrisms.Dock = System.Windows.Forms.DockStyle.Top;
            this.panelPassivePrisms.Location = new System.Drawing.Point(0, 54);
            this.panelPassivePrisms.Name = "panelPassivePrisms";
            this.panelPassivePrisms.Size = new System.Drawing.Size(416, 42);
            this.panelPassivePrisms.TabIndex = 12;
            this.panelPassivePrisms.Visible = false;
            // 
            // panelDirectReflexTargets
            // 
            this.panelDirectReflexTargets.Controls.Add(this.comboBoxDirectReflexTargets);
            this.panelDirectReflexTargets.Dock = System.Windows.Forms.DockStyle.Top;
            this.panelDirectReflexTargets.Location = new System.Drawing.Point(0, 56);
            this.panelDirectReflexTargets.Name = "panelDirectReflexTargets";
            this.panelDirectReflexTargets.Size = new System.Drawing.Size(416, 47);
            this.panelDirectReflexTargets.TabIndex = 13;
            this.panelDirectReflexTargets.Visible = false;
            // 
            // panelTargetMode
            // 
            this.panelTargetMode.Controls.Add(this.groupBox1);
            this.panelTargetMode.Dock = System.Windows.Forms.DockStyle.Top;
            this.panelTargetMode.Location = new System.Drawing.Point(0, 0);
            this.panelTargetMode.Name = "panelTargetMode";
            this.panelTargetMode.Size = new System.Drawing.Size(416, 56);
            this.panelTargetMode.TabIndex = 14;
            // 
            // groupBox1
            // 
            this.groupBox1.Controls.Add(this.radioButtonPrism);
            this.groupBox1.Controls.Add(this.radioButtonDirectReflex);
            this.groupBox1.Location = new System.Drawing.Point(3, 3);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.Size = new System.Drawing.Size(386, 47);
            this.groupBox1.TabIndex = 16;
            this.groupBox1.TabStop = false;
            // 
            // panelPrism
            // 
            this.panelPrism.AutoSize = true;
            this.panelPrism.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.panelPrism.Controls.Add(this.panelActivePrisms);
            this.panelPrism.Controls.Add(this.panelPassivePrisms);
            this.panelPrism.Controls.Add(this.panelPrismMode);
            this.panelPrism.Dock = System.Windows.Forms.DockStyle.Top;
            this.panelPrism.Location = new System.Drawing.Point(0, 103);
            this.panelPrism.Name = "panelPrism";
            this.panelPrism.Size = new System.Drawing.Size(416, 138);
            this.panelPrism.TabIndex = 15;
            // 
            // FormTargetType
            // 
            this.AcceptButton = this.buttonOK;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.AutoSize = true;
            this.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowOnly;
            this.CancelButton = this.buttonCancel;
            this.ClientSize = new System.Drawing.Size(416, 351);
            this.Controls.Add(this.panelPrism);
            this.Controls.Add(this.panelDirectReflexTargets);
            this.Controls.Add(this.panelTargetMode);
            this.Controls.Add(this.buttonCancel);
            this.Controls.Add(this.buttonOK);
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.MinimumSize = new System.Drawing.Size(241, 38);
            this.Name = "FormTargetType";
            this.Text = "Target Type";
            this.panelPrismMode.ResumeLayout(false);
            this.groupBox2.ResumeLayout(false);
            this.groupBox2.PerformLayout();
            this.panelActivePrisms.ResumeLayout(false);
            this.panelPassivePrisms.ResumeLayout(false);
            this.panelDirectReflexTargets.ResumeLayout(false);
            this.panelTargetMode.ResumeLayout(false);
            this.groupBox1.ResumeLayout(false);
            this.groupBox1.PerformLayout();
            this.panelPrism.ResumeLayout(false);
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private Button buttonOK;
        private Button buttonCancel;
        private RadioButton radioButtonPrism;
        private RadioButton radioButtonDirectReflex;
        private RadioButton radioButtonPrismActive;
        private RadioButton radioButtonPrismPassive;
        private ComboBox comboBoxActivePrisms;
        private ComboBox comboBoxPassivePrisms;
        private ComboBox comboBoxDirectReflexTargets;
        private Panel panelPrismMode;
        private Panel panelActivePrisms;
        private Panel panelPassivePrisms;
        private Panel panelDirectReflexTargets;
        private Panel panelTargetMode;
        private Panel panelPrism;
        private GroupBox groupBox2;
        private GroupBox groupBox1;
    }
}
