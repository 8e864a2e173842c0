namespace SyreLix;

partial class ToggleSwitch
{
	private System.Windows.Forms.Label lblChecked;
	private System.Windows.Forms.Label lblUnchecked;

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
		this.lblChecked = new System.Windows.Forms.Label();
		this.lblUnchecked = new System.Windows.Forms.Label();
		this.SuspendLayout();
		// 
		// lblChecked
		// 
		this.lblChecked.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
			| System.Windows.Forms.AnchorStyles.Right)));
		this.lblChecked.Location = new System.Drawing.Point(0, 0);
		this.lblChecked.Name = "lblChecked";
		this.lblChecked.Size = new System.Drawing.Size(57, 23);
		this.lblChecked.TabIndex = 0;
		this.lblChecked.Text = "Up";
		this.lblChecked.TextAlign = System.Drawing.ContentAlignment.TopCenter;
		this.lblChecked.Click += new System.EventHandler(this.lblChecked_Click);
		// 
		// lblUnchecked
		// 
		this.lblUnchecked.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left) 
			| System.Windows.Forms.AnchorStyles.Right)));
		this.lblUnchecked.Location = new System.Drawing.Point(0, 117);
		this.lblUnchecked.Name = "lblUnchecked";
		this.lblUnchecked.Size = new System.Drawing.Size(57, 23);
		this.lblUnchecked.TabIndex = 0;
		this.lblUnchecked.Text = "Down";
		this.lblUnchecked.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
		this.lblUnchecked.Click += new System.EventHandler(this.lblUnchecked_Click);
		// 
		// ToggleSwitch
		// 
		this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
		this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
		this.BackColor = System.Drawing.Color.Transparent;
		this.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center;
		this.Controls.Add(this.lblUnchecked);
		this.Controls.Add(this.lblChecked);
		this.DoubleBuffered = true;
		this.Name = "ToggleSwitch";
		this.Size = new System.Drawing.Size(57, 140);
		this.Click += new System.EventHandler(this.ToggleSwitch_Click);
		this.ResumeLayout(false);
	}
}
