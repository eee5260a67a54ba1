namespace Brimeto.Ssi.NewBrimetoFunctions
{
  partial class FormTargetList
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

    private void InitializeComponent()
    {
      System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormTargetList));
      this.listViewTargets = new System.Windows.Forms.ListView();
      this.toolStrip = new System.Windows.Forms.ToolStrip();
      this.toolStripButtonNewTarget = new System.Windows.Forms.ToolStripButton();
      this.toolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
      this.toolStripButtonDeleteTarget = new System.Windows.Forms.ToolStripButton();
      this.toolStripButtonChangeTarget = new System.Windows.Forms.ToolStripButton();
      this.toolStripButtonSetTarget = new System.Windows.Forms.ToolStripButton();
      this.statusStrip = new System.Windows.Forms.StatusStrip();
      this.toolStripStatusLabel = new System.Windows.Forms.ToolStripStatusLabel();
      this.toolStrip.SuspendLayout();
      this.statusStrip.SuspendLayout();
      this.SuspendLayout();
      // 
      // listViewTargets
      // 
      this.listViewTargets.Font = new System.Drawing.Font("Microsoft Sans Serif", 20.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
      this.listViewTargets.Location = new System.Drawing.Point(0, 57);
      this.listViewTargets.MultiSelect = false;
      this.listViewTargets.Name = "listViewTargets";
      this.listViewTargets.Size = new System.Drawing.Size(323, 200);
      this.listViewTargets.TabIndex = 0;
      this.listViewTargets.TileSize = new System.Drawing.Size(100, 100);
      this.listViewTargets.UseCompatibleStateImageBehavior = false;
      this.listViewTargets.View = System.Windows.Forms.View.List;
      this.listViewTargets.SelectedIndexChanged += new System.EventHandler(this.ListViewTargetsOnSelectedIndexChanged);
      // 
      // toolStrip
      // 
      this.toolStrip.Dock = System.Windows.Forms.DockStyle.None;
      this.toolStrip.Font = new System.Drawing.Font("Tahoma", 15.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
      this.toolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden;
      this.toolStrip.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.toolStripButtonNewTarget,
            this.toolStripSeparator1,
            this.toolStripButtonDeleteTarget,
            this.toolStripButtonChangeTarget,
            this.toolStripButtonSetTarget});
      this.toolStrip.Location = new System.Drawing.Point(0, 0);
      this.toolStrip.Name = "toolStrip";
      this.toolStrip.Padding = new System.Windows.Forms.Padding(10, 10, 11, 10);
      this.toolStrip.Size = new System.Drawing.Size(314, 52);
      this.toolStrip.TabIndex = 1;
      this.toolStrip.Text = "toolStrip1";
      // 
      // toolStripButtonNewTarget
      // 
      this.toolStripButtonNewTarget.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text;
      this.toolStripButtonNewTarget.Image = ((System.Drawing.Image)(resources.GetObject("toolStripButtonNewTarget.Image")));
      this.toolStripButtonNewTarget.ImageTransparentColor = System.Drawing.Color.Magenta;
      this.toolStripButtonNewTarget.Name = "toolStripButtonNewTarget";
      this.toolStripButtonNewTarget.Size = new System.Drawing.Size(57, 29);
      this.toolStripButtonNewTarget.Text = "New";
      this.toolStripButtonNewTarget.Click += new System.EventHandler(this.ToolStripButtonNewTargetOnClick);
      // 
      // toolStripSeparator1
      // 
      this.toolStripSeparator1.Name = "toolStripSeparator1";
      this.toolStripSeparator1.Size = new System.Drawing.Size(6, 32);
      // 
      // toolStripButtonDeleteTarget
      // 
      this.toolStripButtonDeleteTarget.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text;
      this.toolStripButtonDeleteTarget.Image = ((System.Drawing.Image)(resources.GetObject("toolStripButtonDeleteTarget.Image")));
      this.toolStripButtonDeleteTarget.ImageTransparentColor = System.Drawing.Color.Magenta;
      this.toolStripButtonDeleteTarget.Name = "toolStripButtonDeleteTarget";
      this.toolStripButtonDeleteTarget.Size = new System.Drawing.Size(75, 29);
      this.toolStripButtonDeleteTarget.Text = "Delete";
      this.toolStripButtonDeleteTarget.Click += new System.EventHandler(this.ToolStripButtonDeleteTargetOnClick);
      // 
      // toolStripButtonChangeTarget
      // 
      this.toolStripButtonChangeTarget.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text;
      this.toolStripButtonChangeTarget.Image = ((System.Drawing.Image)(resources.GetObject("toolStripButtonChangeTarget.Image")));
      this.toolStripButtonChangeTarget.ImageTransparentColor = System.Drawing.Color.Magenta;
      this.toolStripButtonChangeTarget.Name = "toolStripButtonChangeTarget";
      this.toolStripButtonChangeTarget.Size = new System.Drawing.Size(107, 29);
      this.toolStripButtonChangeTarget.Text = "Configure";
      this.toolStripButtonChangeTarget.Click += new System.EventHandler(this.ToolStripButtonChangeTargetOnClick);
      // 
      // toolStripButtonSetTarget
      // 
      this.toolStripButtonSetTarget.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text;
      this.toolStripButtonSetTarget.Image = ((System.Drawing.Image)(resources.GetObject("toolStripButtonSetTarget.Image")));
      this.toolStripButtonSetTarget.ImageTransparentColor = System.Drawing.Color.Magenta;
      this.toolStripButtonSetTarget.Name = "toolStripButtonSetTarget";
      this.toolStripButtonSetTarget.Size = new System.Drawing.Size(46, 29);
      this.toolStripButtonSetTarget.Text = "Set";
      this.toolStripButtonSetTarget.Click += new System.EventHandler(this.ToolStripButtonSetTargetOnClick);
      // 
      // statusStrip
      // 
      this.statusStrip.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.toolStripStatusLabel});
      this.statusStrip.Location = new System.Drawing.Point(0, 260);
      this.statusStrip.Name = "statusStrip";
      this.statusStrip.Size = new System.Drawing.Size(326, 22);
      this.statusStrip.TabIndex = 2;
      // 
      // toolStripStatusLabel
      // 
      this.toolStripStatusLabel.Name = "toolStripStatusLabel";
      this.toolStripStatusLabel.Size = new System.Drawing.Size(0, 17);
      // 
      // FormTargetList
      // 
      this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
      this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
      this.ClientSize = new System.Drawing.Size(326, 282);
      this.Controls.Add(this.statusStrip);
      this.Controls.Add(this.toolStrip);
      this.Controls.Add(this.listViewTargets);
      this.MaximizeBox = false;
      this.MinimizeBox = false;
      this.Name = "FormTargetList";
      this.Text = "Targets";
      this.toolStrip.ResumeLayout(false);
      this.toolStrip.PerformLayout();
      this.statusStrip.ResumeLayout(false);
      this.statusStrip.PerformLayout();
      this.ResumeLayout(false);
      this.PerformLayout();
    }

    private System.Windows.Forms.ListView listViewTargets;
    private System.Windows.Forms.ToolStrip toolStrip;
    private System.Windows.Forms.ToolStripButton toolStripButtonNewTarget;
    private System.Windows.Forms.ToolStripButton toolStripButtonDeleteTarget;
    private System.Windows.Forms.ToolStripButton toolStripButtonChangeTarget;
    private System.Windows.Forms.ToolStripButton toolStripButtonSetTarget;
    private System.Windows.Forms.ToolStripSeparator toolStripSeparator1;
    private System.Windows.Forms.StatusStrip statusStrip;
    private System.Windows.Forms.ToolStripStatusLabel toolStripStatusLabel;
  }
}
