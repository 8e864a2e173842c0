using System;
using System.Windows.Forms;
using SyreLix;

namespace DeviceHost
{
	/// <summary>
	/// Example host: scans for devices with a DeviceManager and shows the panel of each device it
	/// finds or that is plugged in later; a panel goes away when its device disconnects or closes.
	/// </summary>
	class HostForm : Form
	{
		readonly FlowLayoutPanel mPanels = new FlowLayoutPanel { Dock = DockStyle.Fill, AutoScroll = true, FlowDirection = FlowDirection.TopDown, WrapContents = false };
		readonly DeviceManager mDeviceManager = new DeviceManager();

		HostForm()
		{
			// Scaled to the font as the panels are (a designer's form does the same), so they fit under Mono's wider font.
			SuspendLayout();
			AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			AutoScaleMode = AutoScaleMode.Font;
			Text = "SyreLix Device Host";
			Width = DevicePanel.DEFAULT_WIDTH + 40;
			Height = 800;
			Controls.Add(mPanels);
			Load += (s, e) =>
			{
				mDeviceManager.OnConnectionChanged += args => BeginInvoke((Action)(() =>
				{
					if (args.IsConnected) AddPanel(args.Device); else RemovePanel(args.Device);
				}));
				mDeviceManager.Initialize(false);
			};
			// The devices close first, then their panels, the order in which each panel saves its settings when its device goes away.
			FormClosing += (s, e) => { mDeviceManager.Shutdown(); foreach (DevicePanel panel in mPanels.Controls) panel.Close(); };
			ResumeLayout(false);
		}

		void AddPanel(IDevice device)
		{
			DevicePanel panel = device.GetPanel();
			if (panel == null || mPanels.Controls.Contains(panel)) return;
			panel.OnDeviceClosing += (s, e) => BeginInvoke((Action)(() => { mPanels.Controls.Remove(panel); panel.Dispose(); }));
			mPanels.Controls.Add(panel);
		}

		void RemovePanel(IDevice device)
		{
			foreach (DevicePanel panel in mPanels.Controls)
				if (panel.Device == device) { panel.Close(); return; }
		}

		[STAThread]
		static void Main()
		{
			Application.EnableVisualStyles();
			Application.Run(new HostForm());
		}
	}
}
