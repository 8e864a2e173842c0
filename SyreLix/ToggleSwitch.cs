namespace SyreLix;

using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Runtime.InteropServices;
using System.Windows.Forms;

[ClassInterface(ClassInterfaceType.AutoDual)]
[DefaultEvent("CheckedChanged")]
[ComVisible(false)]
public partial class ToggleSwitch : UserControl
{
	public event EventHandler CheckedChanged;
	private System.Windows.Forms.ImageList mImageList;


	//Member variables for state
	bool mChecked = false;
	int mCheckedImageIndex = 0;
	int mUnCheckedImageIndex = 0;
	string mCheckedImageKey = "";
	string mUnCheckedImageKey = "";
	bool mInvertState = false;

	public ToggleSwitch()
    {
		InitializeComponent();
	}

	public System.Windows.Forms.ImageList ImageList
	{
		get { return mImageList; }
		// Setting the list does not redraw; the picture changes on the next Checked assignment.
		set { mImageList = value; }
	}

	public int CheckedImageIndex
	{
		get { return mCheckedImageIndex; }
		set 
		{
			mCheckedImageIndex = value;
			// Reassigning the current state redraws the picture without raising CheckedChanged,
			// because the value does not change.
			Checked = mChecked;
		}
	}
	public int UnCheckedImageIndex
	{
		get { return mUnCheckedImageIndex; }
		set
		{
			mUnCheckedImageIndex = value;
			Checked = mChecked;
		}
	}
	public string CheckedImageKey
	{
		get { return mCheckedImageKey; }
		set 
		{
			mCheckedImageKey = value;
			Checked = mChecked;
		}
	}
	public string UnCheckedImageKey
	{
		get { return mUnCheckedImageKey; }
		set 
		{
			mUnCheckedImageKey = value;
			Checked = mChecked;
		}
	}
	public bool InvertState
	{
		get { return mInvertState; }
		set 
		{
			mInvertState = value;
			Checked = mChecked;
		}
	}
	public bool Checked
	{
		get { return mChecked; }
		set 
		{
			// The picture is only redrawn when the list holds at least two images; otherwise the
			// background stays as it was.
			bool changed = (mChecked!=value);   //Used to determine if we need to send message out to notify others of change
			mChecked = value;   //Update our current state
			//See if we have an image list
			if (mImageList != null && mImageList.Images.Count >= 2)
            {
				//Set the image properly
                try
                {
					// InvertState only swaps which picture is shown; Checked and the event keep
					// the real state.
					bool UpImage = mInvertState ? !mChecked : mChecked;

					//weird toggle switch usage where we might not have a CHecked state: 1 is checked, 0 is unchecked. In some cases we need to maximize what is displayed, so we need to swap not only the images but the on/off variables, as driven by the form
					//folks can figure it out.
                    if (UpImage)
                    {
						//Look up by key
						if (mCheckedImageKey.Length > 0)
						{
							// A key, when set, wins over the index.
							this.BackgroundImage = mImageList.Images[mCheckedImageKey];
						}
						else
						{
							this.BackgroundImage = mImageList.Images[mCheckedImageIndex];
						}
                    }
                    else
					{
						//Look up by key
						if (mUnCheckedImageKey.Length > 0)
						{
							this.BackgroundImage = mImageList.Images[mUnCheckedImageKey];
						}
						else
						{
							this.BackgroundImage = mImageList.Images[mUnCheckedImageIndex];
						}
					}
				}
				catch (System.Exception ex)
				{
					// A failed lookup is only written to debug output, and the old background may
					// stay.
					Debug.Print("Caught Exception in ToggleSwitch Checked() " + ex.Message);
				}
			}

			//If the state changed then post a message out
			if (changed)
			{
				// Raised after the state and picture are updated, so handlers see the new value.
				PostCheckedChanged();
			}
		}
	}


	private void PostCheckedChanged()
	{
		if (CheckedChanged != null)
		{
			CheckedChanged(this, new EventArgs());
		}
	}

	public string CheckedText
	{
		get { return lblChecked.Text; }
		set { lblChecked.Text = value; }
	}
	public string UnCheckedText
	{
		get { return lblUnchecked.Text; }
		set { lblUnchecked.Text = value; }
	}

	private void ToggleSwitch_Click(object sender, EventArgs e)
	{
		Checked = !mChecked;   //Toggle state when we recieve a click event
	}

	private void lblChecked_Click(object sender, EventArgs e)
	{
		Checked = !mChecked;   //Toggle state when we recieve a click event
	}

	private void lblUnchecked_Click(object sender, EventArgs e)
	{
		Checked = !mChecked;   //Toggle state when we recieve a click event
	}
}
